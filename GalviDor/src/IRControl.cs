/*
 * Wraps IrDA sockets in a Windows Forms component that finds nearby infrared devices and moves
 * files to and from them over OBEX. Initialize starts up to two background threads.
 * ClientConnections polls the device list about every 1.5 s and raises DeviceDetected and
 * DeviceDisconnected. ServerThread registers an OBEX service, accepts incoming sessions and
 * answers PUT and GET requests. Outgoing work goes ConnectDevice, then PushFile, GetFile or
 * SendCustomHeader, then DisconnectDevice; PushFile and GetFile open and close a session
 * themselves when none exists. Both directions parse peer data through ParseObexHdrs, which writes
 * body bytes to a FileStream and raises the transfer events, while the device list, the connection
 * table and the socket mutex are shared between the caller's thread and the discovery thread.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.Net.Sockets;
using System.IO;
using System.Windows.Forms;
using System.Threading;
using System.Reflection;

namespace GalviDor
{
	/// <summary>
	/// The IRControl Class is a wrapper for easily accessing IrDA devices on a PDA.
	/// It exposes 7 events which notify the user-interface of device being present
	/// or not, incoming files from the IrDA device or the state of transferring a
	/// file.
	/// </summary>
	[LicenseProvider(typeof(GalviDorLicenseProivder))]
	public class IRControl : System.ComponentModel.Component
	{
		//
		// Component event delegates
		//
		private IRDeviceDetected			m_evDeviceDetected;
		/// <summary>
		/// Backing delegates for the public events; each is invoked only after a null check, on
		/// whichever thread notices the condition: the discovery thread, the server thread or the
		/// thread calling PushFile, GetFile or a connect method.
		/// </summary>
		private IRDeviceDetected			m_evDeviceDisconnected;
		private IRReceiveFile				m_evIncomingFile;
		private IRFileTransferred			m_evFileTransferred;
		private IRError						m_evCommError;
		private IRTransferringData			m_evFileTransferring;
		private IRUserDefHdrData			m_evUserDefinedHdrRecvd;

		/// <summary>
		/// Event notification when a device is detected
		/// </summary>
		[Description("Event fired when a device is detected")]
		public event IRDeviceDetected DeviceDetected				{add {m_evDeviceDetected+=value;} remove {m_evDeviceDetected-=value;}}
		/// <summary>
		/// Event notification when a device has disconnected
		/// </summary>
		[Description("Event fired when a device disconnects")]
		public event IRDeviceDetected DeviceDisconnected			{add {m_evDeviceDisconnected+=value;} remove {m_evDeviceDisconnected-=value;}}
		/// <summary>
		/// Event notification when the client device has beamed a file to the PC
		/// </summary>
		[Description("Event fired when a device beams a file to the desktop")]
		public event IRReceiveFile IncomingFile						{add {m_evIncomingFile+=value;} remove {m_evIncomingFile-=value;}}
		/// <summary>
		/// Event notification when a file has transferred successfully
		/// </summary>
		[Description("Event fired after a file has been transferred")]
		public event IRFileTransferred FileTransferred				{add {m_evFileTransferred+=value;} remove {m_evFileTransferred-=value;}}
		/// <summary>
		/// Event notification when a communication error has been detected
		/// </summary>
		[Description("Event fired when a communication error is detected")]
		public event IRError CommError								{add {m_evCommError+=value;} remove {m_evCommError-=value;}}
		/// <summary>
		/// Event notification when bytes are being transferred
		/// </summary>
		[Description("Event fired periodically during a file transfer")]
		public event IRTransferringData FileTransferring			{add {m_evFileTransferring+=value;} remove {m_evFileTransferring-=value;}}
		/// <summary>
		/// Event notification when a header is received from the IrDA client
		/// </summary>
		[Description("Event fired when the server receives a user defined header")]
		public event IRUserDefHdrData UserDefinedHdrRecvd			{add {m_evUserDefinedHdrRecvd+=value;} remove {m_evUserDefinedHdrRecvd-=value;}}
		/// <summary>
		/// True only while the constructor runs its first checkLicense call.
		/// </summary>
		internal			bool				m_bFirstLicCheck;
		private			System.ComponentModel.Container	components = null;
		/// <summary>
		/// Gates all diagnostic output; the constructor forces it to Verbose while it runs and then
		/// switches it Off, so nothing more is traced until IRTraceLevel is set.
		/// </summary>
		internal		TraceSwitch		myTraceSwitch = new TraceSwitch("IRTraceSwitch", "TraceSwitch used by the IRControl");
		//
		// IrDA socket option level and options
		//
		private const	SocketOptionLevel	IRLMP_LEVEL = (SocketOptionLevel) 255;
		/// <summary>
		/// Option names used with IRLMP_LEVEL: ENUMDEVICES fills the discovery buffer in
		/// ClientConnections, IAS_QUERY looks up the peer's OBEX service in Connect, and IAS_SET
		/// registers the local OBEX service in ServerThread.
		/// </summary>
		private const	SocketOptionName	IRLMP_ENUMDEVICES = (SocketOptionName) 16;
		private const	SocketOptionName	IRLMP_IAS_SET = (SocketOptionName) 17;
		private const	SocketOptionName	IRLMP_IAS_QUERY = (SocketOptionName) 18;
		// Thread handling connections
		private			Thread			m_thdIrDAClientThread = null;
		/// <summary>
		/// Null while the receive service is not running; ServerThread clears it itself when it
		/// exits, which lets EnableReceiveFile start a new one.
		/// </summary>
		private			Thread			m_thdIrDAServerThread = null;
		/// <summary>
		/// Guards m_arDevices between the discovery thread and callers, and is created only when
		/// discovery starts. After a successful ConnectDevice it stays held by the calling thread
		/// until DisconnectDevice releases it, so discovery pauses for the whole session. Mutex
		/// ownership is recursive, so FindDeviceInList can wait on it again from a thread that
		/// already owns it.
		/// </summary>
		private			Mutex			m_SocketMutex = null;
		/// <summary>
		/// Folder for received files and for GetFile downloads; ReceiveFilePath keeps it ending in
		/// a backslash so file names can be appended directly.
		/// </summary>
		private			String			m_strSendPath = @"C:\";
		/// <summary>
		/// Devices currently in range, as IrDADeviceInfo records, kept up to date by the discovery
		/// thread and searched by FindDeviceInList.
		/// </summary>
		private			ArrayList		m_arDevices;				// Contains the devices connections
		/// <summary>
		/// Holds the SendOnly and RecvOnly bits; ConnectDevice, PushFile and the hint-byte getters
		/// refuse to work when it equals RecvOnly exactly.
		/// </summary>
		private			eIrdaFlags		m_eInitMode;				// Mode used during Initialize()
		/// <summary>
		/// Per-transfer state written by ParseObexHdrs: the size from a Length header, the running
		/// count of body bytes for progress events, and whether an End-of-Body header has arrived.
		/// ServerThread and GetFile both reset these before each transfer.
		/// </summary>
		private			int				m_nRcvFileLen = 0;
		private			int				m_nBytesReceived = 0;
		private			bool			m_bFinalHdr = false;
		//
		// File send-receive is recorded using this, 0 is File PUT, 1 is File GET
		//
		private			int				m_nFileDirection = 0;
		//
		// Used to prevent multiple threads accessing this column without synch.
		//
		private			bool			m_bClientBlocked = false;
		//
		// Used for licensing
		//
		private			License			m_License = null;
		private			String			m_strSN = "";
		//
		// Used to track license checking
		//
		private			System.DateTime	m_dtElapsed = System.DateTime.Now.AddMinutes(-2);
		/// <summary>
		/// m_bInLicenseCheck keeps checkLicense from overlapping itself; m_nDisableCounter counts
		/// license attempts, and at 10 ServerThread stops accepting and PushFile throws.
		/// </summary>
		private			bool			m_bInLicenseCheck = false;
		private			int				m_nDisableCounter = 0;
		//
		// Used to track active connections
		//
		private			Hashtable		m_htActiveConnections = new Hashtable();
		#region Enums
		/// <summary>
		/// Enumeration used during the initialization of the IRControl class, when calling
		/// the Initialize method
		/// </summary>
		public enum eIrdaFlags: int 
		{ 
			//
			// For desktop applications use both flags, for PDAs used only the ReceiveOnly flag
			// to avoid excessive CPU/battery usage as the SEND mode periodically polls for IrDA
			// devices, this can be used to perform device discovery operations
			//
			/// <summary>
			/// Flag to enable Discovery of devices for SENDING files
			/// </summary>
			SendOnly = 1, 
			/// <summary>
			/// Flag to enable Service used to RECEIVE files
			/// </summary>
			RecvOnly = 2, 
			/// <summary>
			/// Enable flags for both
			/// </summary>
			Both = 3 
		}
		#endregion

		#region Constructor
		/// <summary>
		/// C'str
		/// </summary>
		public IRControl()
		{
			// Verbose is forced only for the constructor so the version line below is always
			// traced; the switch is turned Off again at the end.
			Trace.WriteLine(System.DateTime.Now.ToString() + " Enter IRControl c'str!");
			InitializeComponent();
			myTraceSwitch.Level = TraceLevel.Verbose;

			// Check the license flag
			m_bFirstLicCheck = true;
			// The first license attempt happens here; it counts toward m_nDisableCounter like
			// every later one.
			checkLicense();
			m_bFirstLicCheck = false;
			// A license whose key is empty is discarded, leaving m_License null so the discovery
			// and server loops keep retrying checkLicense every two minutes.
			if(m_License != null && m_License.LicenseKey == "")
			{
				m_License.Dispose();
				m_License = null;
			}

			m_arDevices = new ArrayList();
			System.Reflection.Assembly assem = System.Reflection.Assembly.GetAssembly(this.GetType());
			if(assem != null)
			{
				System.Reflection.AssemblyName name = assem.GetName();
				if(name != null)
				{
					String strVer = String.Format("{0}.{1}.{2}",
						name.Version.Major, name.Version.Minor, name.Version.Revision);
					Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
						+ "\tIRControl Version=" + strVer);
				}
			}
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Leaving IRControl c'str");
			myTraceSwitch.Level = TraceLevel.Off;
		}

		#endregion

		#region Methods
		/// <summary>
		/// Cleanup the component, required to shut down all threads
		/// </summary>
		/// <param name="disposing">True if the component is shutting down</param>
		protected override void Dispose( bool disposing )
		{
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Enter Dispose");
			// Managed resources are released only when disposing; the thread shutdown below runs
			// in both cases.
			if( disposing )
			{
				if(m_License != null)
				{
					m_License.Dispose();
					m_License = null;
				}
				if (components != null) 
				{
					components.Dispose();
				}
			}

			// The server thread is aborted and given 500 ms to unwind through its finally blocks,
			// which close its sockets and open file.
			if(m_thdIrDAServerThread != null && m_thdIrDAServerThread.ThreadState != System.Threading.ThreadState.Aborted)
			{
				// Signal thread to die and wait
				m_thdIrDAServerThread.Abort();
				Thread.Sleep(500);
				m_thdIrDAServerThread = null;
			}

			if(m_thdIrDAClientThread != null)
			{
				// The discovery thread is stopped only if the mutex can be taken within 1.5 s;
				// otherwise the thread, the device list and the mutex are left as they are.
				if(m_SocketMutex.WaitOne(1500, true) && (!m_bClientBlocked))
				{
					m_SocketMutex.ReleaseMutex();
					// Signal thread to die and wait
					m_thdIrDAClientThread.Abort();
					Thread.Sleep(200);
					m_thdIrDAClientThread = null;
					m_arDevices.Clear();
					m_SocketMutex.Close();
					m_SocketMutex = null;
				}
			}
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Exiting Dispose");

			base.Dispose( disposing );
		}
		/// <summary>
		/// Enable debugging out put through the Trace mechanism
		/// </summary>
		[Description("Set the tracing level for logging information")]
		public TraceLevel IRTraceLevel
		{
			get
			{
				return myTraceSwitch.Level;
			}
			set
			{
				myTraceSwitch.Level = value;
			}
		}
		/// <summary>
		/// Licensing information to properly use IRControl
		/// </summary>
		[Description("Enter SerialNumber to license IRControl")]
		public String SerialNumber
		{
			get
			{
				return m_strSN;
			}
			set
			{
				m_strSN = value;
			}
		}
		/// <summary>
		/// Periodically runs to detect devices coming and going from the network
		/// </summary>
		private void ClientConnections()
		{
			// Discovery loop for the background thread. Each pass, under m_SocketMutex, asks the
			// IrDA stack which devices are in range, adds new ones to m_arDevices with a
			// DeviceDetected event, removes those no longer reported with a DeviceDisconnected
			// event, then sleeps 1.5 s. Socket and other errors are reported through CommError and
			// the loop carries on; only a thread abort or a failure outside a pass ends it.
			int			nBufSz;
			byte[]		Response;
			byte[]		tmps = new byte[4];
			int			nDevices = 0;
			ArrayList	arTmpDevices = new ArrayList();
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Start ClientConnections");

			System.Net.Sockets.Socket LocalIRSocket = null;

			try 
			{
				// Room for a 4-byte device count followed by up to ten fixed-size IrDADeviceInfo
				// records.
				nBufSz = 4 + (10 * IrDADeviceInfo.Size);
				Response = new byte[nBufSz];

				// One socket serves the whole loop and is used only for the enumeration option;
				// the outer finally closes it.
				LocalIRSocket = new Socket(AddressFamily.Irda, SocketType.Stream, 0);
				Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
					+ "\tClientConnections LocalIRSocket=" + LocalIRSocket.ToString());

				while(true)
				{
					try
					{
						m_SocketMutex.WaitOne();
						// The flag is true only between taking and releasing the mutex; the
						// finally below clears it before the release.
						m_bClientBlocked = true;

						// Check license is in the Timer loop
						if(m_License == null)
							checkLicense();
						
						// The buffer is zeroed each pass so nothing from the previous enumeration
						// lingers in it.
						Array.Clear(Response, 0, nBufSz);
						LocalIRSocket.GetSocketOption(IRLMP_LEVEL, IRLMP_ENUMDEVICES, Response);

						// The first four bytes are the device count, read with BitConverter in the
						// machine's byte order.
						for(int j = 0; j < 4; j++)
							tmps[j] = Response[j];

						nDevices = BitConverter.ToInt32(tmps, 0);

						arTmpDevices.Clear();
						// Record i starts at 4 + i * IrDADeviceInfo.Size; the third device (i =
						// 2), for example, is built from offset 4 + 2 * Size.
						for(int i = 0; i < nDevices; i++)
						{
							IrDADeviceInfo tmpDevInfo = new IrDADeviceInfo();
							tmpDevInfo.build(Response, (i * IrDADeviceInfo.Size) + 4);
							arTmpDevices.Add(tmpDevInfo);
							// Only devices missing from m_arDevices raise DeviceDetected, so a
							// device that stays in range is reported once; FindDeviceInList
							// re-enters the mutex this thread already owns.
							if(-1 == FindDeviceInList(tmpDevInfo.GetDeviceID()))
							{
								// Device detected
								Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
									+ "\tClientConnections device detected:"
									+ tmpDevInfo.mdeviceName);
								
								m_arDevices.Add(tmpDevInfo);
								if(m_evDeviceDetected != null)
								{
									DeviceInfoArgs args = new DeviceInfoArgs(tmpDevInfo.GetDeviceID(), tmpDevInfo.mdeviceName);
									// Handlers run on this background thread while the mutex is
									// held, so a Windows Forms handler must marshal to the UI
									// thread before touching controls.
									m_evDeviceDetected(this, args);
								}
							}
						}
						// Check for disconnects
						for(int i = 0; i < m_arDevices.Count; i++)
						{
							IrDADeviceInfo tmpDevInfo = (IrDADeviceInfo) m_arDevices[i];
							bool bFnd = false;

							foreach(IrDADeviceInfo tmpDevList in arTmpDevices)
							{
								if(tmpDevInfo.GetDeviceID() == tmpDevList.GetDeviceID())
								{
									bFnd = true;
									arTmpDevices.Remove(tmpDevList);
									break;
								}
							}
							if(!bFnd)
							{
								// Device left
								Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
									+ "\tClientConnections device disconnected:"
									+ tmpDevInfo.mdeviceName);
							
								m_arDevices.Remove(tmpDevInfo);
								// Stepping the index back is needed because Remove shifts later
								// entries down; without it the device after a removed one would be
								// skipped.
								i--;
								if(m_evDeviceDisconnected != null)
								{
									DeviceInfoArgs args = new DeviceInfoArgs(tmpDevInfo.GetDeviceID(), tmpDevInfo.mdeviceName);
									m_evDeviceDisconnected(this, args);
								}
								tmpDevInfo = null;
							}
						}
						arTmpDevices.Clear();
					}
					catch(SocketException se)
					{
						Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
							+ "\tClientConnections socket excpetion:" + se.Message);
						if(m_evCommError != null)
						{	// Tell user about the problem
							IRErrorInfoArgs args = new IRErrorInfoArgs("SocketException Error Code=" + se.ErrorCode);
							m_evCommError(this, args);
						}
					}
					catch(ThreadAbortException tae)
					{
						// Aborts are rethrown so they escape the per-pass handlers and end the
						// loop through the outer catch.
						throw tae;
					}
					catch(Exception except)
					{
						Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
							+ "\tClientConnections excpetion:" + except.Message);
						if(m_evCommError != null)
						{	// Tell user about the problem
							IRErrorInfoArgs args = new IRErrorInfoArgs(except.Message);
							m_evCommError(this, args);
						}
					}
					finally
					{
						m_bClientBlocked = false;
						// Releasing in finally means a pass that throws still lets callers waiting
						// in ConnectDevice or FindDeviceInList take the mutex.
						m_SocketMutex.ReleaseMutex();
					}
					// The sleep happens outside the mutex, so other threads can take it between
					// passes.
					Thread.Sleep(1500);
				}
			}
			catch(ThreadAbortException tae)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tClientConnections Thread Shutdown:" + tae.Message);
			}

			catch(Exception e)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tClientConnections Exception:" + e.Message);
			}
			finally
			{
				if (LocalIRSocket != null)
				{
					LocalIRSocket.Close(); 
				}
			}
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " End ClientConnections");
		}
		/// <summary>
		/// Linear search of m_arDevices by device ID, returning the list index or -1. It takes the
		/// mutex itself, and because ownership is recursive, callers that already hold it can call
		/// it without blocking. The index stays valid only while the list is unchanged.
		/// </summary>
		int FindDeviceInList(int nDeviceID)
		{
			m_SocketMutex.WaitOne();
			int nRet = -1;				// Assume not found
			for(int i = 0; i < m_arDevices.Count; i++)
			{
				IrDADeviceInfo tmpDevInfo = (IrDADeviceInfo) m_arDevices[i];
				if(tmpDevInfo.GetDeviceID() == nDeviceID)
				{
					nRet = i;
					break;
				}
			}
			m_SocketMutex.ReleaseMutex();
			return nRet;
		}
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
		}
		/// <summary>
		/// Finds the peer's OBEX service through an IAS query and connects the given socket to it.
		/// The query record carries the 4-byte device ID at offset 0, the class name OBEX at 4 and
		/// the attribute name at 68. It returns false, after raising CommError for socket errors,
		/// when the device is unknown, the query fails or the reply is not an integer attribute.
		/// </summary>
		private bool Connect(ref Socket IRSocket, int nDeviceID)
		{
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Enter Connect:" + nDeviceID);
			int nIndex = FindDeviceInList(nDeviceID);
			if(-1 == nIndex)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tDevice not found");
				return false;
			}
			IrDADeviceInfo tmpDevInfo = (IrDADeviceInfo) m_arDevices[nIndex];
			// The new array is zero-filled, so the ASCII names copied in are followed by zero
			// bytes.
			Byte[] ByteArray = new byte[1360];
			Array.Copy(tmpDevInfo.mdeviceID, 0,
				ByteArray, 0, 4);			// Param1:Dword = 4 bytes, device ID
			byte[] tmp = System.Text.Encoding.ASCII.GetBytes("OBEX");
			Array.Copy(tmp, 0,
				ByteArray, 4, tmp.GetLength(0));
			tmp = System.Text.Encoding.ASCII.GetBytes("IrDA:TinyTP:LsapSel");
			Array.Copy(tmp, 0,
				ByteArray, 68, tmp.GetLength(0));
			try
			{
				IRSocket.GetSocketOption(IRLMP_LEVEL, IRLMP_IAS_QUERY, ByteArray);
			}
			catch(SocketException ize)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tException:" + ize.Message);
				if(m_evCommError != null)
				{
					IRErrorInfoArgs args = new IRErrorInfoArgs("SocketException:" + ize.Message);
					m_evCommError(this, args);
				}
				return false;
			}
			// Offset 324 of the reply holds the attribute type, which must be 1, the type the
			// trace calls IAS_ATTRIB_INT; the selector read from 328 becomes the service name, so
			// a selector of 3 gives LSAP-SEL3.
			int nOffset = BitConverter.ToInt32(ByteArray, 324);
			if(1 != nOffset)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tNo IAS_ATTRIB_INT:");
				return false;
			}
			int nLsap = BitConverter.ToInt32(ByteArray, 328);
			String strLSAP = "LSAP-SEL" + nLsap.ToString();
			IrDAEndPoint IrDAEP = new IrDAEndPoint(tmpDevInfo.mdeviceID, strLSAP);
			try
			{
				IRSocket.Connect(IrDAEP);
			}
			catch(SocketException ize)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tException during Connect:" + ize.Message);
				if(m_evCommError != null)
				{
					IRErrorInfoArgs args = new IRErrorInfoArgs("SocketException during Connect:" + ize.Message);
					m_evCommError(this, args);
				}
				return false;
			}
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ "\tConnect Succeeded - SvcName=" + strLSAP);
			return true;
		}
		/// <summary>
		/// The Initialize method begins auto discovery service or the server thread listening for incoming files
		/// </summary>
		/// <param name="eStartup">Enum type used to determine options</param>
		public void Initialize(eIrdaFlags eStartup)
		{
			// Stores the mode first, then returns without starting anything if either thread
			// already exists, so a repeated call changes m_eInitMode but no threads. SendOnly and
			// Both create the socket mutex and the discovery thread; RecvOnly and Both start the
			// server thread. Both are background threads and do not keep the process alive.
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Enter Initialize:" + eStartup);
			m_eInitMode = eStartup;
			if((m_thdIrDAClientThread != null) || (m_thdIrDAServerThread != null))
			{
				Trace.WriteLineIf(myTraceSwitch.TraceInfo, DateTime.Now.ToString() 
					+ "\tAlready Initialized");
				return;
			}
			if((m_eInitMode == eIrdaFlags.SendOnly) || (m_eInitMode == eIrdaFlags.Both))
			{
				m_SocketMutex = new Mutex();
				// active block to discover / monitor devices
				m_thdIrDAClientThread = new Thread(new ThreadStart(ClientConnections));
				m_thdIrDAClientThread.Name = "Client Discovery Thread";
				m_thdIrDAClientThread.IsBackground = true;
				m_thdIrDAClientThread.Start();
			}
			if((m_eInitMode == eIrdaFlags.RecvOnly) || (m_eInitMode == eIrdaFlags.Both))
			{
				// passive block for file(s)
				m_thdIrDAServerThread = new Thread(new ThreadStart(ServerThread));
				m_thdIrDAServerThread.Name = "Receive Connection Thread";
				m_thdIrDAServerThread.IsBackground = true;
				m_thdIrDAServerThread.Start();
			}
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Exit Initialize");
		}
		/// <summary>
		/// Restart the SEND mode, which scans for devices
		/// </summary>
		public bool StartDeviceDiscovery()
		{
			// Starts discovery by itself, ORing SendOnly into the mode, and returns false without
			// changes if the discovery thread already exists. A fresh mutex is created each time
			// and replaces the field's previous value.
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Enter StartDeviceDiscovery");
			if(null != m_thdIrDAClientThread)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceInfo, DateTime.Now.ToString() 
					+ "\tAlready Started");
				return false;
			}
			m_eInitMode |= eIrdaFlags.SendOnly;
			m_SocketMutex = new Mutex();
			// active block to discover / monitor devices
			m_thdIrDAClientThread = new Thread(new ThreadStart(ClientConnections));
			m_thdIrDAClientThread.Name = "Client Discovery Thread";
			m_thdIrDAClientThread.IsBackground = true;
			m_thdIrDAClientThread.Start();
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Exit StartDeviceDiscovery");
			return true;
		}
		/// <summary>
		/// Stop the device discovery thread - and remove the list of devices
		/// </summary>
		public bool StopDeviceDiscovery()
		{
			// Returns false if discovery never started. Otherwise the SendOnly bit is toggled with
			// XOR and the thread is aborted only if the mutex can be taken within 1.5 s; in that
			// case DeviceDisconnected fires for every listed device before the list is cleared and
			// the mutex closed. If the mutex is not obtained in time nothing is stopped, yet the
			// method returns true.
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Enter StopDeviceDiscovery");
			if(null == m_thdIrDAClientThread)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceInfo, DateTime.Now.ToString() 
					+ "\tThread never started");
				return false;
			}
			m_eInitMode ^= eIrdaFlags.SendOnly;
			if(m_SocketMutex.WaitOne(1500, true) && (!m_bClientBlocked))
			{
				m_SocketMutex.ReleaseMutex();
				// Signal thread to die and wait
				m_thdIrDAClientThread.Abort();
				// The 200 ms pause gives the aborted thread time to run its finally, releasing the
				// mutex and closing its socket, before the mutex is closed here.
				Thread.Sleep(200);
				m_thdIrDAClientThread = null;
				foreach(IrDADeviceInfo tmpDevInfo in m_arDevices)
				{
					if(m_evDeviceDisconnected != null)
					{
						DeviceInfoArgs args = new DeviceInfoArgs(tmpDevInfo.GetDeviceID(), tmpDevInfo.mdeviceName);
						m_evDeviceDisconnected(this, args);
					}
				}
				m_arDevices.Clear();
				m_SocketMutex.Close();
				m_SocketMutex = null;
			}
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Exit StopDeviceDiscovery");
			return true;
		}
		/// <summary>
		/// Starts the receive service alone, ORing RecvOnly into the mode, and returns false if a
		/// server thread exists. Since ServerThread clears its own field on exit, this also
		/// restarts a service that stopped after an error or the license limit.
		/// </summary>
		public bool EnableReceiveFile()
		{
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Enter EnableReceiveFile");
			if(m_thdIrDAServerThread != null)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceInfo, DateTime.Now.ToString() 
					+ "\tAlready Started");
				return false;
			}
			m_eInitMode |= eIrdaFlags.RecvOnly;
			// passive block for file(s)
			m_thdIrDAServerThread = new Thread(new ThreadStart(ServerThread));
			m_thdIrDAServerThread.Name = "Receive Connection Thread";
			m_thdIrDAServerThread.IsBackground = true;
			m_thdIrDAServerThread.Start();

			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Exit EnableReceiveFile");
			return true;
		}
		/// <summary>
		/// Returns false when no server thread exists; otherwise toggles the RecvOnly bit and
		/// aborts the thread, waiting 500 ms for its finally to close the sockets.
		/// </summary>
		public bool DisableReceiveFile()
		{
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Enter DisableReceiveFile");
			if(null == m_thdIrDAServerThread)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceInfo, DateTime.Now.ToString() 
					+ "\tThread already stopped");
				return false;
			}
			m_eInitMode ^= eIrdaFlags.RecvOnly;
			if(m_thdIrDAServerThread.ThreadState != System.Threading.ThreadState.Aborted)
			{
				// Signal thread to die and wait
				m_thdIrDAServerThread.Abort();
				Thread.Sleep(500);
				m_thdIrDAServerThread = null;
			}
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Exit DisableReceiveFile");
			return true;
		}
		/// <summary>
		/// Connect to the specified device - this must occur before
		/// sending a file
		/// </summary>
		/// <param name="nDeviceID"></param>
		/// <returns></returns>
		public bool ConnectDevice(int nDeviceID)
		{
			// Opens an OBEX session to a discovered device and stores it in m_htActiveConnections;
			// an existing entry returns true at once. RecvOnly mode, an unknown device and a
			// device whose second hint byte lacks bit 0x20 all throw. On success the socket mutex
			// stays owned by the calling thread until DisconnectDevice releases it; every failure
			// path releases it first.
			bool xRet = true;
			byte[]		Response = new byte[64];
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Enter ConnectDevice: " + nDeviceID);
			if(m_htActiveConnections.ContainsKey(nDeviceID))
			{
				Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
					+ "\tAlready connected");
				return true;
			}
			// In RecvOnly mode no socket mutex was created, and this throw comes before the mutex
			// would be used.
			if(m_eInitMode == eIrdaFlags.RecvOnly)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tCannot send in RecvOnly");
				throw new Exception("Cannot PushFile in RecvOnly mode");
			}
			m_SocketMutex.WaitOne();
			int nIndex = FindDeviceInList(nDeviceID);
			if(-1 == nIndex)
			{
				m_SocketMutex.ReleaseMutex();
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tDevice not found");
				throw new System.IO.IOException("Infrared device not found");
			}
			// The record is read while the mutex is still held, so the discovery thread cannot
			// remove it in the meantime.
			IrDADeviceInfo tmpDevInfo = (IrDADeviceInfo) m_arDevices[nIndex];
			// Require that this device support OBEX
			if((tmpDevInfo.mhint2 & 0x20) == 0x00)
			{
				m_SocketMutex.ReleaseMutex();
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tDevice does not support OBEX");
				throw new System.IO.IOException("Device does not support OBEX.");
			}
			int nRecv;
			try
			{
				// Each session gets its own socket, which Connect resolves and connects to the
				// peer's OBEX service.
				Socket buddy = new Socket(AddressFamily.Irda, SocketType.Stream, 0);
				if(Connect(ref buddy, nDeviceID) == false)
				{
					Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
						+ "\tUnable to connect to device");
					buddy.Close();
					m_SocketMutex.ReleaseMutex();
					return false;
				}
				// The first reply byte must be 0xA0 (success) or 0x90 (continue); anything else
				// closes the socket and returns false.
				Byte[] tmp = OBEX_Headers.ConnectCount_Hdr(1);
				nRecv = buddy.Send(tmp, 0, tmp.Length, SocketFlags.None);		// Connect
				nRecv = buddy.Receive(Response);
				if((Response[0] != 0xA0) && (Response[0] != 0x90))
				{
					Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
						+ "\tFailed OBEX connection to device");
					buddy.Shutdown(SocketShutdown.Both);
					buddy.Close();
					m_SocketMutex.ReleaseMutex();
					return false;
				}
				// Store device connection
				DeviceConn dvcConn = new DeviceConn(buddy);
				// The CONNECT reply holds the peer's OBEX version at byte 3 and its maximum packet
				// length big-endian in bytes 5 and 6; bytes 1F 00 give 0x1F00 = 7936, which later
				// caps PushFile's packet size.
				dvcConn.m_OBEXVersion = Response[3];
				dvcConn.m_MaxPktLen = (Response[5] << 8);
				dvcConn.m_MaxPktLen += Response[6];
				Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
					+ "\tOBEX Version: " + dvcConn.m_OBEXVersion.ToString("X"));
				Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
					+ "\tOBEX Max. Pkt Length: " + dvcConn.m_MaxPktLen);
				for(int i = 7; i < nRecv; i++)
				{
					Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
						+ "\tConnect Response: " + Response[i]);
				}
				// This entry is what PushFile, GetFile, SendCustomHeader and DisconnectDevice look
				// up by device ID.
				m_htActiveConnections.Add(nDeviceID, dvcConn);
			}
			catch(SocketException e)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tSocket exception:" + e.Message);
				if(m_evCommError != null)
				{
					IRErrorInfoArgs args = new IRErrorInfoArgs("Socket exception:" + e.Message);
					m_evCommError(this, args);
				}
				m_SocketMutex.ReleaseMutex();
				xRet = false;
			}
			catch(Exception exc)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tUnhandled exception:" + exc.Message);
				m_SocketMutex.ReleaseMutex();
				xRet = false;
			}
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Exit ConnectDevice");
			return xRet;
		}
		/// <summary>
		/// Sends a user defined header to a connected device - Device must support receiving 
		/// custom headers, and must have been previously connected via the ConnectDevice method
		/// </summary>
		/// <param name="nDeviceID">Destination device</param>
		/// <param name="nUserHdrID">User header Id - 0x30 - 0x3F</param>
		/// <param name="eDataType">Enum type defining the type of data being used for the body of the header</param>
		/// <param name="objData">Object to store the sending information- Types allowed are string, byte[], byte and long</param>
		/// <returns></returns>
		public bool SendCustomHeader(int nDeviceID, int nUserHdrID, DataEncode eDataType, object objData)
		{
			// Writes one OBEX user-defined header straight onto an open session's socket, then
			// parses a success or continue reply for further headers. A header ID outside
			// USERHDR_FIRST to USERHDR_LAST, null data or an unconnected device throws. objData
			// must be the type its encoding casts to (string, byte[], boxed byte or boxed long); a
			// boxed int for FourByte, for instance, fails the cast, lands in the general catch and
			// returns false.
			bool b = true;
			byte[]		Response = new byte[64];

			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Enter SendCustomHeader: " + nDeviceID);
			if(nUserHdrID < (int) UserDefHdrs.USERHDR_FIRST || nUserHdrID > (int) UserDefHdrs.USERHDR_LAST)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
					+ "\tInvalid ");
				throw new ArgumentException("Invalid User Header ID", "nUserHdrID");
			}
			if(objData == null)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
					+ "\tData not defined");
				throw new ArgumentException("Data not defined", "objData");
			}
			if(false == m_htActiveConnections.ContainsKey(nDeviceID))
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tDevice not connected");
				throw new System.IO.IOException("Device not connected");
			}
			DeviceConn dvcConn = null;
			// Fetches the DeviceConn for this ID; the ContainsKey check above ensures the walk
			// finds one.
			IDictionaryEnumerator e = m_htActiveConnections.GetEnumerator();
			while(e.MoveNext())
			{
				if(nDeviceID == (int)e.Key)
				{
					dvcConn = (DeviceConn)e.Value;
					break;
				}
			}

			byte[] tmpb;
			byte[] FileBuffer = new byte[16384];
			int nTmp = 0;
			try
			{
				// The encoding bits are ORed into the header ID, so the first byte carries both
				// the ID and its data type.
				nUserHdrID |= (int) eDataType;
				FileBuffer[0] = (byte) nUserHdrID;
				switch(eDataType)
				{
					case DataEncode.UnicodeText:
					{
						// Text is UTF-16 big-endian, and the length counts two extra bytes for a
						// terminator, which are zero because FileBuffer was just allocated.
						String strD = (String) objData;
						tmpb = System.Text.Encoding.BigEndianUnicode.GetBytes(strD);
						nTmp = tmpb.GetLength(0) + 2;
						Array.Copy(tmpb, 0, 
							FileBuffer, 1, tmpb.GetLength(0));
						break;
					}
					case DataEncode.ByteSequence:
					{
						byte[] xx = (byte[]) objData;
						nTmp = xx.GetLength(0);
						Array.Copy(xx, 0, 
							FileBuffer, 1, nTmp);
						break;
					}
					case DataEncode.OneByte:
					{
						FileBuffer[1] = (byte)objData;
						nTmp = 1;
						break;
					}
					case DataEncode.FourByte:
					{
						// The value is written big-endian and only its low 32 bits are sent;
						// 0x100000005, for example, goes out as 00 00 00 05.
						long tmpL = (long)objData;
						FileBuffer[1] = (byte)((tmpL >> 24) & 0xFF);
						FileBuffer[2] = (byte)((tmpL >> 16) & 0xFF);
						FileBuffer[3] = (byte)((tmpL >> 8) & 0xFF);
						FileBuffer[4] = (byte)(tmpL & 0xFF);
						nTmp = 4;
						break;
					}
				}
				// Only text and byte sequences carry a length; one and four byte values follow the id
				int nHdrLen = nTmp + 1;
				// For the two length-carrying encodings the payload moves up two bytes (Array.Copy
				// handles the overlap) and a big-endian length including the 3-byte prefix is
				// inserted. Text Hi gives 4 + 2 = 6 payload bytes and a 9-byte header whose length
				// field is 00 09.
				if((eDataType == DataEncode.UnicodeText) || (eDataType == DataEncode.ByteSequence))
				{
					Array.Copy(FileBuffer, 1, FileBuffer, 3, nTmp);
					FileBuffer[1] = (byte)(((nTmp + 3) >> 8) & 0xFF);
					FileBuffer[2] = (byte)((nTmp + 3) & 0xFF);
					nHdrLen = nTmp + 3;
				}
				int nRecv = dvcConn.m_IRSocket.Send(FileBuffer, 0, nHdrLen, SocketFlags.None);
				nRecv = dvcConn.m_IRSocket.Receive(Response);
				// Only a success or continue reply is parsed, with a null stream so no file is
				// written; user headers it contains raise UserDefinedHdrRecvd.
				if((Response[0] == 0xA0) || (Response[0] == 0x90))
				{
					uint nPutPackets = 0;
					// These values are just discarded, we don't need to handle for User headers
					bool bDisconnect = false;
					FileStream fsFile = null;
					ParseObexHdrs(Response, nRecv, nDeviceID, false, ref fsFile, ref nPutPackets, ref bDisconnect);
				}
			}
			catch(SocketException SockExcept)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tSocket exception:" + SockExcept.Message);
				if(m_evCommError != null)
				{
					IRErrorInfoArgs args = new IRErrorInfoArgs("Socket exception:" + SockExcept.Message);
					m_evCommError(this, args);
				}
				// A socket error ends the session: the socket is closed, the table entry removed
				// and the mutex held since ConnectDevice released.
				dvcConn.m_IRSocket.Close();
				m_htActiveConnections.Remove(nDeviceID);
				m_SocketMutex.ReleaseMutex();
				b = false;
			}
			catch(Exception exc)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tUnhandled exception:" + exc.Message);
				b = false;
			}
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Exit SendCustomHeader");
			return b;
		}
		/// <summary>
		/// Disconnect from the device 
		/// </summary>
		/// <param name="nDeviceID">Device to disconnect from</param>
		/// <returns></returns>
		public bool DisconnectDevice(int nDeviceID)
		{
			// Sends OBEX DISCONNECT, reports any reply other than 0xA0, or no reply, through
			// CommError, and closes the socket either way. The table entry is removed in finally
			// even when sending fails, and the mutex owned since ConnectDevice is released at the
			// end, which requires the thread that connected. An unknown device throws IOException.
			bool b = true;
			byte[]		Response = new byte[64];

			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Enter DisconnectDevice: " + nDeviceID);
			if(false == m_htActiveConnections.ContainsKey(nDeviceID))
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tDevice not connected");
				throw new System.IO.IOException("Device not connected");
			}
			DeviceConn dvcConn = null;
			IDictionaryEnumerator e = m_htActiveConnections.GetEnumerator();
			while(e.MoveNext())
			{
				if(nDeviceID == (int)e.Key)
				{
					dvcConn = (DeviceConn)e.Value;
					break;
				}
			}
			try
			{
				byte[] tmp = OBEX_Headers.Disconnect_Hdr();
				dvcConn.m_IRSocket.Send(tmp, 0, tmp.Length, SocketFlags.None);		// Disconnect
				int nRecv = dvcConn.m_IRSocket.Receive(Response);
				// A zero-byte receive means the peer answered nothing; when bytes did arrive, the
				// code is turned into text by convertResponseToStr for the message.
				if((nRecv == 0) || (Response[0] != 0xA0))
				{
					String strErr = "OBEX Disconnect - No Response";
					if(nRecv > 0)
					{
						String tmpStr = convertResponseToStr(Response[0]);
						strErr = String.Format("OBEX Disconnect. Error={0} Response String={1}",
							Response[0].ToString("X"), tmpStr);
					}
					Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
						+ "\t" + strErr);
					if(m_evCommError != null)
					{
						IRErrorInfoArgs args = new IRErrorInfoArgs(strErr);
						m_evCommError(this, args);
					}
				}
				// Clear me
				dvcConn.m_IRSocket.Shutdown(SocketShutdown.Both);
				dvcConn.m_IRSocket.Close();
				dvcConn.m_IRSocket = null;
			}
			catch(SocketException SockExcept)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tSocket exception:" + SockExcept.Message);
				if(m_evCommError != null)
				{
					IRErrorInfoArgs args = new IRErrorInfoArgs("Socket exception:" + SockExcept.Message);
					m_evCommError(this, args);
				}
				b = false;
			}
			catch(Exception exc)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tUnhandled exception:" + exc.Message);
				b = false;
			}
			finally
			{
				m_htActiveConnections.Remove(nDeviceID);
			}
			m_SocketMutex.ReleaseMutex();
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Exit DisconnectDevice");
			return b;
		}
		/// <summary>
		/// This method handles sending a file to a specific device.  The PushFile method
		/// will loop until complete, unless the User aborts the file transfer from the ProgressEvent
		/// </summary>
		/// <param name="nDeviceID">Id of the device to send to</param>
		/// <param name="strFilename">Filename to send</param>
		/// <returns>True on success, false otherwise</returns>
		public bool PushFile(int nDeviceID, String strFilename)
		{
			// Sends one file with OBEX PUT: a first packet with Name, optional Type and Length
			// headers, then body packets until the file is used up, each waiting for a success or
			// continue reply. It throws once the license counter reaches 10, in RecvOnly mode, for
			// a missing file, or when it cannot connect; later failures return false. bConnected
			// records that this call opened the session, and only then does it disconnect at the
			// end.
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Enter PushFile:" + nDeviceID + "," + strFilename);
			bool b = false;
			bool bConnected = false;
			byte[]		ActualBuffer = new byte[4160];
			byte[]		Response = new byte[64];
			FileStream	fsFile = null;

			if(m_nDisableCounter >= 10)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceInfo, DateTime.Now.ToString() 
					+ "\tServerThread - Non-licensed version, exiting thread!");
				throw new LicenseException(GetType(), this, "Temporary license has expired");
			}

			if(m_eInitMode == eIrdaFlags.RecvOnly)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tCannot send in RecvOnly");
				throw new Exception("Cannot PushFile in RecvOnly mode");
			}
			if(File.Exists(strFilename) == false)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tFile doesn't exist");
				throw new System.IO.FileNotFoundException("File does not exist", strFilename);
			}
			if(false == m_htActiveConnections.ContainsKey(nDeviceID))
			{
				if(ConnectDevice(nDeviceID) == false)
				{
					Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
						+ "\tDevice not connected");
					throw new System.IO.IOException("Device not connected");
				}
				bConnected = true;
			}
			DeviceConn dvcConn = null;
			IDictionaryEnumerator e = m_htActiveConnections.GetEnumerator();
			while(e.MoveNext())
			{
				if(nDeviceID == (int)e.Key)
				{
					dvcConn = (DeviceConn)e.Value;
					break;
				}
			}
			// The UTC creation time is built in yyyyMMddTHHmmssZ form and used only for the trace
			// below.
			FileInfo fInfo = new FileInfo(strFilename);
			DateTime t = fInfo.CreationTimeUtc;
			String strCreateTime = t.ToString("yyyyMMdd");
			strCreateTime += "T";
			strCreateTime += t.ToString("HHmmss");
			strCreateTime += "Z";
			System.Text.Encoding.ASCII.GetBytes(strCreateTime);
			// Need to translate the filename to Unicode, and null terminate it
			int nFnameLen = System.Text.Encoding.BigEndianUnicode.GetByteCount(fInfo.Name);
			// The two extra bytes stay zero and form the UTF-16 terminator; a.txt becomes 10 name
			// bytes plus 2, 12 in all.
			byte[] btFname = new byte[nFnameLen + 2];
			System.Text.Encoding.BigEndianUnicode.GetBytes(fInfo.Name, 0, fInfo.Name.Length, btFname, 0);
			// Need to translate the MIME to ASCII
			String strMIMEType = getMIMEType(fInfo.Extension);
			// An unknown extension gives an empty type, and the Type header is then left out of
			// the first packet.
			byte[] btMIMEType = System.Text.Encoding.ASCII.GetBytes(strMIMEType);
			try
			{
				// FileShare.None keeps other handles from opening the file while it is being sent.
				fsFile = new FileStream(strFilename, FileMode.Open, FileAccess.Read, FileShare.None, 1024);

				int nFileTotalLen = (int)fsFile.Length;
				int nTransferred = 0;
				// We need to leave space for the 6 header bytes of the packet too.
				int nPacketAval = 1024;
				// Files over 12288 bytes use 4096-byte packets and smaller ones 1024; after the 6
				// header bytes that leaves 4090 or 1018 bytes of file data per packet.
				if(nFileTotalLen > 12288)
					nPacketAval = 4096;
				nPacketAval -= 6;

				Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
					+ "\tFilename: " + fInfo.Name);
				Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
					+ "\tFile length: " + nFileTotalLen);
				Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
					+ "\tFile UTC date: " + strCreateTime);
				Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
					+ "\tMIME Type: " + strMIMEType);

				// The peer's maximum packet length caps the size: a 20000-byte file starts at
				// 4090, and a peer limit of 1024 lowers it to 1024 - 6 = 1018.
				if(nPacketAval > dvcConn.m_MaxPktLen)
					nPacketAval = dvcConn.m_MaxPktLen - 6;

				// Send the OBEX filename header first
				int sendCnt = 0;
				// 11 covers the 3-byte packet prefix, the 3-byte Name prefix and the 5-byte Length
				// header; the Type header adds its text plus 3. For a.txt (12 name bytes) with
				// text/plain (10 bytes) the packet is 11 + 12 + 13 = 36 bytes.
				int nOffset = 11 + btFname.Length;		// OBEX Header Bytes
				if(strMIMEType.Length > 0)
					nOffset += (strMIMEType.Length + 3);
				// The first packet is PUT without the final bit, since body packets follow.
				ActualBuffer[sendCnt] = 0x02;          // Flags
				ActualBuffer[sendCnt+1] = (byte)((nOffset >> 8) & 0xFF);  // High byte
				ActualBuffer[sendCnt+2] = (byte)(nOffset & 0xFF);         // Low byte
				ActualBuffer[sendCnt+3] = 0x01;		// FILENAME HDR
				ActualBuffer[sendCnt+4] = (byte)(((btFname.Length+3) >> 8) & 0xFF);
				ActualBuffer[sendCnt+5] = (byte)((btFname.Length + 3) & 0xFF);
				Array.Copy(btFname, 0,
					ActualBuffer, sendCnt + 6, btFname.GetLength(0));
				sendCnt += (btFname.Length+6);
				if(strMIMEType.Length > 0)
				{
					ActualBuffer[sendCnt] = 0x42;			// MIME TYPE
					ActualBuffer[sendCnt+1] = (byte)(((btMIMEType.Length + 3) >> 8) & 0xFF);
					ActualBuffer[sendCnt+2] = (byte)((btMIMEType.Length + 3) & 0xFF);
					Array.Copy(btMIMEType, 0,
						ActualBuffer, sendCnt + 3, btMIMEType.Length);
					sendCnt += (btMIMEType.Length + 3);
				}
				ActualBuffer[sendCnt] = 0xC3;			// Length
				ActualBuffer[sendCnt+1] = (byte) ((nFileTotalLen >> 24) & 0xFF);
				ActualBuffer[sendCnt+2] = (byte) ((nFileTotalLen >> 16) & 0xFF);
				ActualBuffer[sendCnt+3] = (byte) ((nFileTotalLen >> 8) & 0xFF);
				ActualBuffer[sendCnt+4] = (byte) (nFileTotalLen & 0xFF);
				sendCnt += 5;			// length 4 bytes
				// nOffset equals sendCnt once the Length header is in place, so exactly the built
				// packet is sent.
				int nRecv = dvcConn.m_IRSocket.Send(ActualBuffer, 0, nOffset, SocketFlags.None);

				nRecv = dvcConn.m_IRSocket.Receive(Response);
				// Any code other than success or continue means the device refused the file; the
				// code is translated for the CommError text, and a session opened here is closed.
				if((Response[0] != 0xA0) && (Response[0] != 0x90))
				{
					String strErr = convertResponseToStr(Response[0]);
					String strTmp = String.Format("OBEX PUT Filename header rejected by device. Error={0} Response String={1} [{2}]",
						Response[0].ToString("X"), strErr, nOffset);
					Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
						+ "\t" + strTmp);

					if(m_evCommError != null)
					{
						IRErrorInfoArgs args = new IRErrorInfoArgs(strTmp);
						m_evCommError(this, args);
					}
					fsFile.Close();
					if(bConnected)
					{
						DisconnectDevice(nDeviceID);
					}
					return b;
				}
				Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
					+ "\tStart body download");
				byte[] outData = new  byte[4160];
				int nReadSz = fsFile.Read(outData, 0, nPacketAval);
				int nPrevSz = nPacketAval;
				// Loops while data was read, or while the previous read filled a whole packet; the
				// second condition sends one empty final packet when the size is an exact
				// multiple. With 1018-byte packets a 2036-byte file goes out as 1018, 1018, then 0
				// bytes marked final, and a 1500-byte file as 1018, then 482 final.
				while(nReadSz > 0 || nPrevSz == nPacketAval)
				{
					sendCnt = 0;
					// A short read marks the last packet: opcode 0x82 (final PUT) with End-of-Body
					// 0x49, otherwise 0x02 with Body 0x48.
					if(nReadSz < nPacketAval)
					{
						ActualBuffer[sendCnt] = 0x82; 
					}
					else
					{
						ActualBuffer[sendCnt] = 0x02; 
					}
					// The packet length counts its 6-byte prefix and the body header length its
					// own 3 bytes; 1018 data bytes give 1024 and 1021.
					ActualBuffer[sendCnt+1] = (byte)(((nReadSz + 6) >> 8) & 0xFF);
					ActualBuffer[sendCnt+2] = (byte) ((nReadSz + 6) & 0xFF);
					if(nReadSz < nPacketAval)
					{
						ActualBuffer[sendCnt+3] = 0x49;
					}
					else
					{
						ActualBuffer[sendCnt+3] = 0x48;
					}
					ActualBuffer[sendCnt+4] = (byte)(((nReadSz + 3) >> 8) & 0xFF);
					ActualBuffer[sendCnt+5] = (byte) ((nReadSz + 3) & 0xFF);
					Array.Copy(outData, 0,
						ActualBuffer, sendCnt+6, nReadSz);
					// A short send is only traced; the loop still waits for the reply.
					int nActual = dvcConn.m_IRSocket.Send(ActualBuffer, 0, nReadSz + 6, SocketFlags.None);
					if(nActual < (nReadSz + 6))
					{
						Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
							+ "\tSend:" + nReadSz + 6 + " actual:" + nActual);
					}
					nRecv = dvcConn.m_IRSocket.Receive(Response);
					// Some phones never respond to the file transfer
					if((nRecv == 0) || ((Response[0] != 0xA0) && (Response[0] != 0x90)))
					{
						if(nRecv == 0)
						{
							Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
								+ "\tOBEX Body - No Response");
						}
						else
						{
							String strErr = String.Format("OBEX Body rejected by device. Error={0} Response String={1}. BlockSise={2}",
								Response[0].ToString("X"), convertResponseToStr(Response[0]), nReadSz);
							Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
								+ "\t" + strErr);
							// The raw reply is dumped in hex only when it holds more than the
							// 3-byte status prefix.
							if(nRecv > 3)
							{
								strErr = "";
								for(int i = 0; i < nRecv; i++)
								{
									strErr += Response[i].ToString("X") + ",";
								}
								Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
									+ "\tRcv Buffer=" + strErr);
							}
						}
						if(m_evCommError != null)
						{
							IRErrorInfoArgs args = new IRErrorInfoArgs("OBEX Body rejected by device");
							m_evCommError(this, args);
						}
						fsFile.Close();
						if(bConnected)
						{
							DisconnectDevice(nDeviceID);
						}
						return b;
					}
					// Progress is counted only while a FileTransferring handler is attached, and
					// the handler can set Abort to stop; an OBEX ABORT is then sent without
					// waiting for its reply, and false is returned.
					if(m_evFileTransferring != null)
					{
						Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
							+ "\tData transferred: " + nReadSz);
						nTransferred += nReadSz;
						FileXFerUpdateArgs args = new FileXFerUpdateArgs(nDeviceID, strFilename, nFileTotalLen, nTransferred);
						m_evFileTransferring(this, args);
						if(args.Abort == true)
						{
							Trace.WriteLineIf(myTraceSwitch.TraceInfo, DateTime.Now.ToString()
								+ "\tTransfer aborted by user");
							Byte[] tmp = OBEX_Headers.Abort_Hdr();			// Abort
							dvcConn.m_IRSocket.Send(tmp, 0, tmp.Length, SocketFlags.None);
							fsFile.Close();
							if(bConnected)
							{
								DisconnectDevice(nDeviceID);
							}
							return b;
						}
					}
					nPrevSz = nReadSz;
					try
					{
						// A read error ends the transfer with false and no CommError event.
						nReadSz = fsFile.Read(outData, 0, nPacketAval);
					}
					catch(Exception excF)
					{
						Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
							+ "\tFile I/O error:" + excF.Message);
						fsFile.Close();
						if(bConnected)
						{
							DisconnectDevice(nDeviceID);
						}
						return b;
					}
				}
				//
				// Done sending the file
				//
				b = true;
				// FileTransferred fires only if the device is still in the discovery list, because
				// its name comes from there; the result is true either way.
				if(m_evFileTransferred != null)
				{
					int nIndex = FindDeviceInList(nDeviceID);
					if(nIndex != -1)
					{
						IrDADeviceInfo tmpDevInfo = (IrDADeviceInfo) m_arDevices[nIndex];
						FileTransferArgs args = new FileTransferArgs(nDeviceID, tmpDevInfo.mdeviceName, 
							fInfo.Name, true);
						m_evFileTransferred(this, args);
					}
				}
				fsFile.Close();
			}
			catch(SocketException SockExcept)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tSocket exception:" + SockExcept.Message);
				if(m_evCommError != null)
				{
					IRErrorInfoArgs args = new IRErrorInfoArgs("Socket exception:" + SockExcept.Message);
					m_evCommError(this, args);
				}
			}
			catch(Exception exc)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tUnhandled exception:" + exc.Message);
			}
			finally
			{
				if(fsFile != null)
				{
					fsFile.Close();
				}
				// The finally covers paths that threw after connecting; the ContainsKey check
				// prevents a second disconnect when an early return already did it.
				if(bConnected && m_htActiveConnections.ContainsKey(nDeviceID))
				{
					DisconnectDevice(nDeviceID);
				}
			}
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Exit PushFile");
			return b;
		}
		/// <summary>
		/// Method to return the value of Hint Byte 1 read during the device discovery process
		/// Byte 1 = Bit 0 - 6.  Bit 7 reserved.  If set, the device supports additional services as defined
		/// in Byte 2. For Byte 1 the following bits are defined
		/// 
		/// 0 = PNP
		/// 1 = PDA/Palmtop
		/// 2 = Computer (desktop/notebook/server)
		/// 3 = Printer
		/// 4 = Modem
		/// 5 = Fax
		/// 6 = LAN access
		/// 
		/// </summary>
		/// <param name="nDeviceID">The device ID (retrieved from Event args on discovery)</param>
		/// <returns>Device type</returns>
		public int GetServiceHintByte1(int nDeviceID)
		{
			// Returns the first hint byte recorded at discovery, or 0 in RecvOnly mode or for an
			// unknown device, so 0 cannot be told apart from a device that set no hint bits. The
			// lookup runs under the mutex, which FindDeviceInList re-enters.
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() + " Enter GetDvcType:" + nDeviceID);
			if(m_eInitMode == eIrdaFlags.RecvOnly)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tCannot GetServiceHintByte1 in RecvOnly");
				return 0;
			}
			m_SocketMutex.WaitOne();
			int nIndex = FindDeviceInList(nDeviceID);
			if(-1 == nIndex)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tDevice not found");
				m_SocketMutex.ReleaseMutex();
				return 0;
			}
			IrDADeviceInfo tmpDevInfo = (IrDADeviceInfo) m_arDevices[nIndex];
			m_SocketMutex.ReleaseMutex();
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Exit GetDvcType = " + tmpDevInfo.mhint1);
			return tmpDevInfo.mhint1;
		}
		/// <summary>
		/// Method to return the value of Hint Byte 2 read during the device discovery process
		/// Byte 2 - If the most significant bit of Byte 1 is set, Byte 2 follows with the following bits defined:
		/// 
		/// 0 = Telephony
		/// 1 = File transfer service supported
		/// 2 = OBEX service supported
		/// 
		/// </summary>
		/// <param name="nDeviceID">The device ID (retrieved from Event args on discovery)</param>
		/// <returns>Device type</returns>
		public int GetServiceHintByte2(int nDeviceID)
		{
			// Same lookup as GetServiceHintByte1 but returns the second hint byte, the value
			// ConnectDevice tests for bit 0x20.
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() + " Enter GetDvcType:" + nDeviceID);
			if(m_eInitMode == eIrdaFlags.RecvOnly)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tCannot GetServiceHintByte2 in RecvOnly");
				return 0;
			}
			m_SocketMutex.WaitOne();
			int nIndex = FindDeviceInList(nDeviceID);
			if(-1 == nIndex)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tDevice not found");
				m_SocketMutex.ReleaseMutex();
				return 0;
			}
			IrDADeviceInfo tmpDevInfo = (IrDADeviceInfo) m_arDevices[nIndex];
			m_SocketMutex.ReleaseMutex();
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Exit GetDvcType = " + tmpDevInfo.mhint2);
			return tmpDevInfo.mhint2;
		}
		/// <summary>
		/// Use the FlushDevices method to remove all discovered devices 
		/// </summary>
		public void FlushDevices()
		{
			// Restarts discovery from an empty list: aborts the discovery thread, waits for it,
			// closes any session to a listed device, raises DeviceDisconnected for each listed
			// device, clears both tables and starts a new discovery thread. Nothing happens when
			// discovery is not running, and exceptions are only traced.
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Enter FlushDevices");
			try
			{
				if(m_thdIrDAClientThread != null)
				{
					m_thdIrDAClientThread.Abort();
					// The loop always makes 50 passes but sleeps only while the thread is neither
					// stopped nor aborted, so the wait is at most about 5 s.
					for(int j = 0; j < 50; j++)
					{
						if((m_thdIrDAClientThread.ThreadState & (System.Threading.ThreadState.Stopped | System.Threading.ThreadState.Aborted)) == 0)
						{
							Thread.Sleep(100);
						}
					}
					for(int m = 0; m < m_arDevices.Count; m++)
					{
						IrDADeviceInfo tmpDevInfo = (IrDADeviceInfo) m_arDevices[m];
						if(m_htActiveConnections.ContainsKey(tmpDevInfo.GetDeviceID()))
						{
							// Open sessions are closed first so their sockets and table entries
							// are released before the tables are cleared.
							DisconnectDevice(tmpDevInfo.GetDeviceID());
						}
						if(m_evDeviceDisconnected != null)		// Device Dis - Signal it no longer available
						{
							DeviceInfoArgs args = new DeviceInfoArgs(tmpDevInfo.GetDeviceID(), tmpDevInfo.mdeviceName);
							m_evDeviceDisconnected(this, args);
						}
					}
					m_arDevices.Clear();
					m_htActiveConnections.Clear();
					m_thdIrDAClientThread = null;
					// The new thread reuses the existing socket mutex.
					m_thdIrDAClientThread = new Thread(new ThreadStart(ClientConnections));
					m_thdIrDAClientThread.Name = "Client Discovery Thread";
					m_thdIrDAClientThread.IsBackground = true;
					m_thdIrDAClientThread.Start();
				}
			}
			catch(Exception e)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tFlushDevices exception:" + e.Message);
			}
		}
		/// <summary>
		/// Handles downloading a file from the phone to your computer - Uses the OBEX transport GET command.  You
		/// should always call ConnectDevice() first to establish the connection.
		/// </summary>
		/// <param name="nDeviceID">Device Id to access</param>
		/// <param name="strFilename">The file to download from the client, stored to your ReceiveFilePath location</param>
		/// <returns></returns>
		public bool GetFile(int nDeviceID, String strFilename)
		{
			// Downloads a named file with OBEX GET into ReceiveFilePath under the same name. The
			// first request carries only a Name header; every reply with success, continue or a
			// body header is parsed into the file, and a final GET of 83 00 03 asks for the next
			// part until End-of-Body sets m_bFinalHdr. A rejected first reply or a file that
			// cannot be created returns false, a later rejection raises CommError and leaves the
			// loop, and socket errors are only traced.
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Enter GetFile:" + nDeviceID + "," + strFilename);
			bool b = false;
			bool bConnected = false;
			byte[]		ActualBuffer = new byte[4160];
			byte[]		Response = new byte[2048];

			if(false == m_htActiveConnections.ContainsKey(nDeviceID))
			{
				if(ConnectDevice(nDeviceID) == false)
				{
					Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
						+ "\tDevice not connected");
					throw new System.IO.IOException("Device not connected");
				}
				bConnected = true;
			}
			DeviceConn dvcConn = null;
			IDictionaryEnumerator e = m_htActiveConnections.GetEnumerator();
			while(e.MoveNext())
			{
				if(nDeviceID == (int)e.Key)
				{
					dvcConn = (DeviceConn)e.Value;
					break;
				}
			}
			try
			{
				// Need to translate the filename to Unicode, and null terminate it
				int nFnameLen = System.Text.Encoding.BigEndianUnicode.GetByteCount(strFilename);
				byte[] btFname = new byte[nFnameLen + 2];
				System.Text.Encoding.BigEndianUnicode.GetBytes(strFilename, 0, strFilename.Length, btFname, 0);
				// Send the OBEX GET filename header first
				int sendCnt = 0;
				// 6 covers the 3-byte packet prefix and the 3-byte Name prefix; a 4-character name
				// gives 8 + 2 = 10 name bytes and a 16-byte request.
				int nOffset = 6 + btFname.Length;		// OBEX Header Bytes
				ActualBuffer[sendCnt] = 0x03;          // Flags
				ActualBuffer[sendCnt+1] = (byte)((nOffset >> 8) & 0xFF);  // High byte
				ActualBuffer[sendCnt+2] = (byte)(nOffset & 0xFF);         // Low byte
				ActualBuffer[sendCnt+3] = 0x01;		// FILENAME HDR
				ActualBuffer[sendCnt+4] = (byte)(((btFname.Length+3) >> 8) & 0xFF);
				ActualBuffer[sendCnt+5] = (byte)((btFname.Length + 3) & 0xFF);
				Array.Copy(btFname, 0,
					ActualBuffer, sendCnt + 6, btFname.GetLength(0));
				dvcConn.m_IRSocket.Send(ActualBuffer, 0, nOffset, SocketFlags.None);

				int nRecv = dvcConn.m_IRSocket.Receive(Response);
				if((Response[0] != 0xA0) && (Response[0] != 0x90))
				{
					String strErr = convertResponseToStr(Response[0]);
					String strTmp = String.Format("OBEX GET Filename header rejected by device. Error={0} Response String={1} [{2}]",
						Response[0].ToString("X"), strErr, nOffset);
					Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
						+ "\t" + strTmp);
					if(bConnected)
					{
						DisconnectDevice(nDeviceID);
					}
					return b;
				}
				Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
					+ "\tStart body get");
				FileStream fsFile = null;
				// The download goes into the receive folder under the requested name, and
				// File.Create overwrites an existing file of that name.
				String strFile = m_strSendPath + strFilename;
				try
				{
					fsFile = File.Create(strFile, 1024);
				}
				catch(Exception exc)
				{
					Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
						+ "\tGetFile error opening file :" + exc.Message);
					if(bConnected)
					{
						DisconnectDevice(nDeviceID);
					}
					return b;
				}
				byte[]	Msg = new byte[8192];
				uint	nPutPackets = 0;
				int		nMsgLen = 0;
				bool	bDisconnect = false;
				//
				// Reset receive variables in parsing loop because PUT and GET supported
				//
				m_bFinalHdr = false;
				// Direction 0 sends a Name header in a reply down the receive path, which skips
				// file creation because fsFile is already open.
				m_nFileDirection = 0;		// Receive
				m_nBytesReceived = 0;
				m_nRcvFileLen = 0;
				while(!m_bFinalHdr)
				{
					if((Response[0] == 0xA0) || (Response[0] == 0x90)
						|| (Response[0] == 0x48) || (Response[0] == 0x49))
					{
						int tmpi = ParseObexHdrs(Response, nRecv, nDeviceID, false, ref fsFile, ref nPutPackets, ref bDisconnect);
						// A parse result of 0 asks for the next part with a 3-byte final GET; a
						// negative one is sent back as an error code byte, so -0xC5 goes out as C5
						// 00 03.
						if(0 == tmpi)
						{
							Msg[0] = 0x83;
							Msg[1] = 0x00;
							Msg[2] = 0x03;
							nMsgLen = 3;
						}
						else if(0 > tmpi)
						{
							Msg[0] = (byte) (0 - tmpi);
							Msg[1] = 0x00;
							Msg[2] = 0x03;
							nMsgLen = 3;
						}
					}
					else
					{
						String strErr = convertResponseToStr(Response[0]);
						String strTmp = String.Format("OBEX GET Filename header rejected by device. Error={0} Response String={1} [{2}]",
							Response[0].ToString("X"), strErr, nOffset);
						Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
							+ "\t" + strTmp);
						if(m_evCommError != null)
						{	// Tell user about the problem
							IRErrorInfoArgs args = new IRErrorInfoArgs(strTmp);
							m_evCommError(this, args);
						}
						break;
					}
					dvcConn.m_IRSocket.Send(Msg, 0, nMsgLen, SocketFlags.None);
					nRecv = dvcConn.m_IRSocket.Receive(Response);
				}
				if(m_bFinalHdr)
				{
					Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
						+ "\tGet success!");
				}
				
				// Done receiving the file
				//
				b = true;
			}
			catch(SocketException SockExcept)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tSocket exception:" + SockExcept.Message);
			}
			catch(Exception exc)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
					+ "\tUnhandled exception:" + exc.Message);
			}
			finally
			{
				if(bConnected && m_htActiveConnections.ContainsKey(nDeviceID))
				{
					DisconnectDevice(nDeviceID);
				}
			}
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Exit GetFile");
			return b;
		}
		/// <summary>
		/// Maps the OBEX client-error codes 0xC0 to 0xCF to readable text for error messages; every
		/// other code, success codes included, gives Unknown.
		/// </summary>
		private string convertResponseToStr(byte resp)
		{
			if(resp == 0xC0)
				return "Bad Request";
			if(resp == 0xC1)
				return "Unauthorized";
			if(resp == 0xC2)
				return "Payment Required";
			if(resp == 0xC3)
				return "Forbidden";
			if(resp == 0xC4)
				return "Not Found";
			if(resp == 0xC5)
				return "Not Allowed";
			if(resp == 0xC6)
				return "Not Acceptable";
			if(resp == 0xC7)
				return "Proxy Authentication Required";
			if(resp == 0xC8)
				return "Request Timeout";
			if(resp == 0xC9)
				return "Conflict";
			if(resp == 0xCA)
				return "Gone";
			if(resp == 0xCB)
				return "Length Required";
			if(resp == 0xCC)
				return "Precondition Failed";
			if(resp == 0xCD)
				return "Requested Entity Too Large";
			if(resp == 0xCE)
				return "Request URL Too Large";
			if(resp == 0xCF)
				return "Unsupported Media Type";
			return "Unknown";
		}
		/// <summary>
		/// Maps a file extension, with or without its leading dot, to the MIME type used in PUT's
		/// Type header, or returns an empty string. Matching is case-sensitive, so .jpg gives
		/// image/jpeg but .JPG gives an empty string.
		/// </summary>
		private String getMIMEType(String ext)
		{
			if(ext.Length == 0)
				return "";
			if(ext[0] == '.')
				ext = ext.Remove(0, 1);
			switch(ext)
			{
				case "gif":
					return "image/gif";
				case "jpg":
				case "jpeg":
				case "jpe":
					return "image/jpeg";
				case "ief":
					return "image/ief";
				case "tif":
				case "tiff":
					return "image/tiff";
				case "g3f":
					return "image/g3fax";
				case "bmp":
					return "image/x-ms-bmp";
				case "wbmp":
					return "image/vnd.wap.wbmp";
				case "png":
					return "image/png";
				case "html":
				case "htm":
					return "text/html";
				case "txt":
					return "text/plain";
				case "css":
					return "text/css";
				case "vcf":
					return "text/x-vcard";
				case "vcs":
					return "text/x-vcalendar";
				case "wml":
					return "text/vnd.wap.wml";
				case "si":
					return "text/vnd.wap.si";
				case "sl":
					return "text/vnd.wap.sl";
				case "gcd":
					return "text/x-pcs-gcd";
				case "au":
				case "snd":
					return "audio/basic";
				case "aif":
					return "audio/x-aiff";
				case "wav":
					return "audio/x-wav";
				case "mpa":
				case "mpega":
					return "audio/x-mpeg";
				case "mpa2":
				case "mp2a":
					return "audio/x-mpeg-2";
				case "mp3":
					return "audio/mpeg";
				case "ra":
				case "ram":
					return "application/x-pn-realaudio";
				case "mmdi":
					return "x-music/x-midi";
				case "talk":
					return "text/x-speech";
				case "mdi":
				case "midi":
					return "audio/midi";
				case "amr":
					return "audio/amr";
				case "wve":
					return "audio/x-epoc-wve";
				case "mpg":
				case "mpe":
				case "mpeg":
					return "video/mpeg";
				case "mpv2":
				case "mp2v":
					return "video/mpeg-2";
				case "3gp":
					return "video/3gpp";
				case "qt":
				case "mov":
					return "video/quicktime";
				case "avi":
					return "video/x-msvideo";
				case "movie":
					return "video/x-sgi-movie";
				case "vdo":
					return "video/vdo";
				case "viv":
					return "video/vnd.vivo";
				case "rv":
					return "video/vnd.rn-realvideo";
				case "ai":
				case "eps":
				case "ps":
					return "application/postscript";
				case "rtf":
					return "application/rtf";
				case "pdf":
					return "application/pdf";
				case "doc":
					return "application/msword";
				case "prc":
				case "pdb":
					return "application/x-pilot";
				case "bin":
				case "dms":
				case "lha":
				case "lzh":
				case "exe":
					return "application/octet-stream";
				case "jad":
					return "text/vnd.sun.j2me.app-descriptor";
				case "jar":
					return "application/java-archive";
				case "xls":
				case "xlt":
					return "application/vnd.ms-excel";
				case "ppt":
				case "pps":
					return "application/vnd.ms-powerpoint";
				case "rng":
					return "application/vnd.nokia.ringing-tone";
				case "sis":
					return "application/vnd.symbian.install";
				case "xhtml":
					return "application/xhtml+xml";
				case "dd":
					return "application/vnd.oma.dd+xml";
				case "pmd":
					return "application/x-pmd";
			}
			return "";
		}
		/// <summary>
		/// Listens for incoming OBEX connections and handles files beamed to or requested from the desktop
		/// </summary>
		private void ServerThread()
		{
			// Receive service: registers the OBEX IAS entry, binds to the OBEX service and then
			// handles one session at a time. Each session reads a request, answers CONNECT, PUT,
			// GET, DISCONNECT or ABORT, and sends the reply until a disconnect, writing PUT bodies
			// under ReceiveFilePath and serving GET requests from there. After a session, or any
			// error except address-in-use, it goes back to accept the next one.
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " Start ServerThread");
			System.Net.Sockets.Socket	ServerSocket = null;
			System.Net.Sockets.Socket	FileSocket = null;
			byte[]			Buffer = new byte[1607];
			byte[]			ActualBuffer = new byte[8256];
			byte[]			Msg = new byte[8192];
			FileStream		fsFile = null;
			BinaryReader	br = null;
			byte[]			tmp = new byte[4];
			// Both names carry an explicit null terminator into the registration record.
			byte[]			btServiceName = System.Text.Encoding.ASCII.GetBytes("OBEX\0");
			byte[]			btServiceHint = System.Text.Encoding.ASCII.GetBytes("IrDA:TinyTP\0");

			try
			{
				ServerSocket = new Socket(AddressFamily.Irda, SocketType.Stream, 0);
				Array.Clear(Buffer, 0, Buffer.Length);
				// IAS registration for receiving files
				Array.Copy(btServiceName, 0, 
					Buffer, 0, btServiceName.GetLength(0));
				Array.Copy(btServiceHint, 0, 
					Buffer, 64, btServiceHint.GetLength(0));
				// The record holds the class name at offset 0 and the attribute name at 64, a type
				// byte at 320, and at 328 the attribute's length including its null.
				Buffer[320] = 3;
				Buffer[328] = (byte) btServiceHint.Length;
				ServerSocket.SetSocketOption(IRLMP_LEVEL, 
					IRLMP_IAS_SET, Buffer);
				// Binding to the OBEX service name lets peers that query it in IAS connect here.
				IrDAEndPoint IrDAEP = new IrDAEndPoint(tmp, "OBEX");
				ServerSocket.Bind(IrDAEP);
				while(true)
				{
					try
					{
						Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
							+ "\tServerThread - Wait for incoming connections...");
						// Listen is called again before each session, with a backlog of 2.
						ServerSocket.Listen(2);
						Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
							+ "\tServerThread - Start accept");

						// Check license thread
						if(m_nDisableCounter >= 10)
						{
							Trace.WriteLineIf(myTraceSwitch.TraceInfo, DateTime.Now.ToString() 
								+ "\tServerThread - Non-licensed version, exiting thread!");
							break;
						}
						// Accept is polled in non-blocking mode every 200 ms, with a license check
						// on each poll; a SocketException here means no connection is pending yet
						// and is ignored.
						ServerSocket.Blocking = false;
						bool bDone = false;
						while(!bDone)
						{
							if(m_License == null)
								checkLicense();
							try
							{
								FileSocket = ServerSocket.Accept();
								bDone = true;
							}
							catch(SocketException)
							{
							}
							catch(Exception e)
							{
								Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
									+ "\tServerThread exception waiting for accept: " + e.Message);
							}
							finally
							{
								Thread.Sleep(200);
							}
						}
						// Both sockets go back to blocking mode for the session's Receive and Send
						// calls.
						FileSocket.Blocking = true;
						ServerSocket.Blocking = true;

						Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
							+ "\tServerThread - Connection accepted");
						bool	bDisconnect = false;
						int		nBytesRecv = 0;
						int		nBytesSend = 0;
						int		nBufLen = 8192;
						int		nHdrOffset = 0;
						//
						// Reset receive variables in parsing loop because PUT and GET supported
						//
						m_nBytesReceived = 0;
						m_nRcvFileLen = 0;
						// A stream left from an earlier session is closed before the new one
						// starts.
						if(fsFile != null)
						{
							fsFile.Close();
							fsFile = null;
						}
						m_bFinalHdr = false;
						uint	nPutPackets = 0;

						while(!bDisconnect)
						{
							// A nonzero nHdrOffset means a 6-byte synthetic header for a split
							// body is already in the buffer, and this read is appended after it.
							SocketFlags theFlags = SocketFlags.None;
							if(nHdrOffset > 0)
							{
								theFlags = SocketFlags.Partial;
							}
							// Waits up to 10 × 50 ms for a full buffer's worth of data before
							// receiving, so a large PUT packet is more likely to arrive in one
							// read.
							for(int j = 0; j < 10; j++)
							{
								Thread.Sleep(50);
								if(FileSocket.Available >= nBufLen)
									break;
							}
							nBytesRecv = FileSocket.Receive(ActualBuffer, nHdrOffset, nBufLen - nHdrOffset, theFlags);
							if(ActualBuffer[0] == 0x80)			// OBEX CONNECT
							{
								Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
									+ "\tServerThread - OBEX_CONNECT");
								// Every CONNECT is accepted with success, OBEX version 0x10, no
								// flags and a maximum packet length of 0x1F00 = 7936 bytes.
								Msg[0] = 0xA0;
								Msg[1] = 0x00;
								Msg[2] = 0x07;			// Len
								Msg[3] = 0x10;			// OBEX version
								Msg[4] = 0x00;
								Msg[5] = 0x1F;			// Max packet length
								Msg[6] = 0x00;
								nBytesSend = 7;
							}
							else if((ActualBuffer[0] == 0x02) || 
								(ActualBuffer[0] == 0x82))		// OBEX PUT
							{
								// Device ID 0 is passed because incoming sessions have no
								// discovered ID, so user-header events from them report 0.
								int nRet = ParseObexHdrs(ActualBuffer, nBytesRecv + nHdrOffset, 
									0, false, ref fsFile, ref nPutPackets, ref bDisconnect);
								// A positive result is the number of body bytes, plus 3, still to
								// come for a body header split across reads. The first 6 bytes are
								// rewritten as a PUT opcode and a Body or End-of-Body header of
								// that length, and the next read lands after them so the rest
								// parses as a fresh packet. A 1000-byte body header at index 10 in
								// a 500-byte read writes 487 bytes and returns 513; the next pass
								// writes the remaining 510.
								if(nRet > 0)
								{	// Keep reading
									if(m_bFinalHdr)
									{
										ActualBuffer[0] = 0x82;
										ActualBuffer[3] = 0x49;
									}
									else
									{
										ActualBuffer[0] = 0x02;
										ActualBuffer[3] = 0x48;
									}
									ActualBuffer[4] = (byte)(nRet >> 8);
									ActualBuffer[5] = (byte)(nRet & 0xFF);
									nHdrOffset = 6;
									continue;
								}
								else if(nRet < 0)
								{
									// A negative result is a response code to send; -0xC3 becomes
									// C3 00 03 (Forbidden) when a name leads outside the receive
									// folder.
									Msg[0] = (byte)(0 - nRet);
									Msg[1] = 0x00;
									Msg[2] = 0x03;
									nBytesSend = 3;
								}
								else
								{
									if(m_nRcvFileLen > 24576)
									{
										nBufLen = 8192;
									}
									// With no complete PUT packet counted yet nothing is sent, and
									// the loop reads more.
									if(nPutPackets == 0)
									{
										continue;
									}
									// One 3-byte continue reply is sent per PUT packet parsed from
									// this read, and the last becomes success once End-of-Body was
									// seen; two packets ending the file give 90 00 03 A0 00 03.
									for(int i = 0; i < nPutPackets; i++)
									{
										Msg[i*3] = 0x90;
										Msg[i*3+1] = 0x00;
										Msg[i*3+2] = 0x03;
									}
									if(m_bFinalHdr)
									{
										Msg[(nPutPackets-1)*3] = 0xA0;
									}
									nBytesSend = (int)nPutPackets*3;
									nPutPackets = 0;
								}
							}
							else if((ActualBuffer[0] == 0x03) || 
								(ActualBuffer[0] == 0x83))		// OBEX GET
							{
								// Whether a stream existed before parsing separates a first GET,
								// whose Name header opens the file, from a follow-up GET.
								bool bGetfsNull = (fsFile == null);
								int nRet = ParseObexHdrs(ActualBuffer, nBytesRecv + nHdrOffset,
									0, false, ref fsFile, ref nPutPackets, ref bDisconnect);
								if(0 == nRet)
								{
									if(bGetfsNull)
									{	// On the first pass through Get, stream hasn't been opened, open it
										br = new BinaryReader(fsFile, System.Text.Encoding.ASCII);
										// Send the first header with total length
										Msg[0] = 0x90;
										Msg[1] = 0x00;
										Msg[2] = 0x08;
										long lFileLen = fsFile.Length;
										Msg[3] = 0xC3;
										Msg[4] = (byte)((lFileLen >> 24) & 0xFF);
										Msg[5] = (byte)((lFileLen >> 16) & 0xFF);
										Msg[6] = (byte)((lFileLen >> 8) & 0xFF);
										Msg[7] = (byte)(lFileLen & 0xFF);
										nBytesSend = 8;
									}
									else
									{
										byte[] btDataBuf = new byte[4096];
										// Later GETs get 4096-byte chunks: a full chunk goes as
										// continue with Body, a shorter one as success with
										// End-of-Body, after which the file and reader are closed.
										// A 5000-byte file takes a length reply, then 4096 bytes,
										// then 904.
										int nCurrPos = br.Read(btDataBuf, 0, 4096);
										if(nCurrPos == 4096)
										{
											Msg[0] = 0x90;
										}
										else
										{
											Msg[0] = 0xA0;
											fsFile.Close();
											br.Close();
											br = null;
										}
										Msg[1] = (byte)(((nCurrPos + 6) >> 8) & 0xFF);
										Msg[2] = (byte) ((nCurrPos + 6) & 0xFF);
										if(nCurrPos == 4096)
										{
											Msg[3] = 0x48;
										}
										else
										{
											Msg[3] = 0x49;
										}
										Msg[4] = (byte)(((nCurrPos + 3) >> 8) & 0xFF);
										Msg[5] = (byte) ((nCurrPos + 3) & 0xFF);
										Array.Copy(btDataBuf, 0,
											Msg, 6, nCurrPos);
										nBytesSend = (nCurrPos + 6);
									}
								}
								else if(nRet < 0)
								{
									Msg[0] = (byte)(0 - nRet);
									Msg[1] = 0x00;
									Msg[2] = 0x03;
									nBytesSend = 3;
								}
							}
							else if((ActualBuffer[0] == 0x81) || 
								(ActualBuffer[0] == 0xFF))		// OBEX DISCONNECT / ABORT
							{
								Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
									+ "\tServerThread - OBEX_DISCONNECT");
								// Disconnect and abort both get a success reply and end the
								// session loop.
								Msg[0] = 0xA0;
								Msg[1] = 0x00;
								Msg[2] = 0x03;
								nBytesSend = 3;
								bDisconnect = true;
							}
							else
							{
								Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
									+ "\tServerThread - Unknown Header: " + ActualBuffer[0]);
								// Any other opcode gets C0 00 03 (Bad Request) and ends the
								// session.
								Msg[0] = 0xC0;
								Msg[1] = 0x00;
								Msg[2] = 0x03;			// Len
								nBytesSend = 3;
								bDisconnect = true;
							}
							nBytesRecv = FileSocket.Send(Msg, 0, nBytesSend, SocketFlags.None);
							// After a reply is sent, the next read starts at the beginning of the
							// buffer again.
							nHdrOffset = 0;
						}
						FileSocket.Shutdown(SocketShutdown.Both);
					}
					catch(SocketException e)
					{
						Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
							+ "\tServerThread socket exception:" + e.Message);
						if(m_evCommError != null)
						{	// Tell user about the problem
							IRErrorInfoArgs args = new IRErrorInfoArgs("SocketException Error Code=" + e.ErrorCode);
							m_evCommError(this, args);
						}
						// Winsock error 10048 (address already in use) is rethrown to the outer
						// handler, ending the thread; other socket errors wait 5 s and go back to
						// accepting.
						if(e.ErrorCode == 10048)
						{
							Trace.WriteLineIf(myTraceSwitch.TraceInfo, DateTime.Now.ToString() 
								+ "\tThe Infrared Monitor service may be running. Cannot receive files!");
							throw e;
						}
						Thread.Sleep(5000);			// Attempt reconnect after wait
					}
					catch(ThreadAbortException tae)
					{
						// Aborts pass straight to the outer catch so the thread ends.
						throw tae;
					}
					catch(Exception exc)
					{
						Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString() 
							+ "\tServerThread exception:" + exc.Message);
						if(m_evCommError != null)
						{
							IRErrorInfoArgs args = new IRErrorInfoArgs(exc.Message);
							m_evCommError(this, args);
						}
					}
					finally
					{
						Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
							+ "\tServerThread - Connection closed");
						// Each session's socket, file and reader are released here whatever the
						// outcome, so nothing from one session carries into the next.
						if(FileSocket != null)
						{
							FileSocket.Close(); 
						}
						FileSocket = null;				// Only in case something bad occurs
						if(fsFile != null)
						{
							fsFile.Close();
						}
						fsFile = null;
						if(br != null)
						{
							br.Close();
						}
						br = null;
					}
				}
			}
			catch(ThreadAbortException)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceInfo, DateTime.Now.ToString() 
					+ "\tServerThread Thread Shutdown:");
			}
			catch(Exception e)
			{
				if(FileSocket != null)
				{
					Trace.WriteLineIf(myTraceSwitch.TraceInfo, DateTime.Now.ToString() 
						+ "\tServerThread Exception: " + e.Message);
				}
			}
			finally
			{
				if(FileSocket != null)
				{
					FileSocket.Close(); 
				}
				if(ServerSocket != null)
				{
					ServerSocket.Close(); 
				}
				// Clearing the field lets EnableReceiveFile or Initialize start the service again.
				m_thdIrDAServerThread = null;
			}
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ " End ServerThread");
		}
		/// <summary>
		/// Path to save incoming files to
		/// </summary>
		[Description("Path to save incoming files in the desktop system")]
		public String ReceiveFilePath
		{
			get
			{
				return m_strSendPath;
			}
			set
			{
				// A missing trailing backslash is appended and an empty value falls back to C:\,
				// so D:\In becomes D:\In\; a null value throws at the Length check.
				m_strSendPath = value;
				int nLen = m_strSendPath.Length;
				if(nLen == 0)
				{
					m_strSendPath = @"C:\";
				}
				else if(m_strSendPath[nLen-1] != '\\')
				{
					m_strSendPath += '\\';
				}
				Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
					+ " Set ReceiveFilePath:" + m_strSendPath);
			}
		}
		/// <summary>
		/// Walks the OBEX headers in the first nBufLen bytes: opcodes set the direction and count
		/// PUT packets, Name opens or creates the file, Length records the size, body data goes to
		/// fsFile, and user-defined headers raise UserDefinedHdrRecvd. It returns 0 when the buffer
		/// is used up, a positive count when a body header runs past the buffer, or a negated OBEX
		/// response code on an error, cancel or disconnect. The stream, the packet count and the
		/// disconnect flag reach the caller through ref parameters.
		/// </summary>
		private int ParseObexHdrs(byte[] response, int nBufLen, 
			int nDeviceID, bool bFinalPut, ref FileStream fsFile, ref uint nPutPackets, 
			ref bool bDisconnect)
		{
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString() 
				+ "Enter ParseObexHdrs:" + nBufLen + "," + bFinalPut);
			int nIndex = 0;
			int nRcvLen = 0;
			int nBytesRemain = 0;
			while(nIndex < nBufLen)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
					+ "\tParseObexHdrs OBEX header:" + response[nIndex].ToString("X"));
				switch(response[nIndex])
				{
					// Opcodes are followed by a 2-byte packet length, so 3 bytes are skipped to
					// reach the first header; the direction set here decides how a later Name
					// header is treated.
					case 0x02:				// PUT
					case 0x82:				// PUT final
					{
						m_nFileDirection = 0;
						nPutPackets++;
						nIndex += 3;
						break;
					}
					case 0x03:				// GET
					case 0x83:				// GET final
					{
						m_nFileDirection = 1;
						nIndex += 3;
						break;
					}
					case 0x90:				// Continue
					case 0xA0:				// Success
					{
						nIndex += 3;
						break;
					}
					case 0x05:				// Description
					case 0x42:				// Type
					case 0x44:				// Time
					case 0x4A:				// Who
					{
						// These headers are skipped using their length, which includes the 3-byte
						// prefix.
						nRcvLen = (response[nIndex+1] << 8);
						nRcvLen += response[nIndex+2];
						nIndex += nRcvLen;
						break;
					}
					case 0x01:				// Name
					{
						nRcvLen = (response[nIndex+1] << 8);
						nRcvLen += response[nIndex+2];
						// The name is UTF-16 big-endian; the header length minus its 3-byte prefix
						// is the text size, and a trailing null is dropped.
						String sFilename = System.Text.Encoding.BigEndianUnicode.GetString(response, 
							nIndex+3, nRcvLen-3);
						// Check that we got a UTF-16 string
						if(sFilename[sFilename.Length-1] == '\0')		// Strip null
						{
							sFilename = sFilename.Remove(sFilename.Length-1, 1);
						}
						if(m_nFileDirection == 0)
						{
							// For an incoming PUT the file is created once per transfer; the
							// IncomingFile handler may rename it or cancel, and a cancel returns
							// -0xFF.
							if(fsFile == null)
							{
								if(m_evIncomingFile != null)
								{
									FileInfoArgs args = new FileInfoArgs(sFilename);
									m_evIncomingFile(this, args);
									Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
										+ "\tParseObexHdrs IncomingFile event:" + args.FileName
										+ "," + args.Cancel);
									sFilename = args.FileName;
									if(args.Cancel == true)
									{
										return -0xFF;
									}
								}
								// The final path must stay inside the receive folder or -0xC3 is
								// returned, so a name such as ..\x.txt is refused; a file that
								// cannot be created returns -0xC5.
								String strFile = m_strSendPath + sFilename;
								if(!IsInReceiveFolder(strFile))
								{
									Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
										+ "\tParseObexHdrs filename outside receive folder:" + sFilename);
									return -0xC3;
								}
								try
								{
									fsFile = File.Create(strFile, 1024);
								}
								catch(Exception exc)
								{
									Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
										+ "\tParseObexHdrs exception:" + exc.Message);
									return -0xC5;
								}
							}
						}
						else			// File sent to device - 
						{
							// For a GET the named file is opened for reading from the receive
							// folder, under the same folder check; an open failure returns -0xC5.
							if(fsFile == null)
							{
								String strFile = m_strSendPath + sFilename;
								if(!IsInReceiveFolder(strFile))
								{
									Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
										+ "\tParseObexHdrs filename outside receive folder:" + sFilename);
									return -0xC3;
								}
								try
								{
									fsFile = File.Open(strFile, FileMode.Open, FileAccess.Read, FileShare.None);
								}
								catch(SystemException sysExc)
								{
									Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
										+ "\tParseObexHdrs exception:" + sysExc.Message);
									return -0xC5;
								}
							}
						}
						nIndex += nRcvLen;
						break;
					}
					case 0xC3:				// Length
					{
						// The 4-byte length is big-endian; bytes 00 00 13 88 give 5000.
						m_nRcvFileLen = (response[nIndex+1] << 24);
						m_nRcvFileLen += (response[nIndex+2] << 16);
						m_nRcvFileLen += (response[nIndex+3] << 8);
						m_nRcvFileLen += response[nIndex+4];
						nIndex += 5;
						break;
					}
					case 0xC4:				// Time (4 byte)
					case 0xCF:				// Creator ID
					{
						nIndex += 5;
						break;
					}
					case 0x48:				// Body
					case 0x49:				// End of body
					{
						nRcvLen = (response[nIndex+1] << 8);
						nRcvLen += response[nIndex+2];
						// When the header claims more bytes than remain, only the bytes present
						// are written, and nBytesRemain holds what is still missing plus 3 for the
						// header prefix the caller recreates.
						if((nRcvLen + nIndex) > nBufLen)
						{
							nBytesRemain = (nRcvLen - (nBufLen - nIndex)) + 3;
							nRcvLen = nBufLen - nIndex;
							Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
								+ "\tParseObexHdrs partial body:" + nIndex + "," + nRcvLen);
						}
						if(fsFile != null)
						{
							fsFile.Write(response, nIndex + 3, nRcvLen - 3);
						}
						// m_bFinalHdr is set even for a split final body, so the caller marks its
						// synthetic header as End-of-Body.
						if(response[nIndex] == 0x49)
						{
							m_bFinalHdr = true;	// Last body header so tell the loop to stop
						}
						// The transfer completes only when the final body is fully present:
						// FileTransferred fires with device 0, and the stream is closed and set to
						// null through the ref parameter.
						if((response[nIndex] == 0x49)
							&& (0 == nBytesRemain))
						{
							if(m_evFileTransferred != null)
							{
								FileTransferArgs args = new FileTransferArgs(0, "", fsFile.Name, false);
								m_evFileTransferred(this, args);
							}
							if(fsFile != null)
							{
								fsFile.Close();
							}
							fsFile = null;
							Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
								+ "\tParseObexHdrs file xfer done");
						}
						else
						{
							// Otherwise progress is reported, and the received-byte count grows
							// only while a handler is attached.
							if(m_evFileTransferring != null)
							{
								m_nBytesReceived += nRcvLen - 3;
								FileXFerUpdateArgs args = new FileXFerUpdateArgs(0, fsFile.Name, m_nRcvFileLen, m_nBytesReceived);
								m_evFileTransferring(this, args);
							}
						}
						if(0 != nBytesRemain)
						{
							// A split body returns at once; the PUT count drops by one because the
							// caller's synthetic PUT header will be counted again on the next
							// parse.
							nPutPackets--;
							return nBytesRemain;
						}
						nIndex += nRcvLen;
						break;
					}
					case 0x81:				// Disconnect
					case 0xFF:				// Abort
					{
						bDisconnect = true;
						// Disconnect and abort end parsing with -0xA0 and set bDisconnect for the
						// caller.
						return -0xA0;
					}
					default:				// User defined
					{
						Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
							+ "\tParseObexHdrs Reserved/User Defined OBEX header:" + response[nIndex]);
						Object tmp = 0;
						//
						// Last 6 bits of the header define the user defined header
						//
						int nHdr = response[nIndex] & 0x3F;
						//
						// Data encoding is first 2-bits, see enum DataEncode
						//
						DataEncode eType = (DataEncode)(response[nIndex] &  0xC0);
						// Each encoding sets nRcvLen to the header's full size so the index can
						// skip it: length-prefixed for text and byte sequences, 2 for one byte and
						// 5 for four bytes.
						switch(eType)
						{
							case DataEncode.UnicodeText:
							{
								nRcvLen = (response[nIndex+1] << 8);
								nRcvLen += response[nIndex+2];
								String strTmp = System.Text.Encoding.BigEndianUnicode.GetString(response, 
									nIndex+3, nRcvLen-3);
								strTmp = strTmp.Trim('\0');		// Get rid of NULLs
								tmp = strTmp;		
								Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
									+ "\t\tParseObexHdrs header data: " + strTmp);
								break;
							}
							case DataEncode.ByteSequence:
							{
								nRcvLen = (response[nIndex+1] << 8);
								nRcvLen += response[nIndex+2];
								// Byte sequences are handed to the event as an ASCII string with
								// nulls trimmed, not as a byte array.
								String strTmp = System.Text.Encoding.ASCII.GetString(response, 
									nIndex+3, nRcvLen-3);
								strTmp = strTmp.Trim('\0');		// Get rid of NULLs
								tmp = strTmp;		
								Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
									+ "\t\tParseObexHdrs header data: " + strTmp);
								break;
							}
							case DataEncode.OneByte:
							{
								nRcvLen = 2;
								tmp = response[nIndex+1];
								Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
									+ "\t\tParseObexHdrs header data: " + response[nIndex+1]);
								break;
							}
							case DataEncode.FourByte:
							{
								nRcvLen = 5;
								// The four bytes are read big-endian into an Int64.
								Int64 tmpVal = (response[nIndex+1] << 24 );
								tmpVal += (response[nIndex+2] << 16 );
								tmpVal += (response[nIndex+3] << 8 );
								tmpVal += response[nIndex+4];
								tmp = tmpVal;
								Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
									+ "\t\tParseObexHdrs header data: " + tmpVal);
								break;
							}
							default:
							{
								Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
									+ "\t\tParseObexHdrs invalid OBEX header:" + response[nIndex].ToString("X"));
								// An encoding outside the four known ones advances one byte and
								// keeps scanning.
								nIndex++;
								continue;
							}
						}
						// Only IDs from USERHDR_FIRST to USERHDR_LAST raise the event; other
						// headers are skipped after the trace.
						if(nHdr >= (int) UserDefHdrs.USERHDR_FIRST 
							&& nHdr <= (int) UserDefHdrs.USERHDR_LAST)
						{
							Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
								+ "\t\tParseObexHdrs User Defined Header:");
							if(m_evUserDefinedHdrRecvd != null)
							{
								UserDefinedHdrArgs args = new UserDefinedHdrArgs(nDeviceID, eType, tmp);
								m_evUserDefinedHdrRecvd(this, args);
							}
						}
						nIndex += nRcvLen;
						break;
					}
				}
			}
			// Running past the buffer end is only traced; the method still returns 0.
			if(nIndex > nBufLen)
			{
				Trace.WriteLineIf(myTraceSwitch.TraceError, DateTime.Now.ToString()
					+ "\tParseObexHdrs index past end of buffer:" + nIndex);
			}
			Trace.WriteLineIf(myTraceSwitch.TraceVerbose, DateTime.Now.ToString()
				+ "Exit ParseObexHdrs");
			return 0;
		}
		/// <summary>
		/// Resolves the receive folder and the candidate to absolute paths and accepts the
		/// candidate only if it lies strictly inside the folder, compared case-insensitively. The
		/// separator added to the base keeps C:\Inbox\a from matching C:\In, and the length test
		/// rejects the folder itself. With base C:\In\, C:\In\..\x.txt resolves to C:\x.txt and is
		/// refused, and any exception from path resolution also gives false.
		/// </summary>
		private bool IsInReceiveFolder(String strFile)
		{
			try
			{
				String strBase = Path.GetFullPath(m_strSendPath);
				if(!strBase.EndsWith(Path.DirectorySeparatorChar.ToString()))
				{
					strBase += Path.DirectorySeparatorChar;
				}
				String strFull = Path.GetFullPath(strFile);
				return strFull.StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
					&& strFull.Length > strBase.Length;
			}
			catch(Exception)
			{
				return false;
			}
		}
		/// <summary>
		/// Writes fixed constants into the three ref parameters, ignoring their incoming values.
		/// </summary>
		internal void HandleSNRequest(ref String strProductCode, ref int nSNMin, ref int nSNMax)
		{
			strProductCode = "87";
			nSNMin = 3500;
			nSNMax = 5500;
			return;
		}
		/// <summary>
		/// Method to check for a VALID license, re-check every 2 minutes
		/// </summary>
		private void checkLicense()
		{
			// Runs at most once every two minutes, only while unlicensed and not already checking.
			// Every attempt, successful or not, increments m_nDisableCounter, and a successful
			// LicenseManager.Validate stores the license so later calls return at once. Because
			// attempts are at least two minutes apart, the tenth, which stops ServerThread and
			// makes PushFile throw, comes no sooner than 18 minutes after the first.
			if((DateTime.Now > m_dtElapsed) && (m_License == null) && !m_bInLicenseCheck)
			{
				m_dtElapsed = DateTime.Now.AddMinutes(2);
				m_bInLicenseCheck = true;
				m_nDisableCounter++;				// Thread or Event enable check
				try
				{
					m_License = LicenseManager.Validate(typeof(IRControl), this);
				}
				catch(Exception)
				{
					Trace.WriteLineIf(myTraceSwitch.TraceInfo, DateTime.Now.ToString()
						+ "\t\tIRControl is not licensed!");
				}
				m_bInLicenseCheck = false;
			}
		}
		#endregion
	}
}
