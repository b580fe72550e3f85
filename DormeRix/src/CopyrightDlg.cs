/*
 * Shows a component's assembly name and version in a dialog and, outside runtime mode, offers a
 * button that opens SerialNumberDlg. The serial dialog's RequestSerialNumInfo is relayed through
 * this form's own event of the same delegate type, so the caller subscribes here to supply the
 * product code and licence range. A verified serial is kept in strSN, read back through GetSN, and
 * signalled by closing with DialogResult.Yes.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;
using System.Reflection;

namespace DormeRix
{
	public partial class CopyrightDlg : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.LinkLabel linkLabel1;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label lblName;
		private System.Windows.Forms.Label lblVersion;
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.Button button1;
		private System.Windows.Forms.Button btnSN;

		/// <summary>
		/// Type whose assembly supplies the shown name and version; it is also handed to
		/// SerialNumberDlg for its version check.
		/// </summary>
		private Type m_myComponent;
		private string          strSN;

		public	event SerialNumberDlg.RequestSNInfo RequestSerialNumInfo;		
			
		private System.ComponentModel.Container components = null;


		public CopyrightDlg(Type component, bool bRuntimeMode)
		{		
			InitializeComponent();

			m_myComponent = component;
			Assembly a = Assembly.GetAssembly(m_myComponent);
			// Either early return leaves the labels at their designer text, keeps btnSN visible
			// and skips setting the CenterParent start position.
			if(null == a)
				return;
			AssemblyName an = a.GetName();
			if(null == an)
				return;
			lblName.Text =	an.Name;
			lblVersion.Text =	an.Version.ToString();

			if(bRuntimeMode)
			{
				btnSN.Visible=	false;
			}
			this.StartPosition = FormStartPosition.CenterParent;
		}
		/// <summary>
		/// Null until a serial has been verified through btnSN_Click.
		/// </summary>
		public string GetSN
		{
			get {return strSN;}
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

		private void button1_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		private void linkLabel1_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			Process.Start("www.vendor-site.example");	
		}

		private void btnSN_Click(object sender, System.EventArgs e)
		{
			// Collect Serial Number if any
			SerialNumberDlg snDlg = new SerialNumberDlg(m_myComponent);
			snDlg.RequestSerialNumInfo += new DormeRix.SerialNumberDlg.RequestSNInfo(this.HandleSNRequest);

			// Only Yes counts; the serial dialog's Close button returns OK, which leaves strSN and
			// this form open.
			if(DialogResult.Yes == snDlg.ShowDialog())
			{	
				strSN =	snDlg.GetSN;
				// DialogResult.Yes is what tells the caller of ShowDialog that GetSN now holds a
				// verified serial.
				DialogResult = DialogResult.Yes;
				Close();
			}
		}

		/// <summary>
		/// Lets this form's subscribers fill the serial dialog's ref values; with no subscriber
		/// they stay as SerialNumberDlg initialised them.
		/// </summary>
		private void HandleSNRequest(ref string strProductCode, ref int nSNMin, ref int nSNMax)
		{
			if(null	!= RequestSerialNumInfo)
				RequestSerialNumInfo(ref strProductCode, ref nSNMin, ref nSNMax);
		}


	}
}
