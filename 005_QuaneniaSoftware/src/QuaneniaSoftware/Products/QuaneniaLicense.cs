namespace QuaneniaSoftware.Products {
	using System.ComponentModel;

	/// <summary>
	/// A license granted for a license key that the license validator accepts.
	/// </summary>
	public sealed class QuaneniaLicense : License {
		private string licensee;
		private string licenseKey;

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		/// <param name="licensee">The person or company to whom the license is assigned.</param>
		/// <param name="licenseKey">The accepted license key.</param>
		internal QuaneniaLicense(string licensee, string licenseKey) {
			this.licensee = licensee;
			this.licenseKey = licenseKey;
		}

		/// <summary>
		/// Gets the name of the person or company to whom the license is assigned.
		/// </summary>
		public string Licensee {
			get { return this.licensee; }
		}

		/// <summary>
		/// Gets the license key.
		/// </summary>
		public override string LicenseKey {
			get { return this.licenseKey; }
		}

		/// <summary>
		/// Releases the resources used by the license.
		/// </summary>
		public override void Dispose() {
		}
	}
}
