/*
 * Dialog form that shows an installation ID and the licence state from the static Lic calls, and
 * registers a typed licence key. Load and Register both fill the ID field from GetLicenseKey and
 * then refresh the status label from GetInfoString. A failure to load the licence library is shown
 * in the red result label instead of being thrown.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace AldeRo
{
	/// <summary>
	/// The licence dialog: shows the installation ID and the licence state, takes a licence key and
	/// registers it. It never creates a Lic, whose constructor would reset the product id and version.
	/// </summary>
	public class editLic : Form
	{
		private TextBox txtInstId;
		private TextBox txtKey;
		private Label lblStatus;
		private Label lblResult;
		private Button btnRegister;
		private Button btnClose;

		public editLic()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{
			Label lblInstId = new Label();
			Label lblKey = new Label();
			txtInstId = new TextBox();
			txtKey = new TextBox();
			lblStatus = new Label();
			lblResult = new Label();
			btnRegister = new Button();
			btnClose = new Button();
			SuspendLayout();
			lblInstId.Text = "Installation ID";
			lblInstId.SetBounds(12, 15, 100, 20);
			txtInstId.Name = "txtInstId";
			txtInstId.ReadOnly = true;
			txtInstId.SetBounds(118, 12, 260, 20);
			lblKey.Text = "Licence key";
			lblKey.SetBounds(12, 45, 100, 20);
			txtKey.Name = "txtKey";
			txtKey.SetBounds(118, 42, 260, 20);
			lblStatus.Name = "lblStatus";
			lblStatus.SetBounds(12, 75, 366, 20);
			lblResult.Name = "lblResult";
			lblResult.ForeColor = Color.DarkRed;
			lblResult.SetBounds(12, 100, 366, 20);
			btnRegister.Name = "btnRegister";
			btnRegister.Text = "Register";
			btnRegister.SetBounds(222, 130, 75, 25);
			btnRegister.Click += new EventHandler(btnRegister_Click);
			btnClose.Name = "btnClose";
			btnClose.Text = "Close";
			btnClose.SetBounds(303, 130, 75, 25);
			btnClose.Click += new EventHandler(btnClose_Click);
			AcceptButton = btnRegister;
			CancelButton = btnClose;
			ClientSize = new Size(390, 167);
			Controls.AddRange(new Control[] { lblInstId, txtInstId, lblKey, txtKey, lblStatus, lblResult, btnRegister, btnClose });
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			StartPosition = FormStartPosition.CenterScreen;
			Text = "Register";
			Load += new EventHandler(editLic_Load);
			ResumeLayout(false);
		}

		/// <summary>
		/// Only a missing native library or entry point is caught by the handlers below; any other
		/// exception escapes the event handler.
		/// </summary>
		private static bool IsLibraryError(Exception ex)
		{
			return ex is DllNotFoundException || ex is EntryPointNotFoundException;
		}

		private void editLic_Load(object sender, EventArgs e)
		{
			try
			{
				txtInstId.Text = Lic.GetLicenseKey();
			}
			catch (Exception ex) when (IsLibraryError(ex))
			{
				lblResult.Text = "The licence library can't be loaded: " + ex.Message;
			}
			// This sits outside the try, so the status is refreshed even after a library error.
			lblStatus.Text = Lic.GetInfoString();
		}

		private void btnRegister_Click(object sender, EventArgs e)
		{
			string sKey = txtKey.Text.Trim();
			bool bRegistered = false;
			try
			{
				// GetLicenseKey opens the licence library (slInit) before the key is validated and stored.
				txtInstId.Text = Lic.GetLicenseKey();
				// The && chain short-circuits: an empty key skips validation, and a key is stored
				// only when slValidateLicence returns nonzero.
				if ( sKey != "" && Lic.slValidateLicence(sKey) != 0 && Lic.slPutLicence(sKey) != 0 )
				{
					bRegistered = Lic.CanGetLicence();
				}
				lblResult.Text = bRegistered ? "The licence is registered." : "The licence key is not valid.";
			}
			catch (Exception ex) when (IsLibraryError(ex))
			{
				lblResult.Text = "The licence library can't be loaded: " + ex.Message;
			}
			lblStatus.Text = Lic.GetInfoString();
			// Only a confirmed registration sets OK; otherwise the dialog stays open for another
			// try.
			if ( bRegistered == true )
			{
				DialogResult = DialogResult.OK;
			}
		}

		private void btnClose_Click(object sender, EventArgs e)
		{
			Close();
		}
	}
}
