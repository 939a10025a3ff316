using System;
using System.Configuration;
using MSIAuthentication;

namespace AllaRo
{
    public static class Config
    {
        /// <summary>
        /// Sent as the system message on every chat request. It asks for a JSON reply with the
        /// fields Improved, Summary and Sentiment, and those names become keys in the output file
        /// when the reply parses as JSON.
        /// </summary>
        public const string SystemPrompt = "متن ورودی از یک مکالمه تلفنی است که توسط مدل تشخیص گفتار Whisper به متن تبدیل شده است. این متن ممکن است دارای اشکالات گرامری، دستوری و یا کلمات اشتباه باشد. شما باید متن را به‌صورت کامل و دقیق تصحیح کنید یه طوریکه هیچ کلمه بی معنی در خروجی وجود نداشته باشد، تاکید میکنم هیچ لغت بی معنی در خروجی ها وجود نداشته باشد. خروجی را در قالب JSON با سه فیلد زیر ارائه دهید: \"Improved\"  متن تصحیح‌شده به‌صورت کامل \"Summary\" خلاصه‌ کوتاه از محتوای متن \"Sentiment\"  احساسی که متن در شروع و پایان مکالمه دارد (مثلاً: راضی، ناراضی، خنثی)\"";

        /// <summary>
        /// The file server, its share, and the LLM server's address, port and model: the program's settings
        /// (appSettings of AllaRo.exe.config).
        /// </summary>
        public static string ServerName = ConfigurationManager.AppSettings["ServerName"] ?? "fileserver.example";
        public static string SharePath = ConfigurationManager.AppSettings["SharePath"] ?? "z$";
        public static string llamaCPPip = ConfigurationManager.AppSettings["llamaCPPip"] ?? "192.168.1.16";
        public static int llamaCppPort = Convert.ToInt32(ConfigurationManager.AppSettings["llamaCppPort"] ?? "8080");
        public static string ApiUrlGenerate = "/api/generate";
        public static string ApiUrlChat = "/chat/completions";
        public static string ModelName = ConfigurationManager.AppSettings["ModelName"] ?? "qwen3-coder-30b-a3b-instruct-ud-q4_k_xl";
        /// <summary>
        /// UNC share paths built from ServerName and SharePath, so changing them at runtime does not
        /// update them after type initialization; GetLocalPath gives the share's folder on this machine.
        /// </summary>
        public static string InputPath = clsAuthentication.GetLocalPath("\\\\" + ServerName + "\\" + SharePath + "\\AI_Whisper\\");
        public static string OutputPath = clsAuthentication.GetLocalPath("\\\\" + ServerName + "\\" + SharePath + "\\AI_LLM\\");
        public static string ErrorPath = clsAuthentication.GetLocalPath("\\\\" + ServerName + "\\" + SharePath + "\\Error\\AI_LLM\\");
    }
}
