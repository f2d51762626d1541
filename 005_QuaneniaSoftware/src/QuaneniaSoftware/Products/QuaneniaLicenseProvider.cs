namespace QuaneniaSoftware.Products {
	using System;
	using System.ComponentModel;

	/// <summary>
	/// The base of the license providers of the licensed assemblies.
	/// </summary>
	/// <remarks>
	/// The license key is the one saved in the license context (at run time, the licenses compiled into the application):
	/// the licensee, a line break and the key. A key that the license validator accepts for the assembly's product code
	/// gets a <see cref="QuaneniaLicense"/>; without one the provider answers with a license that is not a <see cref="QuaneniaLicense"/>,
	/// and the component works unlicensed.
	/// </remarks>
	public abstract class QuaneniaLicenseProvider : LicenseProvider {

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		protected QuaneniaLicenseProvider() {
		}

		/// <summary>
		/// Gets the information about the licensed assembly.
		/// </summary>
		protected abstract AssemblyInfo AssemblyInfo { get; }

		/// <summary>
		/// Ensures that the license manager validates the type of the instance through the specified provider:
		/// the first <see cref="LicenseProviderAttribute"/> found on the type or its bases must name it.
		/// </summary>
		/// <param name="instance">The component being licensed.</param>
		/// <param name="licenseProviderType">The type of the expected license provider.</param>
		/// <exception cref="LicenseException">Another provider is named, or none.</exception>
		public static void EnsureLicenseProvider(object instance, Type licenseProviderType) {
			for (Type type = instance.GetType(); type != null; type = type.BaseType) {
				LicenseProviderAttribute attribute = (LicenseProviderAttribute)Attribute.GetCustomAttribute(type, typeof(LicenseProviderAttribute), false);
				if (attribute != null) {
					if (attribute.LicenseProvider == licenseProviderType)
						return;
					break;
				}
			}
			throw new LicenseException(instance.GetType(), instance);
		}

		/// <summary>
		/// Gets the license for a component.
		/// </summary>
		/// <param name="context">The <see cref="LicenseContext"/> holding the saved license key.</param>
		/// <param name="type">The type of the component.</param>
		/// <param name="instance">The instance being licensed.</param>
		/// <param name="allowExceptions">Whether an exception may be thrown; the provider throws none.</param>
		/// <returns>A <see cref="QuaneniaLicense"/> for an accepted key; otherwise, an unlicensed <see cref="License"/>.</returns>
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) {
			string savedKey = (context != null ? context.GetSavedLicenseKey(type, null) : null);
			if (savedKey != null) {
				int lineBreak = savedKey.LastIndexOf('\n');
				string licensee = (lineBreak < 0 ? string.Empty : savedKey.Substring(0, lineBreak).TrimEnd('\r'));
				try {
					LicenseValidator validator = new LicenseValidator(licensee, savedKey.Substring(lineBreak + 1));
					if (validator.LicenseKey.StartsWith(this.AssemblyInfo.ProductCode, StringComparison.Ordinal))
						return new QuaneniaLicense(validator.Licensee, validator.FormattedLicense);
				}
				catch (LicenseValidator.LicenseException) {
				}
			}
			return new UnlicensedLicense();
		}

		/// <summary>
		/// The license of a component for which no valid key was found.
		/// </summary>
		private sealed class UnlicensedLicense : License {
			public override string LicenseKey {
				get { return string.Empty; }
			}

			public override void Dispose() {
			}
		}
	}
}
