// Stand-in for the company's web site, whose update address 006's web-site updater posts the product list to. It
// listens on http://127.0.0.1:<port>/ (default 8090), keeps each posted body as a file in its data folder
// (default ./WebSiteData) and answers "OK <bytes>".
using System;
using System.IO;
using System.Net;
using System.Text;

namespace WebSite
{
    static class Program
    {
        static void Main(string[] args)
        {
            int iPort = 8090;
            string strData = "WebSiteData";
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                if (args[i] == "-port") iPort = int.Parse(args[i + 1]);
                else if (args[i] == "-data") strData = args[i + 1];
            }
            Directory.CreateDirectory(strData);
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + iPort + "/");
            listener.Start();
            Console.WriteLine("web site stand-in on http://127.0.0.1:" + iPort + "/, data in " + Path.GetFullPath(strData));
            while (true)
            {
                HttpListenerContext ctx = listener.GetContext();
                byte[] body;
                using (var ms = new MemoryStream()) { ctx.Request.InputStream.CopyTo(ms); body = ms.ToArray(); }
                string strFile = Path.Combine(strData, DateTime.Now.ToString("yyyyMMddHHmmssfff") + ".xml");
                File.WriteAllBytes(strFile, body);
                byte[] answer = Encoding.UTF8.GetBytes("OK " + body.Length);
                ctx.Response.ContentType = "text/plain; charset=utf-8";
                ctx.Response.OutputStream.Write(answer, 0, answer.Length);
                ctx.Response.Close();
            }
        }
    }
}
