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

/// <summary>
/// The same helper as <see cref="StringShifter"/> under the name that the designers use.
/// </summary>
internal static class StringResolver {

	/// <summary>
	/// Returns what <see cref="StringShifter.ShiftCharacters"/> returns.
	/// </summary>
	/// <param name="value">The shifted string.</param>
	/// <returns>The same string.</returns>
	internal static string ShiftCharacters(string value) {
		return StringShifter.ShiftCharacters(value);
	}
}
