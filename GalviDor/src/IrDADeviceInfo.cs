using System;
using System.Text;

namespace GalviDor
{
	/// <summary>
	/// This class is used to store the device information for each discovered device.
	/// This class is used internally by Buddy
	/// </summary>
	public class IrDADeviceInfo
	{
		/// <summary>
		/// Each device entry in the buffer is 29 bytes: 4 ID bytes, a name field through offset 25,
		/// 2 hint bytes and a charset byte.
		/// </summary>
		public static int Size = 29;
		/// <summary>
		/// Device name
		/// </summary>
		public string mdeviceName;
		/// <summary>
		/// Device ID
		/// </summary>
		public byte[] mdeviceID = new byte[4];
		/// <summary>
		/// IrIAP Device Category (LSB)
		/// </summary>
		public byte mhint1;
		/// <summary>
		/// IrIAP Device Category (MSB)
		/// </summary>
		public byte mhint2;
		/// <summary>
		/// Character Set. 0x00 for ANSI, 0xFF for Unicode
		/// </summary>
		public byte mCharset;

		/// <summary>
		/// Parse the Device Info Array, this class maps to
		/// </summary>
		public void build( byte[] Buffer, int offset) 
		{
			int j=0;
			for (; j<4; j++)
				mdeviceID[j] = Buffer[j+offset];

            

			// The name ends at the first zero byte after the ID. The zero must be there, or the
			// scan runs past the name field.
			for (; Buffer[offset+j]!=0; j++);

			// The name is decoded as ASCII whatever mCharset says.
			mdeviceName = Encoding.ASCII.GetString(Buffer, offset+4, j-4);
            

			mhint1 = Buffer[offset+26];
			mhint2 = Buffer[offset+27];
			mCharset = Buffer[offset+28];
		}

		/// <summary>
		/// Converts the byte array mdeviceID into an int
		/// </summary>
		public int GetDeviceID()
		{
			int retDevId = 0;

			for (int j=0; j<4; j++)
				retDevId = (retDevId | (mdeviceID[j]<<((3-j)*8))); 

			return retDevId;
		}

	}
}
