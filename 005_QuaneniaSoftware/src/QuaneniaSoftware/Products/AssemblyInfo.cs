namespace QuaneniaSoftware.Products {
	using System;
	using System.Drawing;
	using System.Globalization;
	using System.Windows.Forms;

	using QuaneniaSoftware.Properties;

	/// <summary>
	/// The base of the classes that describe a licensed assembly.
	/// </summary>
	public abstract class AssemblyInfo {

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		protected AssemblyInfo() {
		}

		/// <summary>
		/// An array of valid components in this assembly.
		/// </summary>
		public abstract Type[] Components { get; }

		/// <summary>
		/// Gets the logo to display in the license form.
		/// </summary>
		public abstract Image LicenseFormProductLogo { get; }

		/// <summary>
		/// The type of license provided with this component.
		/// </summary>
		public abstract AssemblyLicenseType LicenseType { get; }

		/// <summary>
		/// Returns the product code as a string.
		/// </summary>
		public abstract string ProductCode { get; }

		/// <summary>
		/// An array of file names for each assembly that is required for redistribution along with this component.
		/// </summary>
		public abstract string[] RedistributableFiles { get; }

		/// <summary>
		/// Shows the license form: the product logo, the product and whether it is licensed.
		/// </summary>
		/// <param name="license">The <see cref="QuaneniaLicense"/> of the component, or <c>null</c> when it is unlicensed.</param>
		public void ShowLicenseForm(QuaneniaLicense license) {
			using (Form form = this.CreateLicenseForm(license))
				form.ShowDialog();
		}

		/// <summary>
		/// Creates the license form.
		/// </summary>
		/// <param name="license">The <see cref="QuaneniaLicense"/> of the component, or <c>null</c> when it is unlicensed.</param>
		/// <returns>A new license <see cref="Form"/>.</returns>
		internal Form CreateLicenseForm(QuaneniaLicense license) {
			string product = this.GetType().Assembly.GetName().Name;
			Form form = new Form();
			form.Text = String.Format(CultureInfo.CurrentCulture, LicenseFormText.Title, product);
			form.FormBorderStyle = FormBorderStyle.FixedDialog;
			form.StartPosition = FormStartPosition.CenterScreen;
			form.MinimizeBox = false;
			form.MaximizeBox = false;
			form.ShowInTaskbar = false;
			form.ClientSize = new Size(360, 200);

			PictureBox logo = new PictureBox();
			logo.Image = this.LicenseFormProductLogo;
			logo.SizeMode = PictureBoxSizeMode.CenterImage;
			logo.Dock = DockStyle.Top;
			logo.Height = Math.Max(logo.Image.Height, 16);

			Label text = new Label();
			text.Name = "licenseText";
			text.Dock = DockStyle.Fill;
			text.TextAlign = ContentAlignment.MiddleCenter;
			text.Text = String.Format(CultureInfo.CurrentCulture, LicenseFormText.Version, product, this.GetType().Assembly.GetName().Version) + "\r\n\r\n"
				+ (license != null ? String.Format(CultureInfo.CurrentCulture, LicenseFormText.Licensed, license.Licensee, license.LicenseKey) : LicenseFormText.Unlicensed);

			Button ok = new Button();
			ok.Text = LicenseFormText.Ok;
			ok.DialogResult = DialogResult.OK;
			ok.Dock = DockStyle.Bottom;
			form.AcceptButton = ok;
			form.CancelButton = ok;

			form.Controls.Add(text);
			form.Controls.Add(ok);
			form.Controls.Add(logo);
			return form;
		}
	}
}
