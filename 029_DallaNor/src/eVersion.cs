namespace DallaNor
{
    /// <summary>
    /// 數據庫分支版本
    /// </summary>
    public enum eVersion
    {
        // 無此(魚塘)版本
        e_0,
        // 有此(包塘)版本
        e_1,
    }
}
