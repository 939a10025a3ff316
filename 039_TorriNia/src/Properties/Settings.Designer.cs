namespace TorriNia.Properties
{
    /// <summary>The store program's two connection strings (TorriNia.exe.config's connectionStrings, which 006 rewrites).</summary>
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase
    {
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.ConnectionString)]
        [global::System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1,1433;Initial Catalog=NorvivexCo;User Id=sa;Password=x;")]
        public string Norvivex_StoreConnectionString
        {
            get { return ((string)(this["Norvivex_StoreConnectionString"])); }
        }

        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.ConnectionString)]
        [global::System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1,1433;Initial Catalog=NorvivexCo;User Id=sa;Password=x;")]
        public string Norvivex_ForeignConnectionString
        {
            get { return ((string)(this["Norvivex_ForeignConnectionString"])); }
        }
    }
}
