using System.Configuration;

namespace PrinoVex.UIFramework
{
    /// <summary>
    /// Reads the program's settings: the appSettings of its .config file.
    /// </summary>
    public static class Settings
    {
        /// <summary>
        /// Value of the appSettings key, or null when the key is absent.
        /// </summary>
        public static string GetSettingValue(string p_strKey)
        {
            return ConfigurationManager.AppSettings[p_strKey];
        }
    }
}

namespace SysFrame.Tools.OutlookComponent
{
    /// <summary>
    /// The same settings under the name the view model manager uses; hands on to PrinoVex.UIFramework.Settings.
    /// </summary>
    public static class Settings
    {
        public static string GetSettingValue(string p_strKey)
        {
            return PrinoVex.UIFramework.Settings.GetSettingValue(p_strKey);
        }
    }
}
