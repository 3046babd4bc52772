namespace FEx.Properties
{
	/// <summary>
	/// Application settings of the program, kept in app.config (FEx.exe.config): UseDike chooses
	/// the external signing program at DikePath instead of the built-in signature.
	/// </summary>
	internal sealed partial class Settings : System.Configuration.ApplicationSettingsBase
	{
		private static Settings defaultInstance = (Settings)Synchronized(new Settings());

		public static Settings Default
		{
			get { return defaultInstance; }
		}

		[System.Configuration.ApplicationScopedSetting()]
		[System.Configuration.DefaultSettingValue("False")]
		public bool UseDike
		{
			get { return (bool)this["UseDike"]; }
		}

		[System.Configuration.ApplicationScopedSetting()]
		[System.Configuration.DefaultSettingValue("")]
		public string DikePath
		{
			get { return (string)this["DikePath"]; }
		}
	}
}
