using System;

namespace GalviDor
{ 
	/// <summary>
	/// An enum used to store the encoding that an arriving data value is in. Opposed to
	/// the auto convert prop which causes Buddy to attempt to automatically catch and
	/// convert the data value if it can.
	/// </summary>
	public enum DataEncode 
	{
		/// <summary>
		/// Unicode Encoded Text
		/// </summary>
		UnicodeText		= 0x00,
		/// <summary>
		/// Byte Sequence
		/// </summary>
		ByteSequence	= 0x40,
		/// <summary>
		/// One Byte
		/// </summary>
		OneByte			= 0x80,
		/// <summary>
		/// Four Bytes
		/// </summary>
		FourByte		= 0xC0,
	}
}
