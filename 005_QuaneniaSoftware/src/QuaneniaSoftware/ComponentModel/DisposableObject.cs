namespace QuaneniaSoftware.ComponentModel {
	using System;

	/// <summary>
	/// The base of objects that release resources when they are disposed.
	/// </summary>
	public abstract class DisposableObject : IDisposable {

		/// <summary>
		/// Releases the resources used by the object.
		/// </summary>
		public void Dispose() {
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Releases the resources used by the object.
		/// </summary>
		/// <param name="disposing">Whether the object is being disposed or finalized.</param>
		protected virtual void Dispose(bool disposing) {
		}
	}
}
