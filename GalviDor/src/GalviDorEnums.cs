using System;

namespace GalviDor
{
    /// <summary>
    /// IrServiceHB1 is an AND-ed value that tell you what type of IR/IrDA service the remote device is
    /// enabled for.
    /// </summary>
    public enum IrServiceHB1
    {
        /// <summary>
        /// Device is enabled for Plug-and-Play services
        /// </summary>
        HB_PnP = 0x01,
        /// <summary>
        /// Device is a Personal Digital Assistant
        /// </summary>
        HB_PDA_Palmtop = 0x02,
        /// <summary>
        /// Device is a computer
        /// </summary>
        HB_Computer = 0x04,
        /// <summary>
        /// Device is a Printer
        /// </summary>
        HB_Printer = 0x08,
        /// <summary>
        /// Device is enabled for modem access
        /// </summary>
        HB_Modem = 0x10,
        /// <summary>
        /// Device is enabled for faxing
        /// </summary>
        HB_Fax = 0x20,
        /// <summary>
        /// Device is enabled for LAN Access
        /// </summary>
        HB_LANAccess = 0x40,
        /// <summary>
        /// Device is enabled for extensions
        /// </summary>
        HB_Extension = 0x80, // Refers to Extension to Hint Byte 2
    };

    /// <summary>
    /// IrServiceHB2 provides an AND-ed value that tells you what type of IR/IrDA service the
    /// remote device is enabled for.
    /// </summary>
    public enum IrServiceHB2
    {
        /// <summary>
        /// Device is enabled for Telephony
        /// </summary>
        HB_Telephony = 0x01,
        /// <summary>
        /// Device is enabled for a file server
        /// </summary>
        HB_FileServer = 0x02,
        /// <summary>
        /// Device is enabled for IrCOMM services
        /// </summary>
        HB_IrCOMM = 0x04,
        /// <summary>
        /// Device is enabled for IrOBEX services
        /// </summary>
        HB_IrOBEX = 0x20,
        /// <summary>
        /// Device is enabled for extensions. More hints bytes will follow...
        /// </summary>
        HB_Extension = 0x80,    // N/A
    };

    /// <summary>
    /// Range of the user defined OBEX header IDs, 0x30 - 0x3F. The top two bits of a header
    /// byte carry the DataEncode, so the ID is compared after masking with 0x3F.
    /// </summary>
    public enum UserDefHdrs
    {
        USERHDR_FIRST = 0x30,
        USERHDR_LAST = 0x3F,
    };
}
