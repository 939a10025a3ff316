/*
 * Asks an LLM chat endpoint to correct a transcript and folds its answer into the transcript's
 * JSON file. ImproveTextInJsonFile reads the file's "text", gets the reply from ImproveTextWithAI,
 * appends the elapsed call time to "gpu_time" and saves. If the reply parses as JSON, it then
 * overwrites the file again with the reply's top-level fields merged over the saved ones. Errors
 * in reading or writing the file are logged and reported as false, while LLM errors are absorbed
 * by returning the original text.
 */
using System;
using System.IO;
using System.Net.Http;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Text;

namespace AllaRo
{
    public class TextImprovementService
    {
        private BriraTix.clsLog m_LogFile;
        public TextImprovementService(BriraTix.clsLog logFile)
        {
            m_LogFile = logFile;
        }
        /// <summary>
        /// True for any text Json.NET can parse, including a bare number or quoted string; such
        /// non-object values later fail in MergeJson, which then keeps the content unchanged.
        /// </summary>
        private static bool IsJsonValid(string jsonString)
        {
            try
            {
                JsonConvert.DeserializeObject(jsonString);
                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Top-level properties of json2 replace or join those of json1; for example {"text":"a"}
        /// with {"text":"b","Summary":"c"} gives {"text":"b","Summary":"c"}. Nested objects are
        /// replaced whole, not merged.
        /// </summary>
        private static string MergeJson(string json1, string json2)
        {
            try
            {
                JObject obj1 = JObject.Parse(json1);   // محتوای قبلی
                JObject obj2 = JObject.Parse(json2);   // محتوای جدید

                foreach (JProperty prop in obj2.Properties())
                {
                    obj1[prop.Name] = prop.Value;      // مقدار جدید روی قبلی می‌نشیند
                }

                return obj1.ToString();                // خروجی نهایی
            }
            catch
            {
                return json1; // در صورت خطا، همان قبلی
            }
        }
        public bool ImproveTextInJsonFile(string filePath)
        {
            try
            {
                string jsonContent = File.ReadAllText(filePath);
                JObject jsonObj = JObject.Parse(jsonContent);

                // بررسی وجود فیلد text
                if (jsonObj["text"] == null) { return false; }

                string content = jsonObj["text"].ToString();
                if (string.IsNullOrWhiteSpace(content)) { return false; }


                // اندازه‌گیری زمان پردازش
                System.Diagnostics.Stopwatch stopwatch = System.Diagnostics.Stopwatch.StartNew();

                // بهبود متن با API
                string improvedText = ImproveTextWithAI(content);

                stopwatch.Stop();
                long llmTime = stopwatch.ElapsedMilliseconds;

                // به‌روزرسانی فیلد gpu_time
                jsonObj["gpu_time"] =jsonObj["gpu_time"]?.ToString() + ", " + string.Format($"LLM_time={llmTime}ms");

                // ذخیره فایل بروز شده
                File.WriteAllText(filePath, jsonObj.ToString());

                // The earlier write keeps the timing even when the reply is plain text and this
                // merge is skipped.
                if (IsJsonValid(improvedText)) File.WriteAllText(filePath, MergeJson(jsonObj.ToString(), improvedText));
                return true;
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog($"Error in text improvement: {ex.Message}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                return false;
            }
        }

        private string ImproveTextWithAI(string originalText)
        {
            try
            {
                using (HttpClient client = new HttpClient())
                {
                    var requestBody = new
                    {
                        model = Config.ModelName,
                        messages = new[]
                        {
                            new { role = "system", content = Config.SystemPrompt },
                            new { role = "user", content = originalText ?? "" }
                        },
                        temperature = 0.95
                    };

                    string jsonRequest = JsonConvert.SerializeObject(requestBody);
                    var content = new StringContent(jsonRequest, Encoding.UTF8, "application/json");

                    string apiUrl = $"http://{Config.llamaCPPip}:{Config.llamaCppPort}{Config.ApiUrlChat}";

                    // Blocks on .Result, and HttpClient's default timeout of 100 seconds applies.
                    var response = client.PostAsync(apiUrl, content).Result;

                    if (response.IsSuccessStatusCode)
                    {
                        string jsonResult = response.Content.ReadAsStringAsync().Result;
                        JObject result = JObject.Parse(jsonResult);
                        // Expects an OpenAI-style response; a missing path throws and is handled
                        // below by returning originalText.
                        string improvedText = result["choices"][0]["message"]["content"].ToString();
                        improvedText = improvedText.Trim();
                        return improvedText;
                    }
                    else
                    {
                        m_LogFile.AddExceptionLog($"OpenAI API error: {response.StatusCode}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                        return originalText;
                    }
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog($"Error in ImproveTextWithAI: {ex.Message}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                return originalText;
            }

        }
    }
}
