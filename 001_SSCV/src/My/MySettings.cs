/*
 * Gives the program one shared settings object, built once and wrapped by
 * SettingsBase.Synchronized; MySettings.Default and MySettingsProperty.Settings return that same
 * instance.
 */
using System.Configuration;

namespace SSCV.My
{
    /// <summary>
    /// The project's own settings; Save() persists them.
    /// </summary>
    internal sealed class MySettings : ApplicationSettingsBase
    {
        private static MySettings defaultInstance = (MySettings)Synchronized(new MySettings());

        public static MySettings Default
        {
            get { return defaultInstance; }
        }
    }

    internal static class MySettingsProperty
    {
        internal static MySettings Settings
        {
            get { return MySettings.Default; }
        }
    }
}
