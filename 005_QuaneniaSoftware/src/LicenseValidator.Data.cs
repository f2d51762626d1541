using System;

using QuaneniaSoftware.Products;

/// <summary>
/// Reads the values encoded in a license key.
/// </summary>
internal partial class LicenseValidator {
	private LicenseCategory category;
	private LicenseTier tier;
	private LicenseScopeKind licenseScope;

	/// <summary>
	/// Decodes the license key, verifies its checksum and reads the encoded values.
	/// </summary>
	private void ImportData() {
		this.ResetData();

		byte[] arrayOfData = new byte[12];
		this.DecodeMulti(this.licenseCode, arrayOfData);

		// The checksum was computed over the data with cleared checksum bits
		uint checksum = this.GetBitValues(arrayOfData, checksumLocations);
		this.SetBitValues(arrayOfData, checksumLocations, 0);
		if (checksum != this.ComputeChecksum(this.licenseCode, arrayOfData))
			this.ExceptionHandler(LicenseErrorKind.InvalidData);

		this.majorVersion = (byte)this.GetBitValues(arrayOfData, majorVersionLocations);
		this.minorVersion = (byte)this.GetBitValues(arrayOfData, minorVersionLocations);
		this.revision = (byte)this.GetBitValues(arrayOfData, revisionLocations);
		this.licenseType = (AssemblyLicenseType)this.GetBitValues(arrayOfData, licenseTypeLocations);
		this.category = (LicenseCategory)this.GetBitValues(arrayOfData, categoryLocations);
		this.tier = (LicenseTier)this.GetBitValues(arrayOfData, tierLocations);
		this.licenseScope = (LicenseScopeKind)this.GetBitValues(arrayOfData, licenseScopeLocations);
		this.seatCount = (byte)this.GetBitValues(arrayOfData, peopleCountLocations);
		this.unencodedSeatCount = (ushort)this.GetBitValues(arrayOfData, seatCountLocations);
		this.creationDate = new DateTime(2002, 1, 1).AddDays(this.GetBitValues(arrayOfData, creationDateLocations));
	}

	/// <summary>
	/// Specifies the category of a license; the value is the number encoded in the key.
	/// </summary>
	internal enum LicenseCategory {
	}

	/// <summary>
	/// Specifies the tier of a license; the value is the number encoded in the key.
	/// </summary>
	internal enum LicenseTier {
	}

	/// <summary>
	/// Specifies the scope of a license; the value is the number encoded in the key.
	/// </summary>
	internal enum LicenseScopeKind {
	}

	/// <summary>
	/// Specifies why a license key is invalid.
	/// </summary>
	internal enum LicenseErrorKind {
		/// <summary>
		/// The key is missing or has the wrong length.
		/// </summary>
		InvalidFormat = 1,
		/// <summary>
		/// The key does not end with the terminator.
		/// </summary>
		InvalidTerminator,
		/// <summary>
		/// The key holds a character outside the key alphabet, or its checksum does not match.
		/// </summary>
		InvalidData,
	}
}
