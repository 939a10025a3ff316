/*
 * Shows this machine's code from CodeGenerator in a fixed-size window, then, once the window first
 * appears, contacts the licence server on a pool thread and appends each step and its outcome to
 * the text box. The server host comes from application settings and the port is fixed in code. The
 * request is the machine code prefixed with "GetTrial>", encrypted by clsStringCipher and sent as
 * one line, and the reply is decrypted with the same key string. Every text-box update from the
 * background goes through Invoke so it runs on the UI thread. Connect, read and decrypt failures
 * are reported in the box rather than thrown.
 */
namespace MachineCodeGeneratorTest {
    using MachineCodeGenerator;
    using System;
    using System.Windows.Forms;

    public class Form1 : Form {
        /// <summary>
        /// Nothing here assigns this, so it stays null and Dispose skips it.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.TextBox txtBoxCode;

        public Form1() {
            InitializeComponent();
            // Computed once and reused for the display, the request and the fallback messages.
            string machineCode = MachineCodeGenerator.CodeGenerator.GeneratedCode();
            txtBoxCode.Text = "Machine Code: " + machineCode;
            
            // Run licensing in separate thread to avoid blocking, once the window is shown: its
            // updates go through Invoke, which needs the window's handle.
            this.Shown += (s, e) => System.Threading.Tasks.Task.Run(() => {
                GetLicenseAsync(machineCode);
            });
        }
        
        /// <summary>
        /// Blocks its pool thread from start to end; the outer catch reports anything thrown
        /// outside the inner TCP block, such as reading the setting.
        /// </summary>
        private void GetLicenseAsync(string machineCode) {
            try {
                this.Invoke(new Action(() => {
                    txtBoxCode.Text += Environment.NewLine + "Attempting to connect to license server...";
                }));
                
                // Direct connection test
                string serverIP = Properties.Settings.Default.LicenceServer;
                int port = 1998;
                
                try {
                    this.Invoke(new Action(() => {
                        txtBoxCode.Text += Environment.NewLine + $"Server: {serverIP}:{port}";
                    }));
                    
                    using (System.Net.Sockets.TcpClient tcpClient = new System.Net.Sockets.TcpClient()) {
                        // These limit blocking reads and writes only, not Connect.
                        tcpClient.ReceiveTimeout = 3000;
                        tcpClient.SendTimeout = 3000;
                        
                        this.Invoke(new Action(() => {
                            txtBoxCode.Text += Environment.NewLine + "Connecting...";
                        }));
                        
                        // Connect has no timeout of its own, so it runs on its own task and
                        // Wait(3000) bounds the wait; if Connect throws first, Wait rethrows it as
                        // an AggregateException and the inner catch reports it.
                        var connectTask = System.Threading.Tasks.Task.Run(() => tcpClient.Connect(serverIP, port));
                        var connectCompleted = connectTask.Wait(3000);
                        
                        if (connectCompleted && tcpClient.Connected) {
                            this.Invoke(new Action(() => {
                                txtBoxCode.Text += Environment.NewLine + "Connected! Sending license request...";
                            }));
                            
                            // For a code "ABC123" the plain request is "GetTrial>ABC123".
                            string rawMessage = "GetTrial>" + machineCode;
                            string encryptedMessage = MSIEncryption.clsStringCipher.Encrypt(rawMessage, "ENCRYPTION_KEY_PLACEHOLDER");
                            
                            var stream = tcpClient.GetStream();
                            // The CRLF is added after encryption, so it ends the line and is not
                            // part of the cipher text.
                            byte[] data = System.Text.Encoding.UTF8.GetBytes(encryptedMessage + "\r\n");
                            stream.Write(data, 0, data.Length);
                            
                            // Read response with timeout
                            var readTask = System.Threading.Tasks.Task.Run(() => {
                                try {
                                    // Only one Read follows, so the reply is whatever has arrived
                                    // after this pause, cut at 4096 bytes.
                                    System.Threading.Thread.Sleep(1000);
                                    byte[] buffer = new byte[4096];
                                    int len = stream.Read(buffer, 0, buffer.Length);
                                    if (len > 0) {
                                        return System.Text.Encoding.UTF8.GetString(buffer, 0, len);
                                    }
                                    return null;
                                } catch {
                                    // A read timeout or other read failure gives null, the same as
                                    // a zero-byte read when the server closes.
                                    return null;
                                }
                            });
                            
                            // 5000 ms covers the 1000 ms pause plus the 3000 ms receive timeout;
                            // if it still elapses the reply counts as null.
                            var response = readTask.Wait(5000) ? readTask.Result : null;
                            
                            // Try to decrypt response
                            string decryptedResponse = "";
                            if (!string.IsNullOrEmpty(response)) {
                                try {
                                    // Removes both marker texts wherever they appear so that only
                                    // the cipher text reaches Decrypt.
                                    decryptedResponse = MSIEncryption.clsStringCipher.Decrypt(
                                        response.Replace("New Client is connected", "").Replace("PACKET_FOR_CHECK_CONNECTION", ""), 
                                        "ENCRYPTION_KEY_PLACEHOLDER");
                                } catch (Exception decryptEx) {
                                    // This text contains "error", so it is shown through the
                                    // failure branch below.
                                    decryptedResponse = "Decryption error: " + decryptEx.Message;
                                }
                            }
                            
                            this.Invoke(new Action(() => {
                                // Success needs non-empty decrypted text with no "error" in any
                                // letter case; an empty reply shows a blank server response
                                // followed by the raw text or "null".
                                if (!string.IsNullOrEmpty(decryptedResponse) && 
                                    !decryptedResponse.ToLower().Contains("error") && 
                                    !decryptedResponse.Contains("Decryption error")) {
                                    txtBoxCode.Text += Environment.NewLine + "✓ LICENSE RECEIVED: " + decryptedResponse;
                                } else {
                                    txtBoxCode.Text += Environment.NewLine + $"Server response: {decryptedResponse}";
                                    txtBoxCode.Text += Environment.NewLine + "Raw response: " + (response ?? "null");
                                }
                            }));
                        } else {
                            // Reached when the 3000 ms wait ran out or the socket reports not
                            // connected.
                            this.Invoke(new Action(() => {
                                txtBoxCode.Text += Environment.NewLine + "✗ Connection failed - Server may be offline";
                                txtBoxCode.Text += Environment.NewLine + $"Machine Code: {machineCode}";
                                txtBoxCode.Text += Environment.NewLine + "Use this code to manually request license";
                            }));
                        }
                    }
                } catch (Exception ex) {
                    // Repeats the endpoint and machine code so the user can check the address or
                    // request a licence by hand.
                    this.Invoke(new Action(() => {
                        txtBoxCode.Text += Environment.NewLine + "✗ TCP Connection failed: " + ex.Message;
                        txtBoxCode.Text += Environment.NewLine + $"Server IP: {serverIP}, Port: {port}";
                        txtBoxCode.Text += Environment.NewLine + $"Machine Code: {machineCode}";
                        txtBoxCode.Text += Environment.NewLine + "Use this code to manually request license";
                    }));
                }
            }
            catch (Exception ex) {
                this.Invoke(new Action(() => {
                    txtBoxCode.Text += Environment.NewLine + "✗ Error: " + ex.Message;
                }));
            }
        }

        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays out one multiline, vertically scrolling box in a fixed, non-resizable 490x200
        /// dialog.
        /// </summary>
        private void InitializeComponent() {
            txtBoxCode = new TextBox();
            SuspendLayout();
            // 
            // txtBoxCode
            // 
            txtBoxCode.Location = new System.Drawing.Point(20, 20);
            txtBoxCode.Multiline = true;
            txtBoxCode.Name = "txtBoxCode";
            txtBoxCode.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            txtBoxCode.Size = new System.Drawing.Size(450, 150);
            txtBoxCode.TabIndex = 0;
            // 
            // Form1
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(490, 200);
            Controls.Add(txtBoxCode);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "Form1";
            ShowIcon = false;
            Text = "Machine Code & License";
            ResumeLayout(false);
            PerformLayout();
        }
    }

    static class Program {
        /// <summary>
        /// Windows Forms needs its UI thread in a single-threaded apartment.
        /// </summary>
        [STAThread]
        static void Main() {
            Application.EnableVisualStyles();
            // Blocks until the form closes; the licence request starts from the form's Shown
            // event.
            Application.Run(new Form1());
        }
    }
}
