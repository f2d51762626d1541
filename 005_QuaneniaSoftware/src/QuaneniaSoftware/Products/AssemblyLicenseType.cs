namespace QuaneniaSoftware.Products {

	/// <summary>
	/// Specifies the type of license provided with an assembly.
	/// </summary>
	public enum AssemblyLicenseType {
		/// <summary>
		/// The license is shared by the components of the assembly.
		/// </summary>
		Shared,
	}
}
