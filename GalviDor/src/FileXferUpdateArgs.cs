using System;

namespace GalviDor
{
    /// <summary>
    /// The FileXferUpdate class contains information about the progress made on a file
    /// being transferred. It is also used to allow the handler to abort a file transfer
    /// in the middle of a transfer.
    /// </summary>
    public class FileXFerUpdateArgs : EventArgs
    {
        /// <summary>
        /// Sizes are int, so the byte counts of one transfer are limited to int range.
        /// </summary>
        protected int	m_nDeviceID;
        protected String	m_strFileName;
        protected int	m_nTotalBytes;
        protected int	m_nBytesSent;
        protected bool	m_bAbort;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="nDeviceID">ID of the remote device</param>
        /// <param name="strFileName">Name of the file being received or transferred</param>
        /// <param name="nTotalBytes">Total bytes to be transferred</param>
        /// <param name="nBytesSent">Total number of bytes sent up to this point</param>
        public FileXFerUpdateArgs(int nDeviceID, String strFileName, 
                          int nTotalBytes, int nBytesSent) 
        {
            m_nDeviceID = nDeviceID;
            m_strFileName = strFileName;
            m_nTotalBytes = nTotalBytes;
            // Cumulative count. Progress is BytesSent / TotalBytes, e.g. 2048 of 8192 is 25%.
            m_nBytesSent = nBytesSent;
            // Starts false. The transfer only stops if a handler sets Abort, and bytes already
            // moved stay on both sides.
            m_bAbort = false;
        }

        /// <summary>
        /// Name of the file being transferred
        /// </summary>
        public String FileName
        {
            get { return m_strFileName; }
        }

        /// <summary>
        /// ID of the remote device.
        /// </summary>
        public int DeviceID
        {
            get { return m_nDeviceID; }
        }
        
        /// <summary>
        /// Total number of bytes to be transferred.
        /// </summary>
        public int TotalBytes
        {
            get { return m_nTotalBytes; }
        }

        /// <summary>
        /// Number of bytes sent so far.
        /// </summary>
        public int BytesSent
        {
            get { return m_nBytesSent; }
        }

        /// <summary>
        /// Setting this variable to true will cause the file transfer to be cancelled, with
        /// the file being partial on the remote device and on the local device.
        /// </summary>
        public bool Abort
        {
            get { return m_bAbort; }
            set { m_bAbort = value; }
        }
    }
}
