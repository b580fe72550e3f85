using System;

namespace GalviDor
{
    /// <summary>
    /// The FileTransfer Args class (and derived classes) are passed to the 
    /// handlers from the remote device to which the file is being sent.
    /// </summary>
    public class FileTransferArgs : EventArgs
    {
        /// <summary>
        /// All fields are set once in the constructor and exposed read-only.
        /// </summary>
        protected String m_strFileName;
        protected int m_nDeviceID;
        protected String m_strDeviceName;
        protected bool m_bSent;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="nDeviceID">ID of the remote device</param>
        /// <param name="strDeviceName">Name of the remote device</param>
        /// <param name="strFileName">Name of the file</param>
        /// <param name="bSent">Data direction</param>
        public FileTransferArgs(int nDeviceID, string strDeviceName, string strFileName, bool bSent) 
        {
            // Same device ID form as DeviceInfoArgs, so handlers can match transfer events to
            // detected devices.
            m_nDeviceID = nDeviceID;
            m_strDeviceName = strDeviceName;
            m_strFileName = strFileName;
            // True for an outgoing file, false for an incoming one.
            m_bSent = bSent;
        }

        /// <summary>
        /// Name of the file
        /// </summary>
        public string FileName
        {
            get { return m_strFileName; }
        }

        /// <summary>
        /// ID of the remote device
        /// </summary>
        public int DeviceID
        {
            get { return m_nDeviceID; }
        }

        /// <summary>
        /// Name of the remove device
        /// </summary>
        public string DeviceName
        {
            get { return m_strDeviceName; }
        }

        /// <summary>
        /// Sent (true = sent, false = received)
        /// </summary>
        public bool Sent
        {
            get { return m_bSent; }
        }
    }
}
