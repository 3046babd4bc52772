namespace FEx.Properties
{
	/// <summary>
	/// User settings of the program, kept in app.config: UseDike chooses the external signing
	/// program at DikePath instead of the built-in signature.
	/// </summary>
	internal sealed partial class Settings : System.Configuration.ApplicationSettingsBase
	{
		private static Settings defaultInstance = (Settings)Synchronized(new Settings());

		public static Settings Default
		{
			get { return defaultInstance; }
		}

		[System.Configuration.UserScopedSetting()]
		[System.Configuration.DefaultSettingValue("False")]
		public bool UseDike
		{
			get { return (bool)this["UseDike"]; }
			set { this["UseDike"] = value; }
		}

		[System.Configuration.UserScopedSetting()]
		[System.Configuration.DefaultSettingValue("")]
		public string DikePath
		{
			get { return (string)this["DikePath"]; }
			set { this["DikePath"] = value; }
		}
	}
}
