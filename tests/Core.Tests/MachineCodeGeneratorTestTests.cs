/*
 * The machine-code window is checked against a local licence server. It must show "Machine Code: "
 * and the current code first, then the server's raw response, an error, and no licence.
 */
using System.Reflection;
using MachineCodeGeneratorTest;
using Xunit;

public class MachineCodeGeneratorTestTests
{
    [Fact]
    public void WindowShowsTheMachineCodeThenTheRefusalOfTheLicenceServer()
    {
        // The settings class is reached by reflection through its full type name and static
        // Default property.
        var settings = typeof(Form1).Assembly.GetType("MachineCodeGeneratorTest.Properties.Settings");
        var instance = (System.Configuration.ApplicationSettingsBase)settings.GetProperty("Default", BindingFlags.Public | BindingFlags.Static).GetValue(null);
        // The licence server address is set before the form is created and before the local server
        // starts.
        instance["LicenceServer"] = "127.0.0.1";
        var server = new LicenceServer.clsLicenceServer(1998);
        try
        {
            using (var form = new Form1())
            {
                form.Show();
                var box = TestUtil.FindTextBox(form, t => true);
                Assert.StartsWith("Machine Code: " + MachineCodeGenerator.CodeGenerator.GeneratedCode(), box.Text);
                // Up to 15 s are allowed for the answer, and the box text is shown if the wait
                // fails.
                Assert.True(TestUtil.WaitFor(() => box.Text.Contains("Raw response"), 15000), box.Text);
                Assert.Contains("Server response: error", box.Text);
                Assert.DoesNotContain("LICENSE RECEIVED", box.Text);
            }
        }
        finally { server.Stop(); }
    }
}
