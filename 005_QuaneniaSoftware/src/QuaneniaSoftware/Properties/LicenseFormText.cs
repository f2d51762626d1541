namespace QuaneniaSoftware.Properties {

	/// <summary>
	/// The texts of the license form.
	/// </summary>
	internal static class LicenseFormText {
		internal const string Title = "About {0}";
		internal const string Version = "{0}, version {1}";
		internal const string Licensed = "Licensed to {0}\r\nLicense key: {1}";
		internal const string Unlicensed = "Unlicensed: no valid license key was found.";
		internal const string Ok = "OK";
	}
}
