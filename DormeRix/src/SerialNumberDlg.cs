/*
 * Checks a typed serial number against a product code and licence range supplied by a
 * RequestSerialNumInfo subscriber, and against the major and minor version of the component's
 * assembly. Verify raises the event, runs vsn on the text box, and on success closes with
 * DialogResult.Yes. The Close button returns OK, which callers treat as no serial.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Reflection;

namespace DormeRix
{
	public class SerialNumberDlg : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Button btnVerify;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Button btnClose;
		private System.Windows.Forms.TextBox edtSN;
		private Type m_myComponent;

		
		/// <summary>
		/// Subscribers overwrite the three ref values; btnVerify_Click starts them at an empty
		/// string and zeros.
		/// </summary>
		public	delegate void RequestSNInfo(ref string strProductCode, ref int nSNMin, ref int nSNMax);
		public	event RequestSNInfo RequestSerialNumInfo;		
			
		private System.ComponentModel.Container components = null;

		public SerialNumberDlg(Type component)
		{
			InitializeComponent();
			m_myComponent = component;
		}

		public string GetSN
		{
			get	{return edtSN.Text;}	
		}
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
                if (components != null)
                {
                    components.Dispose();
                }
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.edtSN = new System.Windows.Forms.TextBox();
			this.btnVerify = new System.Windows.Forms.Button();
			this.label3 = new System.Windows.Forms.Label();
			this.btnClose = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(24, 24);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(328, 40);
			this.label1.TabIndex = 0;
			this.label1.Text = "Please enter your Serial Number in the box below. Press the Verify button to check the Serial Number for errors.";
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
			this.label3.Text = "After you have verfied the Serial Number you must rebuild your solution or projec" +
				"t before the Serial Number will take effect.";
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
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                          this.btnClose,
                                                                          this.label3,
                                                                          this.btnVerify,
                                                                          this.edtSN,
                                                                          this.label1});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
			this.Name = "SerialNumberDlg";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Enter Serial Number";
			this.ResumeLayout(false);

		}
		#endregion
		/// <summary>
		/// Returns true only if every positional check passes: length 16, sn[4] and sn[7] equal
		/// product[0] and product[1], sn[8] gives the major version with 'A' as 1 (so 'C' means 3),
		/// sn[11] gives the minor with 'A' as 0, and characters 12 to 15 form a decimal licence
		/// number.
		/// </summary>
		private bool vsn(string sn, string product, int licno_min, int licno_max)
		{
			if(sn.Length !=	16)
				return (false);
			if(0x9b	!= (sn[0]+sn[1]))
				return (false);
			// BITFLAGS
			int bitdata = sn[3];
			// Every bit set in 70 must also be set in sn[3]; its other bits are ignored.
			bitdata &= 70;
			if(70 != bitdata)
				return(false);
			if(sn[4] !=	product[0])
				return (false);
			if(sn[7] !=	product[1])
				return (false);
			Assembly a = Assembly.GetAssembly(m_myComponent);
			if(null == a)
				return false;
			AssemblyName an = a.GetName();
			if(null == an)
				return false;
			int major =	an.Version.Major;
			int minor =	an.Version.Minor;
			if((sn[8]-'A'+1) !=	major)
				return (false);
			if((sn[11]-'A')	!= minor)
				return(false);
			string strLicNo = sn.Substring(12,4);
			// For example, "0042" gives 42, which passes when min is 0 and max is 100 but fails
			// when max is 42, because the range excludes its upper bound.
			int wLicNo = Convert.ToInt16(strLicNo, 10);
			if(wLicNo <	licno_min)
				return (false);
			if(wLicNo >= licno_max)
				return (false);
			return (true);
		}
		private void btnVerify_Click(object sender, System.EventArgs e)
		{
			// Without a subscriber there is no product code or range, so no check is run.
			if(null	!= RequestSerialNumInfo)
			{
				string strProductCode = "";
				int nSNMinLicNo	= 0;
				int nSNMaxLicNo = 0;
				RequestSerialNumInfo(ref strProductCode, ref nSNMinLicNo, ref nSNMaxLicNo);
				if(!vsn(edtSN.Text, strProductCode,	nSNMinLicNo, nSNMaxLicNo))
				{
					MessageBox.Show("Invalid Serial Number","GalviDor Software", MessageBoxButtons.OK);
				}
				else
				{
					MessageBox.Show("Serial Number Validated. Thank you for your purchase.","GalviDor Software", MessageBoxButtons.OK);
					DialogResult = DialogResult.Yes;
					Close();
				}
			}
			else
			{
				MessageBox.Show("Error Verifying Serial Number","GalviDor Software", MessageBoxButtons.OK);
			}
		}

	}
}
