namespace TelsaFaxDetection
{
    /// <summary>
    /// The log's own TCP port (clsLog serves the log there), the level that passes clsLog's default filter,
    /// and the frame depth clsLog reads the caller from.
    /// </summary>
    public enum LogApplications { TelsaFaxDetection = 2030 }
    public enum LogLevel { Level_1 = 1 }
    public enum LogItems { General = 3 }
}
