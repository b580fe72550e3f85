using System;
using System.Drawing;
using System.Reflection;
using System.ComponentModel;
using System.Windows.Forms;

namespace GalviDor { 
	/// <summary>
	/// Summary description for SerialNumberDlg.
	/// </summary>
	internal class SerialNumberDlg : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Button btnVerify;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Button btnClose;
		private System.Windows.Forms.TextBox edtSN;
		private Type m_myComponent;

		/// <summary>
		/// This delegate is used to request the ComponentName, the product code, and the license number
		/// of the component. It is used for passing the Serial Number information to the component. Correct
		/// user is required by the component. 
		/// </summary>
		public delegate void RequestSNInfo( ref string strProductCode, ref int nSNMin, ref int nSNMax);
		/// <summary>
		/// An event that is fired when verification of serial number needs to be done. The caller of this class
		/// is required to hook up this event handler.
		/// </summary>
		public event RequestSNInfo RequestSerialNumInfo = null;

		///<summary>
		///Required designer variable.
		///</summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Constructs the Serial Number dialog box.
		/// </summary>
		/// <param name="component">
		/// This class takes in the parameter the class type of the licensed component.
		/// This class uses the type information to determine the assembly's version number.
		/// </param>
		public SerialNumberDlg( Type component)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			m_myComponent = component;
		}

		/// <summary>
		/// Returns the text as typed, even if Verify was never pressed or failed.
		/// </summary>
		public string GetSN {
			get { 
				return edtSN.Text;
			}
		}


		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing)
		{
			if ( disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose( disposing);
		}
	

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label( );
			this.edtSN = new System.Windows.Forms.TextBox( );
			this.btnVerify = new System.Windows.Forms.Button( );
			this.label3 = new System.Windows.Forms.Label( );
			this.btnClose = new System.Windows.Forms.Button( );
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(24, 24);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(328, 40);
			this.label1.TabIndex = 0;
			this.label1.Text = "Please enter your Serial Number in the box below. Press the Verify button to check " +
				"the Serial Number for errors.";
			// 
			// edtSN
			// 
			this.edtSN.Location = new System.Drawing.Point(24, 80);
			this.edtSN.MaxLength = 16;
			this.edtSN.Name = "edtSN";
			this.edtSN.Size = new System.Drawing.Size(192, 20);
			this.edtSN.TabIndex = 1;
			this.edtSN.Text = "";
			// 
			// btnVerify
			// 
			this.btnVerify.Location = new System.Drawing.Point(264, 80);
			this.btnVerify.Name = "btnVerify";
			this.btnVerify.TabIndex = 3;
			this.btnVerify.Text = "Verify";
			this.btnVerify.Click += new System.EventHandler(this.btnVerify_Click);
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(24, 136);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(328, 40);
			this.label3.TabIndex = 4;
			this.label3.Text = "After you have verfied the Serial Number you must rebuild your solution or project" +
				" before the Serial Number will take effect.";
			// 
			// btnClose
			// 
			this.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnClose.Location = new System.Drawing.Point(155, 200);
			this.btnClose.Name = "btnClose";
			this.btnClose.TabIndex = 5;
			this.btnClose.Text = "Close";
			// 
			// SerialNumberDlg
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(384, 238);
			this.Controls.Add( this.btnClose);
			this.Controls.Add( this.label3);
			this.Controls.Add( this.btnVerify);
			this.Controls.Add( this.edtSN);
			this.Controls.Add( this.label1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Name = "SerialNumberDlg";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Enter Serial Number";
			this.ResumeLayout(false);
		}
		#endregion



		/// <summary>
		/// Checks a bare 16-character serial number. product must have at least 2 characters, and
		/// the license range is half-open.
		/// </summary>
		private bool vsn(String sn, String product, int licno_min, int licno_max) { 
			if (sn.Length != 16) {
				return false;
			}

			if ((sn[0] + sn[1]) != 155) {
				return false;
			}

			// The AND keeps only the bits of 70, so the check passes when all of them are set in
			// character 3.
			byte val2 = (byte) ((byte) sn[3] & (byte) 70);
			if (val2 != 70) {
				return false;
			}

			if ((sn[4] != product[0]) || (sn[7] != product[1])) {
				return false;
			}

			Assembly myAssembly = Assembly.GetAssembly( m_myComponent);

			if ( myAssembly == null) {
				return false;
			}

			AssemblyName assmeblyName = myAssembly.GetName();

			if ( assmeblyName == null) {
				return false;
			}

			int assyMajor = assmeblyName.Version.Major;
			int assyMinor = assmeblyName.Version.Minor;

			// Same version rule as the license provider: characters 8 and 11 must match the
			// assembly's major and minor version.
			if (((sn[8] - 'A') + 1) != assyMajor || (sn[11]-'A') != assyMinor) {
				return false;
			}

			String licno_n = sn.Substring(12,4);
			// Convert.ToInt16 throws on non-digit text, and that exception comes out of the click
			// handler.
			int licno = Convert.ToInt16( licno_n, 10);

			if ( licno < licno_min || licno >= licno_max) { 
				return false;
			}

			return true;
		}

		/// <summary>
		/// The product code and license range come from the RequestSerialNumInfo handler. Without a
		/// handler, no serial number can be verified.
		/// </summary>
		private void btnVerify_Click(object sender, System.EventArgs e) {

			if ( RequestSerialNumInfo != null) { 
				String product = "";
				int licno_min = 0;
				int licno_max = 0;

				RequestSerialNumInfo( ref product, ref licno_min, ref licno_max); 

				if ( vsn( edtSN.Text, product, licno_min, licno_max)) { 
					MessageBox.Show( "Serial Number Validated. Thank you for your purchase.", "GalviDor Software");
					// Yes tells the license provider to save the key; the Close button only
					// returns OK.
					this.DialogResult = DialogResult.Yes;
					this.Close();
				}
				else { 
					MessageBox.Show( "Invalid Serial Number", "GalviDor Software");
				}
			}
			else { 
				MessageBox.Show( "Error Verifying Serial Number", "GalviDor Software");
			}
		}


	}
}
