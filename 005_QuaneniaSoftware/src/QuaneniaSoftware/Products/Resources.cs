namespace QuaneniaSoftware.Products {
	using System;
	using System.Drawing;
	using System.IO;
	using System.Reflection;
	using System.Resources;

	/// <summary>
	/// The base of the classes that give access to an assembly's embedded resources.
	/// </summary>
	public class Resources {

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		protected Resources() {
		}

		/// <summary>
		/// Gets an icon embedded in an assembly.
		/// </summary>
		/// <param name="assembly">The assembly holding the icon.</param>
		/// <param name="resourceName">The manifest resource name of the icon.</param>
		/// <returns>The icon, or <c>null</c> when the assembly holds no such resource.</returns>
		protected Icon GetIcon(Assembly assembly, string resourceName) {
			Stream stream = assembly.GetManifestResourceStream(resourceName);
			if (stream == null)
				return null;
			using (stream)
				return new Icon(stream);
		}

		/// <summary>
		/// Gets a string from the assembly's string table, the resources named like the accessor class.
		/// </summary>
		/// <param name="key">The name of the string.</param>
		/// <returns>The string; the key itself when the table holds no such string.</returns>
		public string GetString(string key) {
			string value = null;
			try {
				value = new ResourceManager(this.GetType()).GetString(key);
			}
			catch (MissingManifestResourceException) {
			}
			return (value != null ? value : key);
		}
	}
}
