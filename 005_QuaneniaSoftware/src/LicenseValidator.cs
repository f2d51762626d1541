using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;

using QuaneniaSoftware.Products;

/// <summary>
/// Provides a simple wrapper around an encoded license key.
/// </summary>
/// <remarks>If a license key is found invalid, an exception occurs.</remarks>
internal partial class LicenseValidator {
	private DateTime creationDate;
	private byte majorVersion;
	private string licensee;
	private string licenseCode;
	private AssemblyLicenseType licenseType;
	private byte minorVersion;
	private byte seatCount;
	private byte revision;
	private ushort unencodedSeatCount;

	private static byte[] productIdLocations;
	private static byte[] majorVersionLocations;
	private static byte[] tierLocations;
	private static byte[] minorVersionLocations;
	private static byte[] categoryLocations;
	private static byte[] revisionLocations;
	private static byte[] licenseTypeLocations;
	private static byte[] creationDateLocations;
	private static byte[] seatCountLocations;
	private static byte[] checksumLocations;
	private static byte[] licenseScopeLocations;
	private static byte[] peopleCountLocations;

	/// <summary>
	/// Initializes a new instance of the class.
	/// </summary>
	/// <param name="licensee">The person or company to whom the license is assigned.</param>
	/// <param name="licenseKey">The unique license key for the software.</param>
	internal LicenseValidator(string licensee, string licenseKey) {
		this.licensee = licensee;
		this.licenseCode = this.HashLicenseCode(licenseKey);
		this.ImportData();
	}

	/// <summary>
	/// Initializes the bit locations of the encoded values.
	/// </summary>
	static LicenseValidator() {
		productIdLocations = new byte[] { 4, 22, 41, 60, 73, 84 };
		majorVersionLocations = new byte[] { 2, 12, 35, 44, 67, 81, 87 };
		tierLocations = new byte[] { 0, 34, 42 };
		minorVersionLocations = new byte[] { 7, 23, 32, 49, 56, 61, 77, 85 };
		categoryLocations = new byte[] { 9, 21, 31, 36, 52, 64, 88 };
		revisionLocations = new byte[] { 8, 16, 20, 27, 48, 55, 69, 79 };
		licenseTypeLocations = new byte[] { 6, 26, 63, 68, 76, 83 };
		creationDateLocations = new byte[] { 3, 10, 17, 24, 30, 37, 40, 47, 50, 53, 65, 70, 78, 82 };
		seatCountLocations = new byte[] { 1, 11, 15, 19, 28, 33, 39, 45, 51, 54, 58, 62, 71, 75, 80, 89 };
		checksumLocations = new byte[] { 5, 13, 25, 43, 57, 66, 74, 86 };
		licenseScopeLocations = new byte[] { 14, 59 };
		peopleCountLocations = new byte[] { 18, 29, 38, 46, 72 };
	}

	#region Private Methods
	/// <summary>
	/// Calculates an Adler-32 checksum.
	/// </summary>
	/// <param name="checksumSoFar">The checksum coded in the upper 16 bits for the adler and the lower bits for the actual adler checksum value.</param>
	/// <param name="buffer">The buffer to compute checksum data for.</param>
	/// <param name="length">The number of bytes of the buffer to compute.</param>
	/// <returns>32-bit Adler checksum for the passed in buffer.</returns>
	private uint Adler32(uint checksumSoFar, byte[] buffer, uint length) {
		uint s1 = checksumSoFar & 0xffff;
		uint s2 = (checksumSoFar >> 16) & 0xffff;
		uint result = 0;

		if (buffer != null) {
			while (length > 0) {
				uint count = (length < 5552) ? length : 5552;
				length -= count;
				while (count >= 16) {
					for (int index = 0; index < 16; index++) {
						s1 += buffer[result];
						s2 += s1;
						result++;
					}
					count -= 16;
				}
				if (count != 0) {
					do {
						s1 += buffer[result];
						result++;
						s2 += s1;
					} while (--count != 0);
				}
				s1 %= 65521;
				s2 %= 65521;
			}
			result = (s2 << 16) | s1;
		}
		else
			result = 1;
		return result;
	}

	/// <summary>
	/// Decodes a single character within a license key.
	/// </summary>
	/// <param name="encodedValue">A <see cref="Char"/> containing the encoded value to decode.</param>
	/// <returns>The decoded value, or 0xFFFF if the char could not be decoded.</returns>
	private ushort DecodeCharacter(char encodedValue) {
		for (ushort index = 0; index < StringShifter.ShiftCharacters("ᒟᒱᒬᒜᒺᒫᓀᒢᒴᒛᒯᒾᒵᒡᓁᒳᒝᒹᒙᒽᒷᒞᒭᒮᒪᓃᒚᓂᒻᒠᒿᒰ").Length; index++) {
			if (StringShifter.ShiftCharacters("ᒟᒱᒬᒜᒺᒫᓀᒢᒴᒛᒯᒾᒵᒡᓁᒳᒝᒹᒙᒽᒷᒞᒭᒮᒪᓃᒚᓂᒻᒠᒿᒰ")[index] == encodedValue) {
				return index;
			}
		}
		return 0xFFFF;
	}

	/// <summary>
	/// Gets the value of the bits at the specified positions in a byte array.
	/// </summary>
	/// <param name="array">A byte array containing the bit values.</param>
	/// <param name="locations">An array of bit positions to get bit values for.</param>
	/// <returns>An integer value where one bit represents each recorded bit location.</returns>
	private uint GetBitValues(byte[] array, byte[] locations) {
		uint result = 0;
		for (int index = 0; index < locations.Length; index++) {
			byte location = locations[index];
			byte bitMask = (byte)(1 << (7 - location % 8 & 0x1F));
			if ((array[location / 8] & bitMask) != 0)
				result |= (uint)(1 << (index & 0x1F));
		}
		return result;
	}

	/// <summary>
	/// Sets the value of the bits on a byte array at the specified locations to contain the corresponding bit value from the specified value.
	/// </summary>
	/// <param name="array">A byte array to record bit values in.</param>
	/// <param name="locations">An array of bit locations in the byte array in which to record the corresponding bit values.</param>
	/// <param name="value">A 32-bit integer containing the values of all the bits to save.</param>
	private void SetBitValues(byte[] array, byte[] locations, uint value) {
		int valueCount = locations.Length;

		// Verify the value fits in the available bits
		if (value >= (1 << (valueCount & 0x1F)))
			this.ExceptionHandler(LicenseErrorKind.InvalidData);

		// Determine the highest bit position/location
		byte highestLocation = 0;
		int locationIndex;
		for (locationIndex = 0; locationIndex < valueCount; locationIndex++)
			if (highestLocation < locations[locationIndex])
				highestLocation = locations[locationIndex];

		// Verify the max bit location is in the array
		if (array.Length * 8 <= highestLocation)
			this.ExceptionHandler(LicenseErrorKind.InvalidData);

		// Record each bit present in the value to the correct location
		for (locationIndex = 0; locationIndex < valueCount; locationIndex++) {
			bool mustWriteibit = ((value & (1 << (locationIndex & 0x1F))) != 0);
			byte bitPosition = locations[locationIndex];
			byte bitMask = (byte)(1 << (7 - bitPosition % 8 & 0x1F));
			if (mustWriteibit)
				array[bitPosition / 8] |= bitMask;
			else
				array[bitPosition / 8] &= (byte)~bitMask;
		}
	}

	/// <summary>
	/// Formats a license key as five hyphen-separated segments.
	/// </summary>
	/// <param name="licenseKey">The license key to format.</param>
	/// <returns>The formatted license key.</returns>
	private string FormatLicenseKey(string licenseKey) {
		string licenseString = licenseKey.Substring(0, 5) + "-" +
			licenseKey.Substring(5, 5) + "-" +
			licenseKey.Substring(10, 5) + "-" +
			licenseKey.Substring(15, 5) + "-" +
			licenseKey.Substring(20);

		return licenseString;
	}
	#endregion

	#region Events Raised
	/// <summary>
	/// Removes spaces and hyphens from a license key and verifies its length and final character.
	/// </summary>
	/// <param name="licenseKey">A <see cref="String"/> containing the license key.</param>
	/// <returns>The license key without spaces and hyphens.</returns>
	private string HashLicenseCode(string licenseKey) {
		if (licenseKey == null)
			this.ExceptionHandler(LicenseErrorKind.InvalidFormat);

		// Remove the hyphens and spaces from the string so different viewings of the same license key decode alike
		string licenseKeyWithoutHyphens = string.Empty;
		foreach (char currentChar in licenseKey) {
			switch (currentChar) {
				case ' ':
				case '-':
					// No need to include these in the string
					break;
				default:
					licenseKeyWithoutHyphens += currentChar;
					break;
			}
		}

		// Ensure that the license key has the expected length
		int licenseKeyLength = licenseKeyWithoutHyphens.Length;
		if (licenseKeyLength + 1 != 25)
			this.ExceptionHandler(LicenseErrorKind.InvalidFormat);

		// Ensure that the license key ends with the proper character
		if (!licenseKeyWithoutHyphens.EndsWith(StringShifter.ShiftCharacters("ᒭ")))
			this.ExceptionHandler(LicenseErrorKind.InvalidTerminator);

		// Return the code
		return licenseKeyWithoutHyphens;
	}

	/// <summary>
	/// Throws a license exception of the specified kind.
	/// </summary>
	/// <param name="exceptionType">The kind of error that occurred.</param>
	private void ExceptionHandler(LicenseErrorKind exceptionType) {
		throw new LicenseException((int)exceptionType);
	}

	/// <summary>
	/// Gets or sets the creation date of the license.
	/// </summary>
	internal DateTime Creation {
		get {
			return this.creationDate;
		}
		set {
			this.creationDate = value;
			DateTime originDate = new DateTime(2002, 1, 1);

			// Decode the license key into an array of bytes for easier processing
			byte[] arrayOfData = new byte[12];
			this.DecodeMulti(this.licenseCode, arrayOfData);

			// Record the number of days since the origin date
			this.SetBitValues(arrayOfData, creationDateLocations, (uint)(this.creationDate - originDate).Days);

			// Re-encode and store the license key
			this.EncodeAndHashMulti(arrayOfData);
		}
	}

	/// <summary>
	/// Gets the license key formatted with hyphens.
	/// </summary>
	internal string FormattedLicense {
		get {
			return this.FormatLicenseKey(this.licenseCode);
		}
	}

	/// <summary>
	/// Computes a checksum byte from the first five characters of a license key and the specified data.
	/// </summary>
	/// <param name="encodedValue">The license key whose first five characters are hashed.</param>
	/// <param name="destination">The data to hash after the characters.</param>
	/// <returns>The folded 8-bit checksum.</returns>
	private byte ComputeChecksum(string encodedValue, byte[] destination) {
		// Create a temp byte array with the first five characters
		byte[] source = new byte[5];

		// Transfer the 5 characters into the byte array
		for (int index = 0; index < source.Length; index++)
			source[index] = (byte)encodedValue[index];

		// Hash the first five characters
		uint tempChecksumValue = this.Adler32(0, source, 5);

		// Hash the data that was sent from the method caller
		tempChecksumValue = this.Adler32(tempChecksumValue, destination, (uint)destination.Length);

		// Fold the value from 32 to 16 bits
		ushort truncatedChecksumValue = (ushort)(((tempChecksumValue & 0xFFFF0000) >> 16) ^ tempChecksumValue);

		// Next, fold it from 16 bits down to 8 bits
		return (byte)(((truncatedChecksumValue & 0xFF00) >> 8) ^ truncatedChecksumValue);
	}

	/// <summary>
	/// Decodes the characters of a license key after its first five into a byte array.
	/// </summary>
	/// <remarks>Each character represents a 5-bit value; 90 bits are decoded in all.</remarks>
	/// <param name="encodedText">The license key to decode.</param>
	/// <param name="destination">The byte array to store the decoded bits within.</param>
	private void DecodeMulti(string encodedText, byte[] destination) {
		ushort bitIndex = 11;  // 0x0B
		int sourceIndex = 5;
		uint destinationIndex = 0;
		uint bitCount = 0;

		// Parse through one character at a time
		while ((destinationIndex < destination.Length) && (bitCount < 90)) {
			ushort currentValue = this.DecodeCharacter(encodedText[sourceIndex++]);
			if (currentValue == 0xFFFF)
				this.ExceptionHandler(LicenseErrorKind.InvalidData);
			currentValue <<= bitIndex & 0x1F;
			destination[destinationIndex] |= (byte)((currentValue & 0xFF00) >> 8);
			destination[destinationIndex + 1] |= (byte)(currentValue & 0xFF);

			if (bitIndex >= 8) {
				bitIndex -= 5;
			}
			else {
				bitIndex += 3;
				destinationIndex++;
			}
			bitCount += 5;
		}
	}

	/// <summary>
	/// Records the checksum within the data and re-encodes the data into the license key.
	/// </summary>
	/// <param name="arrayOfData">An array of original data to encode.</param>
	private void EncodeAndHashMulti(byte[] arrayOfData) {
		// Clear the checksum bits and record the checksum of the data
		this.SetBitValues(arrayOfData, checksumLocations, 0);
		this.SetBitValues(arrayOfData, checksumLocations, this.ComputeChecksum(this.licenseCode, arrayOfData));

		// Encode five bits per character
		string encodedText = string.Empty;
		for (int destinationIndex = 0; destinationIndex < 18; destinationIndex++) {
			byte encodedValue = 0;

			// Extract five bits
			for (byte bitIndex = 0; bitIndex < 5; bitIndex++) {
				int sourceBitIndex = destinationIndex * 5 + bitIndex;
				byte currentMask = (byte)(1 << (7 - sourceBitIndex % 8 & 0x1F));

				if ((arrayOfData[sourceBitIndex / 8] & currentMask) != 0)
					encodedValue |= (byte)(Math.Pow(2, 4 - bitIndex));
			}
			encodedText += StringShifter.ShiftCharacters("ᒟᒱᒬᒜᒺᒫᓀᒢᒴᒛᒯᒾᒵᒡᓁᒳᒝᒹᒙᒽᒷᒞᒭᒮᒪᓃᒚᓂᒻᒠᒿᒰ")[encodedValue];
		}

		// Keep the first five characters and the last character of the license key
		this.licenseCode = this.licenseCode.Substring(0, 5) + encodedText + this.licenseCode.Substring(this.licenseCode.Length - 1, 1);
	}

	/// <summary>
	/// Resets all the license data.
	/// </summary>
	private void ResetData() {
		this.category = 0;
		this.minorVersion = 0;
		this.seatCount = 0;
		this.licenseType = 0;
		this.revision = 0;
		this.majorVersion = 0;
		this.tier = 0;
		this.unencodedSeatCount = 0;
		this.creationDate = DateTime.Now;
	}

	#endregion

	#region Properties

	/// <summary>
	/// Gets the license category.
	/// </summary>
	internal LicenseCategory Category {
		get {
			return this.category;
		}
	}

	/// <summary>
	/// Gets whether the license data contains any decoded version information.
	/// </summary>
	internal bool HasDecodedVersion {
		get {
			return (this.majorVersion == 255);
		}
	}

	/// <summary>
	/// Gets the license type.
	/// </summary>
	internal AssemblyLicenseType LicenseType {
		get {
			return this.licenseType;
		}
	}

	/// <summary>
	/// Gets the major version number of the license key.
	/// </summary>
	internal byte MajorVersion {
		get {
			return this.majorVersion;
		}
	}

	/// <summary>
	/// Gets the minor version number.
	/// </summary>
	internal byte MinorVersion {
		get {
			return this.minorVersion;
		}
	}

	/// <summary>
	/// Gets the name of the person or company to whom the license is assigned.
	/// </summary>
	internal string Licensee {
		get {
			return this.licensee;
		}
	}

	/// <summary>
	/// Gets the raw license key.
	/// </summary>
	internal string LicenseKey {
		get {
			return this.licenseCode;
		}
	}

	/// <summary>
	/// Gets or sets the scope of the license.
	/// </summary>
	internal LicenseScopeKind LicenseScope {
		get {
			return this.licenseScope;
		}
		set {
			this.licenseScope = value;

			byte[] arrayOfData = new byte[12];
			this.DecodeMulti(this.licenseCode, arrayOfData);
			this.SetBitValues(arrayOfData, licenseScopeLocations, (uint)this.licenseScope);
			this.EncodeAndHashMulti(arrayOfData);
		}
	}

	/// <summary>
	/// Gets the number of permitted developer users of this software.
	/// </summary>
	internal byte PeopleCount {
		get {
			return this.seatCount;
		}
	}

	/// <summary>
	/// Gets the revision number.
	/// </summary>
	internal byte LicenseRevision {
		get {
			return this.revision;
		}
	}

	/// <summary>
	/// Gets the license tier.
	/// </summary>
	internal LicenseTier Tier {
		get {
			return this.tier;
		}
	}

	/// <summary>
	/// Gets or sets the number of permitted developer users of this software as an unencoded value.
	/// </summary>
	internal ushort UnencodedPeopleCount {
		get {
			return this.unencodedSeatCount;
		}
		set {
			this.unencodedSeatCount = value;

			byte[] arrayOfData = new byte[12];
			this.DecodeMulti(this.licenseCode, arrayOfData);
			this.SetBitValues(arrayOfData, seatCountLocations, (uint)this.unencodedSeatCount);
			this.EncodeAndHashMulti(arrayOfData);
		}
	}
	#endregion

	/// <summary>
	/// The exception that is thrown when a license key is invalid.
	/// </summary>
	internal class LicenseException : QuaneniaSoftware.ComponentModel.ExceptionBase {
		private int exceptionType;

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		/// <param name="exceptionType">The kind of error that occurred.</param>
		internal LicenseException(int exceptionType) {
			this.exceptionType = exceptionType;
		}

		/// <summary>
		/// Gets the kind of error that occurred.
		/// </summary>
		internal int ExceptionType {
			get {
				return this.exceptionType;
			}
		}
	}
}
