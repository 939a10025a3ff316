/*
 * Keeps server and login settings in JalroTro.xml, inside a Config folder beside the running
 * assembly. On construction it creates that folder and a default file when they are missing. Each
 * getter reloads the whole file through GetValue, reads the first matching element under
 * /Config/ServerCongig, and falls back to a fixed value when none matches. Each setter goes
 * through SetValue, which recreates the file if it is gone, replaces one element's text and saves.
 * The connection string and Telsa password go through clsStringCipher with the class key, while
 * Login is stored as plain "user:password" text.
 */
using System;
using System.Collections.ObjectModel;
using System.Data.SqlClient;
using System.IO;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Xml;
using MSIEncryption;

namespace ZendeZa
{
	public class clsXmlSearch
	{
		/// <summary>
		/// Holds a user name and password pair, as returned by GetSqlLogin.
		/// </summary>
		public class clsSqlLogIn
		{
			public string m_strUserName;

			public string m_strPassword;

			public clsSqlLogIn(string strUserName, string strPassword)
			{
				m_strUserName = strUserName;
				m_strPassword = strPassword;
			}
		}

		private const string m_cConnectionString = "ConnectionString";

		private const string m_cLogin = "Login";

		private const string m_cSqlServerName = "SqlServerName";

		private const string m_cTelsaUserName = "TelsaUsername";

		private const string m_cTelsaPassword = "TelsaPassword";

		private const string m_cCipherKey = "<cipher-key>";

		/// <summary>
		/// Full path of the config file, set only in the constructor and used by every read and
		/// write.
		/// </summary>
		private string m_strFileName = "";

		public clsXmlSearch()
		{
			string str = GetTarget() + "Config" + Path.DirectorySeparatorChar;
			if (!Directory.Exists(str))
			{
				Directory.CreateDirectory(str);
			}
			string text = (m_strFileName = str + "JalroTro.xml");
			// Only a missing file triggers creation; an existing file is neither checked nor
			// rewritten here.
			if (!File.Exists(text))
			{
				CreateFileIfValid(text);
			}
		}

		private string GetTarget()
		{
			string text = "";
			text = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
			// Adds a trailing separator only when it is absent, so callers can append "Config"
			// directly.
			if (text[text.Length - 1] != Path.DirectorySeparatorChar)
			{
				text += Path.DirectorySeparatorChar;
			}
			return text;
		}

		public bool TestConnection(string connStr)
		{
			// Swaps the catalog so the probe opens against master rather than TelsaCo; any
			// failure, including a malformed string, yields false.
			connStr = connStr.Replace("TelsaCo", "master");
			try
			{
				using (SqlConnection sqlConnection = new SqlConnection(connStr))
				{
					sqlConnection.Open();
					return true;
				}
			}
			catch
			{
				return false;
			}
		}

		private void CreateFileIfValid(string strFileName)
		{
			string machineName = Environment.MachineName;
			string text = "Data source=" + machineName + ";Initial catalog=TelsaCo;User Id=sa;Password=<sa-password-1>;";
			string text2 = "Data source=" + machineName + ";Initial catalog=TelsaCo;User Id=sa;Password=<sa-password-2>;";
			string selectedConn = null;
			// Tries the first password, then the second; when neither opens a connection, the
			// first is still written, so a file is always produced.
			if (TestConnection(text))
			{
				selectedConn = "Data source=" + machineName + ";Initial catalog=TelsaCo;User Id=sa;Password=<sa-password-1>;";
			}
			else if (TestConnection(text2))
			{
				selectedConn = "Data source=" + machineName + ";Initial catalog=TelsaCo;User Id=sa;Password=<sa-password-2>;";
			}
			else
			{
				selectedConn = "Data source=" + machineName + ";Initial catalog=TelsaCo;User Id=sa;Password=<sa-password-1>;";
			}
			XmlTextWriter xmlTextWriter = new XmlTextWriter(strFileName, Encoding.UTF8);
			xmlTextWriter.WriteStartDocument(standalone: true);
			xmlTextWriter.Formatting = Formatting.Indented;
			xmlTextWriter.Indentation = 2;
			xmlTextWriter.WriteStartElement("Config");
			createDefaultNode(xmlTextWriter, selectedConn);
			xmlTextWriter.WriteEndElement();
			xmlTextWriter.WriteEndDocument();
			xmlTextWriter.Close();
		}

		/// <summary>
		/// Writes a single ServerCongig element with five children; TelsaPassword holds the cipher
		/// of an empty string rather than empty text.
		/// </summary>
		private void createDefaultNode(XmlTextWriter writer, string selectedConn)
		{
			writer.WriteStartElement("ServerCongig");
			writer.WriteStartElement("ConnectionString");
			writer.WriteString(clsStringCipher.Encrypt(selectedConn, m_cCipherKey));
			writer.WriteEndElement();
			writer.WriteStartElement("SqlServerName");
			writer.WriteString(Environment.MachineName);
			writer.WriteEndElement();
			writer.WriteStartElement("TelsaUsername");
			writer.WriteString("Admin");
			writer.WriteEndElement();
			writer.WriteStartElement("TelsaPassword");
			writer.WriteString(clsStringCipher.Encrypt("", m_cCipherKey));
			writer.WriteEndElement();
			writer.WriteStartElement("Login");
			writer.WriteString("sa:TPEUmnXKR1xfncC6bw6/zw==");
			writer.WriteEndElement();
			writer.WriteEndElement();
		}

		/// <summary>
		/// Returns an empty collection, never null, when the file cannot be loaded or no element
		/// matches, so callers test Count instead of catching.
		/// </summary>
		private Collection<string> GetValue(string strHeader)
		{
			Collection<string> collection = new Collection<string>();
			try
			{
				XmlDocument xmlDocument = new XmlDocument();
				xmlDocument.Load(m_strFileName);
				XmlNodeList xmlNodeList = xmlDocument.SelectNodes("/Config/ServerCongig/" + strHeader);
				for (int i = 0; i < xmlNodeList.Count; i++)
				{
					collection.Add(xmlNodeList[i].InnerText);
				}
				xmlNodeList = null;
				xmlDocument = null;
				return collection;
			}
			catch
			{
				return collection;
			}
		}

		public string GetSQLServerName()
		{
			Collection<string> value = GetValue("SqlServerName");
			// With no element, the machine name is used, the same value the default file stores.
			if (value.Count == 0)
			{
				return Environment.MachineName;
			}
			return value[0];
		}

		public string GetTelsaUserName()
		{
			Collection<string> value = GetValue("TelsaUsername");
			if (value.Count == 0)
			{
				return "Admin";
			}
			return value[0];
		}

		public string GetTelsaPassword()
		{
			Collection<string> value = GetValue("TelsaPassword");
			if (value.Count == 0)
			{
				return "";
			}
			string text = value[0];
			// Empty stored text skips decryption and returns an empty string.
			if (text.Length == 0)
			{
				return "";
			}
			return clsStringCipher.Decrypt(text, m_cCipherKey);
		}

		public string GetLastConnectionString()
		{
			Collection<string> value = GetValue("ConnectionString");
			if (value.Count == 0)
			{
				// Waits one second before returning an empty string when no ConnectionString
				// element exists.
				Thread.Sleep(1000);
				return "";
			}
			try
			{
				return clsStringCipher.Decrypt(value[0], m_cCipherKey);
			}
			catch
			{
				// After a failed decrypt, the file is reloaded and decryption is tried once more;
				// a second failure yields an empty string.
				Collection<string> value2 = GetValue("ConnectionString");
				if (value2.Count > 0)
				{
					try
					{
						return clsStringCipher.Decrypt(value2[0], m_cCipherKey);
					}
					catch
					{
						return "";
					}
				}
				return "";
			}
		}

		public clsSqlLogIn GetSqlLogin()
		{
			Collection<string> value = GetValue("Login");
			if (value.Count == 0)
			{
				// With no Login element, falls back to sa and a password decrypted from a built-in
				// ciphertext.
				return new clsSqlLogIn("sa", clsStringCipher.Decrypt("IBXkLdWo9xB3uAfy3I2bqw==", m_cCipherKey));
			}
			// Text must split into exactly two parts on ':'; "sa:x" gives user sa and password x,
			// but a password containing ':' gives three parts and an empty login.
			string[] array = value[0].Split(':');
			if (array.Length != 2)
			{
				return new clsSqlLogIn("", "");
			}
			return new clsSqlLogIn(array[0], array[1]);
		}

		/// <summary>
		/// On any failure, including no matching element, returns false and puts the exception
		/// message in strLog; on success strLog is left unchanged.
		/// </summary>
		private bool SetValue(string strHeader, string strValue, ref string strLog)
		{
			try
			{
				if (!File.Exists(m_strFileName))
				{
					CreateFileIfValid(m_strFileName);
				}
				XmlDocument xmlDocument = new XmlDocument();
				xmlDocument.Load(m_strFileName);
				XmlNodeList xmlNodeList = xmlDocument.SelectNodes("/Config/ServerCongig/" + strHeader);
				xmlNodeList[0].InnerText = strValue;
				xmlDocument.Save(m_strFileName);
				xmlNodeList = null;
				xmlDocument = null;
				return true;
			}
			catch (Exception ex)
			{
				strLog = ex.Message;
				return false;
			}
		}

		public bool SetSQLServerName(string strValue, ref string strLog)
		{
			return SetValue("SqlServerName", strValue, ref strLog);
		}

		public bool SetTelsaUserName(string strValue, ref string strLog)
		{
			return SetValue("TelsaUsername", strValue, ref strLog);
		}

		public bool SetTelsaPassword(string strValue, ref string strLog)
		{
			// Encrypted before storing so GetTelsaPassword can decrypt it back.
			return SetValue("TelsaPassword", clsStringCipher.Encrypt(strValue, m_cCipherKey), ref strLog);
		}

		public bool SetLastConnectionString(string strValue, ref string strLog)
		{
			// Encrypted the same way, matching the decryption in GetLastConnectionString.
			return SetValue("ConnectionString", clsStringCipher.Encrypt(strValue, m_cCipherKey), ref strLog);
		}

		public bool SetSqlLogin(string strUserName, string strPassword, ref string strLog)
		{
			// Joined with ':' and stored unencrypted, matching the split in GetSqlLogin.
			return SetValue("Login", strUserName + ":" + strPassword, ref strLog);
		}
	}
}
