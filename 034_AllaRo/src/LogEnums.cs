namespace AllaRo
{
    /// <summary>The level that passes clsLog's default filter, and the frame depth clsLog reads the caller from.</summary>
    public enum enuLogBasicNumber { Log_Root_Start_1 = 1 }
    public enum enuLogPrimaryLeve { Log_3 = 3 }
}
