using System;

namespace GalviDor
{
    /// <summary>
    /// This class is a parameter in the user defined event handler. It is used to 
    /// make a place holder for user data and type of user data.
    /// </summary>
    public class UserDefinedHdrArgs : EventArgs
    {
        /// <summary>
        /// Read-only after construction; UserData must be interpreted by DataType.
        /// </summary>
        protected int m_nDeviceID;
        protected DataEncode m_eDataType;
        protected Object m_objData;

        /// <summary>
        /// This is the constructor to create an instance of the UserDefinedHdrArgs class.
        /// </summary>
        /// <param name="nDeviceID">ID of the remote device</param>
        /// <param name="eDataType">(See Datatype)</param>
        /// <param name="objData">The user data</param>
        public UserDefinedHdrArgs(int nDeviceID, DataEncode eDataType, Object objData) 
        {
            m_nDeviceID = nDeviceID;
            // DataEncode values match the top two bits of an OBEX header ID: 0x00 text, 0x40
            // bytes, 0x80 one byte, 0xC0 four bytes.
            m_eDataType = eDataType;
            m_objData = objData;
        }

        /// <summary>
        /// This property holds the user data.
        /// </summary>
        public Object UserData
        {
            get { return m_objData; }
        }

        /// <summary>
        /// A reference to the DataEncode enum. It holds the enum is says the variant is.
        /// </summary>
        public DataEncode DataType
        {
            get { return m_eDataType; }
        }

        /// <summary>
        /// A device id of the device
        /// </summary>
        public int DeviceID
        {
            get { return m_nDeviceID; }
        }
    }
}
