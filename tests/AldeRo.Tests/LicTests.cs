/*
 * xUnit tests check that the static Lic calls report no licence once ShowDialog is off, and that
 * the licence dialog rejects a made-up key, keeps the no-licence status and stays open.
 */
using System.Windows.Forms;
using AldeRo;
using Xunit;

namespace AldeRo.Tests
{
	public class LicTests
	{
		[Fact]
		public void RefusingLibraryLeavesNoLicence()
		{
			Lic.ShowDialog = false;
			Assert.False(Lic.CanGetLicence());
			Assert.False(Lic.HasLicence());
			Assert.Equal("No Licence Found", Lic.GetInfoString());
			Assert.Equal("", Lic.GetLicenseKey());
		}

		[Fact]
		public void RegisterRefusesTypedKey()
		{
			using (editLic frm = new editLic())
			{
				frm.Show();
				// Controls are found by the Name values set in InitializeComponent.
				frm.Controls.Find("txtKey", true)[0].Text = "ABCD-1234-EFGH";
				((Button)frm.Controls.Find("btnRegister", true)[0]).PerformClick();
				Assert.Equal("The licence key is not valid.", frm.Controls.Find("lblResult", true)[0].Text);
				Assert.Equal("No Licence Found", frm.Controls.Find("lblStatus", true)[0].Text);
				Assert.True(frm.Visible);
			}
			Assert.False(Lic.CanGetLicence());
		}
	}
}
