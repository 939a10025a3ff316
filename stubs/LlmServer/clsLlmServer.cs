// Stand-in for the OpenAI-compatible chat server with the language model (llama.cpp serving a Qwen model), which
// can't be had here. It listens on 127.0.0.1 and answers POST /chat/completions as a chat completion whose message
// is the JSON the system prompt of 034 asks for, made from the transcript sent as the user's message: "Improved"
// is the text with its spacing evened and words said twice in a row said once, "Summary" its first sentence (at
// most 20 words), "Sentiment" راضی / ناراضی / خنثی by the words of thanks or complaint in it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace LlmServer
{
    public class clsLlmServer
    {
        static readonly string[] m_arrPleased = { "ممنون", "متشکرم", "مرسی", "سپاس", "عالی", "راضی", "خوب" };
        static readonly string[] m_arrDispleased = { "مشکل", "شکایت", "خراب", "ناراضی", "اعتراض", "بد", "دیر" };
        private readonly HttpListener m_listener = new HttpListener();

        public clsLlmServer(int iPort)
        {
            m_listener.Prefixes.Add("http://127.0.0.1:" + iPort + "/");
            m_listener.Start();
            new Thread(Accept) { IsBackground = true }.Start();
        }

        private void Accept()
        {
            try
            {
                while (true)
                {
                    HttpListenerContext c = m_listener.GetContext();
                    ThreadPool.QueueUserWorkItem(_ => Serve(c));
                }
            }
            catch (HttpListenerException) { }
            catch (ObjectDisposedException) { }
            catch (InvalidOperationException) { }
        }

        private static void Serve(HttpListenerContext c)
        {
            try
            {
                string strReply;
                if (c.Request.HttpMethod != "POST" || c.Request.Url.AbsolutePath != "/chat/completions")
                {
                    c.Response.StatusCode = 404;
                    strReply = "{\"error\":{\"message\":\"not found\"}}";
                }
                else
                {
                    JObject request;
                    using (StreamReader rd = new StreamReader(c.Request.InputStream, Encoding.UTF8))
                        request = JObject.Parse(rd.ReadToEnd());
                    JToken user = request["messages"]?.LastOrDefault(m => (string)m["role"] == "user");
                    string strContent = JsonConvert.SerializeObject(Improve((string)user?["content"] ?? ""));
                    strReply = new JObject(
                        new JProperty("id", "chatcmpl-" + Guid.NewGuid().ToString("N")),
                        new JProperty("object", "chat.completion"),
                        new JProperty("model", (string)request["model"] ?? ""),
                        new JProperty("choices", new JArray(new JObject(
                            new JProperty("index", 0),
                            new JProperty("message", new JObject(new JProperty("role", "assistant"), new JProperty("content", strContent))),
                            new JProperty("finish_reason", "stop"))))).ToString(Formatting.None);
                }
                byte[] arrReply = Encoding.UTF8.GetBytes(strReply);
                c.Response.ContentType = "application/json";
                c.Response.OutputStream.Write(arrReply, 0, arrReply.Length);
            }
            catch (JsonException)
            {
                c.Response.StatusCode = 400;
            }
            catch (IOException) { }
            finally
            {
                try { c.Response.Close(); } catch (Exception) { }
            }
        }

        /// <summary>The improved text, its summary and its sentiment, under the names the prompt asks for.</summary>
        public static Dictionary<string, string> Improve(string strText)
        {
            List<string> words = new List<string>();
            foreach (string strWord in strText.Split((char[])null, StringSplitOptions.RemoveEmptyEntries))
                if (words.Count == 0 || words[words.Count - 1] != strWord)
                    words.Add(strWord);
            string strImproved = string.Join(" ", words);

            int iEnd = strImproved.IndexOfAny(new[] { '.', '?', '!', '؟' });
            string[] arrFirst = (iEnd < 0 ? strImproved : strImproved.Substring(0, iEnd + 1)).Split(' ');
            string strSummary = string.Join(" ", arrFirst.Take(20));

            char[] arrMarks = { '.', '?', '!', '؟', '،', ',' };
            int iPleased = words.Count(w => m_arrPleased.Contains(w.Trim(arrMarks)));
            int iDispleased = words.Count(w => m_arrDispleased.Contains(w.Trim(arrMarks)));
            string strSentiment = iPleased > iDispleased ? "راضی" : iDispleased > iPleased ? "ناراضی" : "خنثی";

            return new Dictionary<string, string> { { "Improved", strImproved }, { "Summary", strSummary }, { "Sentiment", strSentiment } };
        }

        public void Stop()
        {
            m_listener.Close();
        }

        static void Main(string[] args)
        {
            int iPort = args.Length > 1 && args[0] == "-port" ? int.Parse(args[1]) : 8080;
            new clsLlmServer(iPort);
            Console.WriteLine("LLM server stand-in on http://127.0.0.1:" + iPort + "/chat/completions");
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
