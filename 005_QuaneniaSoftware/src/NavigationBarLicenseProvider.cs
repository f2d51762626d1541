using QuaneniaSoftware.Products;

/// <summary>
/// Provides licensing support for the navigation bar assembly.
/// </summary>
internal sealed class NavigationBarLicenseProvider : QuaneniaLicenseProvider {
	private static string licenseData = StringShifter.ShiftCharacters("ᒾᒲᒼᒚᒙᒚᒚᒺᒽᒵᒹᒟᓀᒜᒵᒟᒺᒟᒪᒺᒟᒟᒯᒭ");
	private static string licenseTag = StringShifter.ShiftCharacters("ᒪᒢᓐᓔᓕᒚᒭᒢ");
	private static string alternateLicenseData = StringShifter.ShiftCharacters("ᒾᒲᒼᒚᒞᒻᒾᒵᒽᒺᒹᒛᒙᒜᒴᒟᒺᒟᒴᒫᒟᒟᒯᒭ");

	/// <summary>
	/// Initializes a new instance of the class.
	/// </summary>
	public NavigationBarLicenseProvider() {
	}

	/// <summary>
	/// Gets the information about the licensed assembly.
	/// </summary>
	protected sealed override QuaneniaSoftware.Products.AssemblyInfo AssemblyInfo {
		get { return QuaneniaSoftware.Products.UIStudio.NavigationBar.AssemblyInfo.Instance; }
	}
}
