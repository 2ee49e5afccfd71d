using System.Configuration;

namespace x12DiagLib.Properties
{
    /// <summary>
    /// The diagnostics' user settings: the multimeter (type, VISA address, settle time, connect at start),
    /// full init at start, and the folder of EEPROM backup files.
    /// </summary>
    internal sealed class Settings : ApplicationSettingsBase
    {
        public static Settings Default { get; } = (Settings)Synchronized(new Settings());

        [UserScopedSetting, DefaultSettingValue("0")]
        public int DMM { get { return (int)this["DMM"]; } set { this["DMM"] = value; } }

        [UserScopedSetting, DefaultSettingValue("False")]
        public bool onStartDMM { get { return (bool)this["onStartDMM"]; } set { this["onStartDMM"] = value; } }

        [UserScopedSetting, DefaultSettingValue("False")]
        public bool onStartFullInit { get { return (bool)this["onStartFullInit"]; } set { this["onStartFullInit"] = value; } }

        [UserScopedSetting, DefaultSettingValue("")]
        public string DMMVisaAddress { get { return (string)this["DMMVisaAddress"]; } set { this["DMMVisaAddress"] = value; } }

        [UserScopedSetting, DefaultSettingValue("1")]
        public double DMMDelay_s { get { return (double)this["DMMDelay_s"]; } set { this["DMMDelay_s"] = value; } }

        [UserScopedSetting, DefaultSettingValue("")]
        public string EEPROMPath { get { return (string)this["EEPROMPath"]; } set { this["EEPROMPath"] = value; } }
    }
}
