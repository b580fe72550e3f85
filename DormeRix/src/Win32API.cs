/*
 * Declares P/Invoke entry points in kernel32, winmm and advapi32 for files and serial ports,
 * overlapped I/O, sounds, multimedia files and registry reads, along with the sequential-layout
 * structures and flag enums they take. Nothing here runs on its own. The handle-based calls expect
 * a handle from CreateFile that is later released with CloseHandle. The two OVERLAPPED forms let
 * the same native ReadFile and WriteFile be called with either a ref struct or a class instance.
 */
using System;
using System.Runtime.InteropServices;

namespace DormeRix
{
    public class Win32API
	{
		/// <summary>
		/// As a reference type this class is marshalled as a pointer without ref, which ReadFile2
		/// and WriteFile2 rely on; its field order must match the native structure.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
			public class OVERLAPPED2
		{	
			/// <summary>
			/// Internal and InternalHigh are IntPtr so their width follows the process bitness, as
			/// the native pointer-sized fields do.
			/// </summary>
			public IntPtr Internal;
			public IntPtr InternalHigh;
			/// <summary>
			/// Offset and OffsetHigh together give the 64-bit position at which a file operation
			/// starts.
			/// </summary>
			public uint Offset;
			public uint OffsetHigh;
			/// <summary>
			/// Event handle, for example one from CreateEvent, that is signalled when the operation
			/// completes.
			/// </summary>
			public IntPtr hEvent;
		}
		/// <summary>
		/// Struct form passed with ref to ReadFile, WriteFile and GetOverlappedResult.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		public struct OVERLAPPED
		{	
			public IntPtr Internal;
			public IntPtr InternalHigh;
			public uint Offset;
			public uint OffsetHigh;
			public IntPtr hEvent;
		}
		/// <summary>
		/// Audio format passed to waveOutOpen; as a class it is marshalled by reference.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		public class WAVEFORMATEX
		{
			public ushort   wFormatTag;	
			public ushort   nChannels;
			public uint     nSamplesPerSec;
			public uint     nAvgBytesPerSec;
			/// <summary>
			/// For PCM, nBlockAlign is nChannels times wBitsPerSample / 8 and nAvgBytesPerSec is
			/// nSamplesPerSec times nBlockAlign; 2 channels at 16 bits and 44100 Hz give 4 and
			/// 176400.
			/// </summary>
			public ushort   nBlockAlign;
			public ushort   wBitsPerSample;  
			/// <summary>
			/// Count of extra format bytes after the structure; 0 for plain PCM.
			/// </summary>
			public ushort   cbSize;        
		}
		/// <summary>
		/// Passed with ref to mmioOpen, which reads its settings and fills in its results.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		public struct MMIOINFO
		{
			public uint 	dwFlags;
			public uint		fccIOProc;
			public int		pIOProc;
			public ushort	wErrorRet;
			public IntPtr	TaskProc;
			public int		cchBuffer;
			public string 	pchBuffer;
			public string	pchNext;
			public string	pchEndRead;
			public string	pchEndWrite;
			public int		lBufOffset;
			public int		lDiskOffset;
			public uint		adwInfo1;
			public uint		adwInfo2;
			public uint		adwInfo3;
			public uint		adwInfo4;
			public uint		dwReserved1;
			public uint		dwReserved2;
			public IntPtr	hIO;
		}
		/// <summary>
		/// C# structs default to sequential layout, so these fields follow the native order without
		/// an attribute; GetCommProperties fills them.
		/// </summary>
		public struct COMMPROP
		{
			public	ushort	    wPacketLength;
			public	ushort	    wPacketVersion;
			public  uint	    dwServiceMask;
			public  uint	    dwReserved1;
			public  uint	    dwMaxTxQueue;
			public  uint	    dwMaxRxQueue;
			public	uint	    dwMaxBaud;
			public  uint	    dwProvSubType;
			public  uint	    dwProvCapabilities;
			public  uint	    dwSettableParams;
			public  uint	    dwSettableBaud;
			public  ushort		wSettableData;
			public  ushort      wSettableStopParity;
			public  uint	    dwCurrentTxQueue;
			public  uint	    dwCurrentRxQueue;
			public  uint	    dwProvSpec1;
			public	uint	    dwProvSpec2;
			public	char	    wcProvChar;
		}
		public struct COMMSTAT
		{
			/// <summary>
			/// BitFlags packs the native structure's bitfields into one uint; InQueue and OutQueue
			/// count the bytes waiting in the driver queues, as reported by ClearCommError.
			/// </summary>
			public uint BitFlags;
			public uint InQueue;
			public uint OutQueue;
		}
		public struct COMMTIMEOUTS
		{
			/// <summary>
			/// Values are milliseconds; a read times out after ReadTotalTimeoutMultiplier times the
			/// bytes requested plus ReadTotalTimeoutConstant, so 10 and 500 give 1500 ms for 100
			/// bytes, and writes use the same formula.
			/// </summary>
			public uint ReadIntervalTimeout;
			public uint ReadTotalTimeoutMultiplier;
			public uint ReadTotalTimeoutConstant;
			public uint WriteTotalTimeoutMultiplier;
			public uint WriteTotalTimeoutConstant;
		}
		[StructLayout(LayoutKind.Sequential)]
		public struct DCB
		{
			/// <summary>
			/// Set to the marshalled size, for example Marshal.SizeOf(typeof(DCB)), before passing
			/// the structure to SetCommState.
			/// </summary>
			public uint     DCBlength;                  // sizeof(DCB) 
			public uint     BaudRate;                    // current baud rate 
			/// <summary>
			/// Packs the native DCB bitfields, such as binary mode, parity checking and flow
			/// control, into one uint that callers set by masking.
			/// </summary>
			public uint     BitFlag;
			public ushort   wReserved;                  // not currently used 
			public ushort   XonLim;                     // transmit XON threshold 
			public ushort   XoffLim;                    // transmit XOFF threshold 
			public byte     ByteSize;                   // number of bits/byte, 4-8 
			public byte     Parity;                 	// 0-4=no,odd,even,mark,space 
			public byte     StopBits;                   // 0,1,2 = 1, 1.5, 2 
			public char     XonChar;                    // Tx and Rx XON character 
			public char     XoffChar;                   // Tx and Rx XOFF character 
			public char     ErrorChar;                  // error replacement character 
			public char     EofChar;                    // end of input character 
			public char     EvtChar;                    // received event character 
			public ushort   wReserved1;                 // reserved; do not use 
		}

	    /// <summary>
	    /// The values fit in a uint and are cast to one for CreateFile's nDesiredAccess.
	    /// </summary>
	    public enum eFileAccess : long
		{
			//
			//  Define the access rights
			//   
			GENERIC_READ                     =  0x80000000L,
			GENERIC_WRITE                   =   0x40000000L,
			GENERIC_EXECUTE                 =   0x20000000L,
			GENERIC_ALL                    =    0x10000000L,
		}
		/// <summary>
		/// Values for CreateFile's nCreationDis; serial ports are opened with OPEN_EXISTING.
		/// </summary>
		public enum eFileCreation : int
		{
			//
			//  Define the creation disposition values
			// 
			CREATE_NEW                      =   1,
			CREATE_ALWAYS                   =   2,
			OPEN_EXISTING                  =    3,
			OPEN_ALWAYS                    =    4,
			TRUNCATE_EXISTING            =      5,
		}
		/// <summary>
		/// Flags OR'd into CreateFile's nFlagAttrib; FILE_FLAG_OVERLAPPED is what makes reads and
		/// writes with an OVERLAPPED argument run asynchronously.
		/// </summary>
		public enum eFileAttributes : long
		{
			//
			//  Define the file attributes values
			// 
			FILE_FLAG_WRITE_THROUGH         =   0x80000000L,
			FILE_FLAG_OVERLAPPED            =   0x40000000L,
			FILE_FLAG_NO_BUFFERING          =   0x20000000L,
			FILE_FLAG_RANDOM_ACCESS         =   0x10000000L,
			FILE_FLAG_SEQUENTIAL_SCAN       =   0x08000000L,
			FILE_FLAG_DELETE_ON_CLOSE       =   0x04000000L,
			FILE_FLAG_BACKUP_SEMANTICS      =   0x02000000L,
			FILE_FLAG_POSIX_SEMANTICS       =   0x01000000L,
			FILE_FLAG_OPEN_REPARSE_POINT    =   0x00200000L,
			FILE_FLAG_OPEN_NO_RECALL        =   0x00100000L,
			FILE_FLAG_FIRST_PIPE_INSTANCE   =   0x00080000L
		}

		/// <summary>
		/// Returns INVALID_HANDLE_VALUE, which is -1 as an IntPtr and not zero, on failure.
		/// </summary>
		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern IntPtr CreateFile(string strFile, 
										           uint nDesiredAccess,
										           uint nShareMode,
										           IntPtr objSecurityAttrib,
										           uint nCreationDis,
										           uint nFlagAttrib,
											       IntPtr nTemplate);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool CloseHandle(IntPtr nHandle);

		/// <summary>
		/// Flags OR'd together for PurgeComm; PURGE_TXCLEAR | PURGE_RXCLEAR, or 0x000C, empties
		/// both driver queues.
		/// </summary>
		public enum ePurgeFlags : uint
		{
			PURGE_TXABORT	=	0x0001,
			PURGE_RXABORT	=	0x0002,
			PURGE_TXCLEAR	=	0x0004,
			PURGE_RXCLEAR	=	0x0008
		}

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool PurgeComm(IntPtr nHandle, uint nFlag);
	
		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern uint GetLastError();

		/// <summary>
		/// On a handle opened with FILE_FLAG_OVERLAPPED, a false return can mean the read is still
		/// pending; GetOverlappedResult then waits for it or reports the byte count.
		/// </summary>
		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool ReadFile(IntPtr nHandle, 
			                                   byte[] buffer, 
			                                   uint nBytesToRead, 
			                                   out uint nBytesRead, 
			                                   ref OVERLAPPED ovlap);

		/// <summary>
		/// Same native entry point as ReadFile, but it takes the class form, so no ref is needed.
		/// </summary>
		[DllImport("Kernel32.dll", EntryPoint="ReadFile", CharSet=CharSet.Auto)]
		public static extern bool ReadFile2(IntPtr nHandle, 
			byte[] buffer, 
			uint nBytesToRead, 
			out uint nBytesRead, 
			OVERLAPPED2 ovlap);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool WriteFile(IntPtr nHandle, 
			                                    byte[] buffer, 
			                                    uint nBytesToWrite, 
			                                    ref uint nBytesWritten, 
			                                    ref OVERLAPPED ovlap);

		/// <summary>
		/// Same native entry point as WriteFile, taking the class form of OVERLAPPED.
		/// </summary>
		[DllImport("Kernel32.dll", EntryPoint="WriteFile", CharSet=CharSet.Auto)]
		public static extern bool WriteFile2(IntPtr nHandle, 
			byte[] buffer, 
			uint nBytesToWrite, 
			ref uint nBytesWritten, 
			OVERLAPPED2 ovlap);

		/// <summary>
		/// The usual pattern reads the current DCB here, changes fields such as BaudRate, and
		/// writes it back with SetCommState.
		/// </summary>
		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool GetCommState(IntPtr handle, ref DCB dcb);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool SetCommState(IntPtr handle, ref DCB dcb);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool GetOverlappedResult(IntPtr hFile, 
			                                              ref OVERLAPPED ovlap, 
			                                              ref uint nNumBytesTransferred, 
			                                              bool bWait);

		/// <summary>
		/// bManualReset decides whether the event stays signalled until reset; the handle goes into
		/// an OVERLAPPED hEvent.
		/// </summary>
		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern IntPtr CreateEvent(IntPtr objSecurityAttribs, 
			                                        bool bManualReset, 
			                                        bool bInitialState, 
			                                        string strName);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool GetCommTimeouts(IntPtr handle,
			                                          ref COMMTIMEOUTS timeouts);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool SetCommTimeouts(IntPtr handle,
			                                          ref COMMTIMEOUTS timeouts);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool SetupComm(IntPtr handle,
			                                    uint nInQueue,
			                                    uint nOutQueue);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool TransmitCommChar(IntPtr handle, char cChar);

		/// <summary>
		/// Mask of events that WaitCommEvent reports.
		/// </summary>
		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool SetCommMask(IntPtr handle, uint dwEvMask);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool WaitCommEvent(IntPtr handle, ref uint evMask, OVERLAPPED ovl);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool GetCommModemStatus(IntPtr handle, ref uint dwModemStatus);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool ClearCommError(IntPtr handle, ref uint nErrors, ref COMMSTAT stat);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool GetCommProperties(IntPtr handle, ref COMMPROP prop);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool EscapeCommFunction(IntPtr handle, uint nSignal);

		/// <summary>
		/// Bits in nSoundFlag choose whether strSound is read as a file name, an alias or a
		/// resource in hModule.
		/// </summary>
		[DllImport("winmm.dll", CharSet=CharSet.Auto)]
		public static extern bool PlaySound(string strSound, IntPtr hModule, uint nSoundFlag);

		[DllImport("Kernel32.dll", CharSet=CharSet.Auto)]
		public static extern bool FlushFileBuffers(IntPtr nHandle);

		[DllImport("Winmm.dll", CharSet=CharSet.Auto)]
		public static extern int waveOutOpen(ref int nHandle, 
			                                     uint nDvcID,
												 WAVEFORMATEX wfmt,
			                                     IntPtr callBack,
			                                     IntPtr callBackInst,
			                                     uint dwOpenFlags);
		/// <summary>
		/// Predefined registry root handles; a value is cast to UIntPtr before being passed as
		/// RegOpenKeyEx's hKey.
		/// </summary>
		public enum eRegFolders : long
		{
			HKEY_CLASSES_ROOT   =  0x80000000,
			HKEY_CURRENT_USER   =  0x80000001,
			HKEY_LOCAL_MACHINE  =  0x80000002,
			HKEY_USERS          =  0x80000003
		}
		public enum eKeyAccess : uint
		{
			None               = (0),
			QueryValue         = (0x1),
			SetValue           = (0x2),
			CreateSubKey       = (0x4),
			EnumerateSubKeys   = (0x8),
			Notify             = (0x10),
			CreateLink         = (0x20),

			/// <summary>
			/// Combines the single rights above with standard read or write rights: Read is 0x20000
			/// | QueryValue | EnumerateSubKeys | Notify = 0x20019, and Write is 0x20000 | SetValue
			/// | CreateSubKey = 0x20006.
			/// </summary>
			Read = (0x20019),
			Write = (0x20006),
			/// <summary>
			/// 0xF0000 combined with all six single rights, 0x3F.
			/// </summary>
			All = (0xF003f)
		}

		[DllImport("Winmm.dll", CharSet=CharSet.Auto)]
		public static extern IntPtr mmioOpen(string strFilename, ref MMIOINFO minfo, uint flags);

		[DllImport("Winmm.dll", CharSet=CharSet.Auto)]
		public static extern int mmioClose(IntPtr hIO, ushort flags);

		[DllImport("Advapi32.dll", CharSet=CharSet.Auto)]
		public static extern int RegOpenKeyEx(UIntPtr hKey, 
			                                      string strSubKey, 
			                                      uint nOptions, 
			                                      eKeyAccess sam, 
			                                      ref UIntPtr hNewKey);

		[DllImport("Advapi32.dll", CharSet=CharSet.Auto)]
		public static extern int RegEnumValue(UIntPtr hKey, 
			                                      uint nIndex, 
			                                      System.Text.StringBuilder strName, 
			                                      ref uint nNameLen, 
			                                      uint nRes, 
			                                      out uint nType, 
			                                      System.Text.StringBuilder strData, 
			                                      ref uint nDataLen);

		[DllImport("Advapi32.dll", CharSet=CharSet.Auto)]
		public static extern int RegCloseKey(UIntPtr hKey);		
	}
}
