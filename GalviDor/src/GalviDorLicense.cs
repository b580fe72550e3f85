using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using DormeRix;



namespace GalviDor { 
	/// <summary>
	/// Runs the license lookup and asks for a serial number when none is found. instance must be an
	/// IRControl.
	/// </summary>
	internal class GalviDorLicenseProivder : LicFileLicenseProvider { 

		private IRControl ctrl = null;
		private LicenseContext LicContext = null;
        

		public GalviDorLicenseProivder() {
		}

		/// <summary>
		/// Tries, in order: a key saved in the runtime context, the control's SerialNumber, a
		/// temporary license on the first check, then a .lic file next to the assembly, then the
		/// dialog. Returns null if none yields a license.
		/// </summary>
		public override License GetLicense( LicenseContext context, Type type, object instance, bool allowException) {
			
			License license = null;

			// The cast throws if instance is not an IRControl, and ctrl is used by every later
			// trace check.
			ctrl = (IRControl) instance;
			// IsKeyValid refuses every key while this is null, so it must be set before any key is
			// checked.
			LicContext = context;

			if (ctrl.myTraceSwitch.TraceVerbose)
				Trace.WriteLine(DateTime.Now.ToString() + " Enter GetLicense");

			// always check the context to see if there's a key saved
			// when using runtime.
			if ( context != null) { 
				if ( context.UsageMode == LicenseUsageMode.Runtime) { 
					string key = context.GetSavedLicenseKey( type, null);

					if (ctrl.myTraceSwitch.TraceVerbose)
						Trace.WriteLine(DateTime.Now.ToString() + "\tGetting runtime license key.");

					// if there WAS a key, check it against this license provider
					// and create the license if it works
					if ( key != null && IsKeyValid( key, type)) { 
						if (ctrl.myTraceSwitch.TraceVerbose)
							Trace.WriteLine(DateTime.Now.ToString() + "\tFound runtime license.");

						license = new GalviDorLicense( this, key);
					}
					// Runtime key was not already saved
					else if ( ctrl.SerialNumber.Length > 0) { 
						if (ctrl.myTraceSwitch.TraceVerbose)
							Trace.WriteLine(DateTime.Now.ToString() + "\tTry internal SerialNumber.");

						// IsKeyValid looks for the serial number between brackets, so the bare
						// serial number is wrapped first.
						string sb = string.Format("[{0}]", ctrl.SerialNumber);

						if ( IsKeyValid( sb, type)) { 
							if (ctrl.myTraceSwitch.TraceVerbose)
								Trace.WriteLine(DateTime.Now.ToString() + "\tHave S/N override license.");
							// The license key stored is the bare serial number, without the
							// brackets.
							license = new GalviDorLicense( this, ctrl.SerialNumber);
						}
					}
					else if ( ctrl.m_bFirstLicCheck == true) { 
						if (ctrl.myTraceSwitch.TraceVerbose)
							Trace.WriteLine(DateTime.Now.ToString() + "\tTemporary runtime license.");
						// An empty key gives a license only while m_bFirstLicCheck is set on the
						// control.
						license = new GalviDorLicense( this, "");
					}
					else { 
						if (ctrl.myTraceSwitch.TraceVerbose)
							Trace.WriteLine(DateTime.Now.ToString() + "\tNo runtime license.");
					}
				}

				// get design time license
				if ( license == null) { 
					if (ctrl.myTraceSwitch.TraceVerbose)
						Trace.WriteLine(DateTime.Now.ToString() + "\tLooking for license");
					// Try to look for a write time license. 
					string licenseFileName = null;

					// 1. Look for a license file in the directory from which the 
					//    current assembly was loaded.
					if ( context != null) { 
						ITypeResolutionService typeResSvc = (ITypeResolutionService)context.GetService(typeof(ITypeResolutionService));

						if ( typeResSvc != null) { 
							licenseFileName = typeResSvc.GetPathOfAssembly( type.Assembly.GetName());
						}
					}

					if ( licenseFileName == null) { 
						// Falls back to the module file path when no type resolution service gives
						// the assembly path.
						licenseFileName = type.Module.FullyQualifiedName;
					}

					string directory = Path.GetDirectoryName( licenseFileName);

					// For example, a type GalviDor.IRControl in C:\App gives
					// C:\App\GalviDor.IRControl.lic.
					string licFile = directory + @"\" + type.FullName + @".lic";

					if (ctrl.myTraceSwitch.TraceVerbose)
						Trace.WriteLine(DateTime.Now.ToString() + "\tLicense File="+licFile);

					// Repeats until a valid key is found in the file or the dialog returns
					// something other than Yes. A key accepted in the dialog is written to the
					// file and read back on the next pass.
					for(;;) { 
						if ( File.Exists( licFile)) { 
							FileStream fs = new FileStream( licFile, FileMode.Open, 

														   FileAccess.Read, FileShare.Read);

							StreamReader sr = new StreamReader( fs);

							// Only the first line is read. The key written below puts the
							// bracketed serial number on that line.
							string key = sr.ReadLine();

							sr.Close();
							fs.Close();

							if ( IsKeyValid( key, type)) { 
									license = new GalviDorLicense( this, key);
							}
						}

						// If we got a license, save the key in our host the break out of
						// the look
						if ( null != license) { 
							// Saving the key lets later runtime checks find it through
							// GetSavedLicenseKey.
							context.SetSavedLicenseKey( type, license.LicenseKey);

							if (ctrl.myTraceSwitch.TraceVerbose)
								Trace.WriteLine(DateTime.Now.ToString() + "\tSaveLicenseKey.");

							break;
						}

						// Popup our copyright screen, it will have option to type in license key
						CopyrightDlg dlg = new CopyrightDlg( ctrl.GetType(), context.UsageMode == LicenseUsageMode.Runtime);

						dlg.RequestSerialNumInfo += new SerialNumberDlg.RequestSNInfo( ctrl.HandleSNRequest);

						// Only DialogResult.Yes, set after a successful Verify, continues. Close
						// returns OK and ends the loop.
						if ( DialogResult.Yes != dlg.ShowDialog()) { 
							break;
						}

						// key came from user, so save to file
						String newKey = dlg.GetSN;
						// FileMode.Create overwrites any existing license file.
						FileStream newFs = new FileStream( licFile, FileMode.Create, FileAccess.Write, FileShare.Read);

						StreamWriter sw = new StreamWriter( newFs);

						// The serial number goes in brackets on the first line, matching what
						// IsKeyValid expects.
						string sb = "{0} [{1}] is a licensed component.\r\n\r\nDo not delete, alter or move this file. Doing so will cause the license to not work.";

						string val = string.Format( sb, type.FullName, newKey);

						sw.Write( val);
						sw.Close();
						newFs.Close();
					}
				}
			}


			if (ctrl.myTraceSwitch.TraceVerbose)
				Trace.WriteLine(DateTime.Now.ToString() + " Exit GetLicense");

			return license;
		}


        
		// Checks that the serial number in the key was generated for this component.
		protected override bool IsKeyValid( string key, Type type) {
			
			if (ctrl.myTraceSwitch.TraceVerbose)
				Trace.WriteLine(DateTime.Now.ToString() + " Enter IsKeyValid");
			// The context is set in GetLicense; a call without one always fails.
			if ( LicContext == null)	// shouldn't happen
				return false;

			// we expect the serial number to be enclosed in [ and ]
			int button1 = key.IndexOf('[');
			int button3 = key.IndexOf(']');
			String edtSN = "";

			// The brackets must be exactly 17 apart, enclosing exactly 16 characters. A missing
			// '[' gives -1 and changes the distance.
			if (button3 - button1 == 17) {
				edtSN = key.Substring(button1+1,16);

				if (ctrl.myTraceSwitch.TraceVerbose)
					Trace.WriteLine(DateTime.Now.ToString() + "\tSerial Number found.");


				// Make sure the SN is what we expect for this licensed component
				if (( edtSN[0] + edtSN[1]) == 155) {
					byte val2 = (byte) ((byte) edtSN[3] & (byte) 70);
					if ( val2 != 70) {
						if (ctrl.myTraceSwitch.TraceVerbose)
							Trace.WriteLine(DateTime.Now.ToString() + "\tInvalid SN 1");
						return false;
					}

					if ( edtSN[4] != (char) 56 || edtSN[7] != (char) 55) {
						if (ctrl.myTraceSwitch.TraceVerbose)
							Trace.WriteLine(DateTime.Now.ToString() + "\tInvalid SN 2");
						return false;
					}

					Assembly myAssembly = Assembly.GetAssembly(type);

					if ( myAssembly == null) {
						if (ctrl.myTraceSwitch.TraceVerbose)
							Trace.WriteLine(DateTime.Now.ToString() + "\tInvalid Assembly");
						return false;
					}

					AssemblyName assmeblyName = myAssembly.GetName();

					if ( assmeblyName == null) {
						if (ctrl.myTraceSwitch.TraceVerbose)
							Trace.WriteLine(DateTime.Now.ToString() + "\tInvalid Assembly Name");
						return false;
					}

					int assyMajor = assmeblyName.Version.Major;
					int assyMinor = assmeblyName.Version.Minor;

					// Characters 8 and 11 must encode the assembly's major and minor version, so a
					// key only fits one major.minor.
					if (( edtSN[8] - 'A' + 1) != assyMajor || (edtSN[11]-'A') != assyMinor) {
						if (ctrl.myTraceSwitch.TraceVerbose)
							Trace.WriteLine(DateTime.Now.ToString() + "\tInvalid SN 3");
						return false;
					}

					String licno_n = edtSN.Substring(12,4);
					// Convert.ToInt16 throws on non-digit text or values above 32767, rather than
					// returning false.
					int licno = Convert.ToInt16( licno_n, 10);

					// The range is half-open: 3500 is accepted, 5500 is not.
					if ( licno < 3500 || licno >= 5500) { 
						if (ctrl.myTraceSwitch.TraceVerbose)
							Trace.WriteLine(DateTime.Now.ToString() + "\tInvalid SN 4");
						return false;
					}


					if (ctrl.myTraceSwitch.TraceVerbose)
						Trace.WriteLine(DateTime.Now.ToString() + "\tSerial Number Valid!");
					return true;
				}
			}
			return false;
		}


		/// <summary>
		/// The license only carries its key; Dispose frees nothing.
		/// </summary>
		internal class GalviDorLicense : License {  
			private GalviDorLicenseProivder owner;
			private String key;

			public GalviDorLicense( GalviDorLicenseProivder owner, String key) { 
				this.owner = owner;
				this.key = key;
			}

			public override String LicenseKey { 
				get { 
					return key;
				}
			}
            
			public override void Dispose() { 
			}
		}
	}
}
