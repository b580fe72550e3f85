using System;
using System.Text;

namespace GalviDor { 
	/// <summary>
	/// This class holds some OBEX headers. It is called by IRControl to 
	/// construct a couple of OBEX headers. The user should not be using this 
	/// class.
	/// </summary>
	public class OBEX_Headers
	{

		/// <summary>
		/// A PUT OBEX command. Used to send files or objects to remote device.
		/// </summary>
		public const byte OBEX_PUT				= 0x02;
		/// <summary>
		/// A GET OBEX command. Used to request files or objects from remote device.
		/// </summary>
		public const byte OBEX_GET				= 0x03;
		/// <summary>
		/// The last PUT OBEX command in a series of PUTs that are sent to transfer a
		/// file or an object.
		/// </summary>
		public const byte OBEX_PUT_FINAL		= 0x82;
		/// <summary>
		/// Connects to remote device. All OBEX sessions must start with this command.
		/// </summary>
		public const byte OBEX_CONNECT			= 0x80;
		/// <summary>
		/// The last GET OBEX command in a series of GETs that are sent to transfer a
		/// file or an object.
		/// </summary>
		public const byte OBEX_GET_FINAL		= 0x83;
		/// <summary>
		/// Disconnect to remote device. 
		/// </summary>
		public const byte OBEX_DISCONNECT		= 0x81;
		/// <summary>
		/// Used to browse a remote devices directory structure.
		/// </summary>
		public const byte OBEX_SET_PATH			= 0x85;
		/// <summary>
		/// Either you or the remote device has aborted the data transfer.
		/// </summary>
		public const byte OBEX_ABORT			= 0xFF;

		/// <summary>
		/// Continue
		/// </summary>
		public const byte OBEX_CONTINUE			= 0x90;
		/// <summary>
		/// Command has been successfully processed
		/// </summary>
		public const byte OBEX_SUCCESS			= 0xA0;
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_CREATED			= 0xA1;
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_ACCEPTED			= 0xA2;
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_RESET_CONTENT	= 0xA5;
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_MULI_CHOICE		= 0xB0;
		/// <summary>
		/// Request has been forbidden
		/// </summary>
		public const byte OBEX_BAD_REQUEST		= 0xC0;
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_UNAUTHORIZED		= 0xC1; 
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_PAYMENT_REQD		= 0xC2; 
		/// <summary>
		/// The server understood the command, however, will not execute
		/// </summary>
		public const byte OBEX_FORBIDDEN		= 0xC3; 
		/// <summary>
		/// Request was not satisfied
		/// </summary>
		public const byte OBEX_NOT_FOUND		= 0xC4; 
		/// <summary>
		/// Request was not allowed
		/// </summary>
		public const byte OBEX_NOT_ALLOWED		= 0xC5; 
		/// <summary>
		/// The request could not be acceptable to the requested name
		/// </summary>
		public const byte OBEX_NOT_ACCEPT		= 0xC6; 
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_PROXY_AUTH_REQ	= 0xC7; 
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_REQ_TIMEOUT		= 0xC8; 
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_CONFLICT			= 0xC9; 
		/// <summary>
		/// One file or content has moved from the originating location and unknown forwarding
		/// address
		/// </summary>
		public const byte OBEX_GONE				= 0xCA; 
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_LENGTH_REQ		= 0xCB; 
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_PRECOND_FAIL		= 0xCC; 
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_REQ_ENT_TOLARGE	= 0xCD; 
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_REQ_URL_TOLARGE	= 0xCE; 
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_UNSUP_MEDIA		= 0xCF; 
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_NOT_IMPL			= 0xD1; 

		/// <summary>
		/// Same value as OBEX_BAD_REQUEST; one is a header ID, the other a response code.
		/// </summary>
		public const byte OBEX_COUNT            = 0xC0;
		/// <summary>
		/// Name of the file or object
		/// </summary>
		public const byte OBEX_NAME             = 0x01;
		/// <summary>
		/// MIME type
		/// </summary>
		public const byte OBEX_TYPE             = 0x42;
		/// <summary>
		/// The number of bytes for the file or object
		/// </summary>
		public const byte OBEX_LENGTH           = 0xC3;
		/// <summary>
		/// Time (ISO Format)
		/// </summary>
		public const byte OBEX_TIME_ISO         = 0x44;
		/// <summary>
		/// Time
		/// </summary>
		public const byte OBEX_TIME_4BYT        = 0xC4;
		/// <summary>
		/// Description
		/// </summary>
		public const byte OBEX_DESCRIPTION      = 0x05;
		/// <summary>
		/// Device specific param? 
		/// </summary>
		public const byte OBEX_TARGET           = 0x46;
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_HTTP             = 0x47;
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_BODY             = 0x48;
		/// <summary>
		/// Not used
		/// </summary>
		public const byte OBEX_END_OF_BODY      = 0x49;
		/// <summary>
		/// Header IDs share the top-two-bit encoding of DataEncode, e.g. 0x4A is a byte sequence
		/// and 0xCB a four-byte value.
		/// </summary>
		public const byte OBEX_WHO              = 0x4A;
		/// <summary>
		/// Connect ID
		/// </summary>
		public const byte OBEX_CONNECT_ID       = 0xCB;
		public const byte OBEX_CREATOR_ID       = 0xCF;
		/// <summary>
		/// WAN UUID
		/// </summary>
		public const byte OBEX_WAN_UUID         = 0x50;

		/// <summary>
		/// Used as the version byte in connect packets.
		/// </summary>
		public const byte OBEX_VERSION          = 0x10;
		public const byte OBEX_CONNECT_FLAGS    = 0x00;
		
		

		/// <summary>
		/// Builds the 7-byte CONNECT packet with no headers.
		/// </summary>
		public static byte[] Connect_Hdr( )
		{
			byte[] Header = new Byte[7];
			/*
			 * Opcode (0x80 = Connect)
			 */
			Header[0] = 0x80; /* Connect */
   
			/* 
			 * Length Hi Byte
			 * Length Lo Byte
			 */
			Header[1] = 0x00;
			// The packet length counts every byte, opcode included, so 7 here.
			Header[2] = 0x07;

			/* 
			 * Version Number
			 * Flags 
			 * Packet Length Hi Byte
			 * Packet Length Lo Byte
			 */
			Header[3] = 0x10;
			Header[4] = 0x00;
			// Maximum packet size offered is 0x0800, i.e. 2048 bytes.
			Header[5] = 0x08;
			Header[6] = 0x00;
		
			return Header;
		}

		/// <summary>
		/// Constructs an OBEX header for connecting to the defualt folder browse.
		/// </summary>
		public static byte[] ConnectFolderBrowser_Hdr( )
		{
			// 7 bytes of CONNECT fields plus a 19-byte Target header make 26 (0x1A).
			byte[] Header = new Byte[26];
			/*
			 * Opcode (0x80 = Connect)
			 */
			Header[0] = 0x80; /* Connect */

			/* 
			 * Length Hi Byte
			 * Length Lo Byte
			 */
			Header[1] = 0x00;
			Header[2] = 0x1A;

			/* 
			 * Version Number
			 * Flags 
			 * Packet Length Hi Byte
			 * Packet Length Lo Byte
			 */
			Header[3] = 0x10;
			Header[4] = 0x00;
			// Maximum packet size offered is 0x2000, i.e. 8192 bytes.
			Header[5] = 0x20;
			Header[6] = 0x00;

			/*
			 * Header Type ID - Target
			 * Length Hi Byte
			 * Length Lo Byte
			 */
			Header[7] = 0x46;
			Header[8] = 0x00;
			// The Target header length covers its own 3 bytes plus the 16-byte UUID: 19 (0x13).
			Header[9] = 0x13;

			/*
			 * Folder browsing service UUID
			 */
			Header[10] = 0xF9;
			Header[11] = 0xEC;
			Header[12] = 0x7B;
			Header[13] = 0xC4;
			Header[14] = 0x95;
			Header[15] = 0x3C;
			Header[16] = 0x11;
			Header[17] = 0xD2;
			Header[18] = 0x98;
			Header[19] = 0x4E;
			Header[20] = 0x52;
			Header[21] = 0x54;
			Header[22] = 0x00;
			Header[23] = 0xDC;
			Header[24] = 0x9E;
			Header[25] = 0x09;

			return Header;
		} 

        
		/// <summary>
		/// Not used
		/// </summary>
		public static byte[] ConnectCount_Hdr( int count )
		{
			// 7 CONNECT bytes plus a 5-byte Count header make 12 bytes.
			Byte[] Hdr = new Byte[12];
			/*
			 * Opcode (0x80 = Connect)
			 */
			Hdr[0] = 0x80; /* Connect */
   
			/* 
			 * Length Hi Byte
			 * Length Lo Byte
			 */
			Hdr[1] = 0x00;
			Hdr[2] = 0x0c;

			/* 
			 * Version Number
			 * Flags 
			 * Packet Length Hi Byte
			 * Packet Length Lo Byte
			 */

			Hdr[3] = 0x10;
			Hdr[4] = 0x00;
			Hdr[5] = 0x08;
			Hdr[6] = 0x00;
			/*
			 * Header Type ID - Count
			 */
			Hdr[7] = 0xC0;
			Hdr[8] = 0x00;
			Hdr[9] = 0x00;
			Hdr[10] = 0x00;
			// Only the low byte of count is sent, so counts above 255 wrap around.
			Hdr[11] = (byte) count;
		
			return Hdr;
		}

		/// <summary>
		/// Constructs an OBEX header used to disconnect from the remote device.
		/// </summary>
		public static byte[] Disconnect_Hdr( )
		{
			// DISCONNECT with no headers is 3 bytes: opcode and a 2-byte length.
			byte[] Hrd = new Byte[3];
			/*
			 * Opcode (0x81 = Disconnet)
			 */
			Hrd[0] = 0x81; /* Disconnect */
   
			/* 
			 * Length Hi Byte
			 * Length Lo Byte
			 */
			Hrd[1] = 0x00;
			Hrd[2] = 0x03;
    
			return Hrd;
		}

		/// <summary>
		/// Constructs an OBEX header used to tell the remote device to abandon
		/// an in progress data transfer
		/// </summary>
		public static byte[] Abort_Hdr( )
		{
			// ABORT with no headers is 3 bytes: opcode and a 2-byte length.
			byte[] Hrd = new Byte[3];
			/*
			 * Opcode (0xff = Abort)
			 */
			Hrd[0] = 0xff; /* Abort */
   
			/* 
			 * Length Hi Byte
			 * Length Lo Byte
			 */
			Hrd[1] = 0x00;
			Hrd[2] = 0x03;

			return Hrd;
		}

		/// <summary>
		/// Constructs an OBEX get header for the default vCard type
		/// </summary>
		public static byte[] GetDefaultvCard_Hdr( )
		{
			ASCIIEncoding encoding = new ASCIIEncoding( );



			// The trailing null is part of the type text. The GetBytes result is 13 bytes.
			byte[] vCard = encoding.GetBytes( "text/x-vcard\0"); // 12 chars + Null char.
			byte[] Header = new Byte[vCard.Length+9];

			// Get header
			Header[0] = 0x03;
			Header[1] = 0x00;
			// Only a low length byte is written, so the packet must stay under 256 bytes. Here it
			// is 13 + 9 = 22.
			Header[2] = (byte) (vCard.Length + 9);
			// Header ID - Name
			Header[3] = 0x01; 
			// Name Len Hi Byte
			Header[4] = 0x00;
			// Name Len Lo Byte
			Header[5] = 0x03;

			// Type ID - Type
			Header[6] = 0x42;

			// Min text len
			Header[7] = 0x00;
			// The type header length includes its own 3 bytes: 13 + 3 = 16.
			Header[8] = (byte) (vCard.Length + 3);

			// Text
			Array.Copy( vCard, 0, Header, 9, vCard.Length);

			return Header;
		}
    
		/// <summary>
		/// Constructs an OBEX get header used to get the capabilities
		/// </summary>
		public static byte[] GetCapability_Hdr( )
		{
			ASCIIEncoding encoding = new ASCIIEncoding( );

			byte[] cap = encoding.GetBytes( "x-obex/capability\0"); // 17 chars + Null char.
			// 3 bytes of GET opcode and length plus a 3-byte Type header prefix make 6, so 18 + 6
			// = 24 in total.
			byte[] Header = new Byte[cap.Length+6];

			Header[0] = 0x03;
			Header[1] = 0x00;
			Header[2] = (byte) (cap.Length + 6);
    	
			/* Type ID - Type */
			Header[3] = 0x42;
    	
			/* Min Text Len */
			Header[4] = 0x00;
			// 18 type bytes plus 3 header bytes give 21.
			Header[5] = (byte) (cap.Length + 3);
    	
			/* Text */
			Array.Copy( cap, 0, Header, 6, cap.GetLength(0));
    
			return Header;
		}
	}
}
