/*
 * These tests cover the string cipher, the machine code and the XML settings store. A ciphertext
 * must round-trip only under the same pass phrase. The machine code must have a fixed form and be
 * stable between calls. A stored connection string must come back from a fresh instance.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using MSIEncryption;
using Xunit;

public class LibraryTests
{
    [Fact]
    public void CipherRoundTripsAndRefusesAnotherPassPhrase()
    {
        string plain = "Data source=127.0.0.1;Initial catalog=TelsaCo;User Id=sa;Password=p@ss|x";
        string cipher = clsStringCipher.Encrypt(plain, "key one");
        Assert.DoesNotContain("\n", cipher);
        Assert.DoesNotContain("TelsaCo", cipher);
        Assert.Equal(plain, clsStringCipher.Decrypt(cipher, "key one"));
        // ThrowsAny also accepts subclasses of CryptographicException.
        Assert.ThrowsAny<CryptographicException>(() => clsStringCipher.Decrypt(cipher, "key two"));
        Assert.ThrowsAny<Exception>(() => clsStringCipher.Decrypt("not a cipher", "key one"));
    }

    [Fact]
    public void MachineCodeIsStable()
    {
        string code = MachineCodeGenerator.CodeGenerator.GeneratedCode();
        // The code is expected as five groups of four uppercase hex digits, joined by hyphens.
        Assert.Matches("^[0-9A-F]{4}(-[0-9A-F]{4}){4}$", code);
        Assert.Equal(code, MachineCodeGenerator.CodeGenerator.GeneratedCode());
    }

    [Fact]
    public void ZendeZaStoresTheConnectionStringAndGivesItBack()
    {
        var xml = new ZendeZa.clsXmlSearch();
        // The config file must already exist beside the assembly; the test writes to it.
        string file = Path.Combine(Path.GetDirectoryName(typeof(ZendeZa.clsXmlSearch).Assembly.Location), "Config", "JalroTro.xml");
        Assert.True(File.Exists(file));
        string log = "";
        string conn = "Data Source=127.0.0.1;Initial Catalog=TelsaCo;User Id=sa;Password=x;";
        Assert.True(xml.SetLastConnectionString(conn, ref log), log);
        Assert.DoesNotContain("TelsaCo", File.ReadAllText(file));
        // A new instance reads the value back, so it must have been stored in the file, in a form
        // that hides the catalog name.
        Assert.Equal(conn, new ZendeZa.clsXmlSearch().GetLastConnectionString());
    }
}
