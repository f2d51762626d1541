using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using QuaneniaSoftware.Products;
using QuaneniaSoftware.UIStudio.NavigationBar;
using Xunit;
using AssemblyInfo = QuaneniaSoftware.Products.UIStudio.NavigationBar.AssemblyInfo;

public class LicenseTests {

	// A license context holding a saved key, as the licenses compiled into an application do
	class SavedKeyContext : LicenseContext {
		readonly string key;
		public SavedKeyContext(string key) { this.key = key; }
		public override string GetSavedLicenseKey(Type type, System.Reflection.Assembly resourceAssembly) { return key; }
	}

	static License Validate(string savedKey) {
		LicenseContext previous = LicenseManager.CurrentContext;
		LicenseManager.CurrentContext = new SavedKeyContext(savedKey);
		try {
			using (new NavigationBar()) { }
			return LicenseManager.Validate(typeof(NavigationBar), typeof(NavigationBar).Assembly);
		}
		finally {
			LicenseManager.CurrentContext = previous;
		}
	}

	[Fact]
	public void NoKeyGivesAWorkingUnlicensedControl() {
		License license = Validate(null);
		Assert.NotNull(license);
		Assert.IsNotType<QuaneniaLicense>(license);

		// The about form shows the product logo and says that the control is unlicensed
		using (Form form = AssemblyInfo.Instance.CreateLicenseForm(license as QuaneniaLicense)) {
			Assert.NotNull(form.Controls.OfType<PictureBox>().Single().Image);
			Assert.Contains("Unlicensed", form.Controls["licenseText"].Text);
		}
	}

	[Theory]
	[InlineData("Someone\nABCDE-FGHIJ")]                       // wrong length
	[InlineData("Someone\nABCDE-FGHIJ-KLMNO-PQRST-UVWX")]      // wrong terminator
	[InlineData("Someone\n???????????????????????\u14ad")]     // characters outside the key alphabet
	public void MalformedKeyGivesNoQuaneniaLicense(string savedKey) {
		Assert.IsNotType<QuaneniaLicense>(Validate(savedKey));
	}
}
