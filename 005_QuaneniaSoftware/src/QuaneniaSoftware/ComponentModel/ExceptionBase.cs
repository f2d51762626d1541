namespace QuaneniaSoftware.ComponentModel {
	using System;

	/// <summary>
	/// The base of the exceptions that the library throws.
	/// </summary>
	public class ExceptionBase : Exception {

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		public ExceptionBase() {
		}
	}
}
