/// <summary>
/// Resolves the library's shifted strings. The strings stay as they are written: nothing is decoded.
/// </summary>
internal static class StringShifter {

	/// <summary>
	/// Returns the string it is given.
	/// </summary>
	/// <param name="value">The shifted string.</param>
	/// <returns>The same string.</returns>
	internal static string ShiftCharacters(string value) {
		return value;
	}
}

