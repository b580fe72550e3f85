using System;

namespace GalviDor
{
    /// <summary>
    /// The DeviciInfoArgs are passed to the event handler to indicate that a new remote
    /// device is available
    /// </summary>
    public class DeviceInfoArgs : EventArgs
    {
        /// <summary>
        /// Name is settable by handlers. DeviceID stays fixed once constructed.
        /// </summary>
        protected String m_strName;
        protected int m_nDeviceID;
	    
        /// <summary>
        /// Constructor used to create a new instance of the DeviceInfoArgs class.
        /// </summary>
        /// <param name="nDeviceID">ID of the remote device</param>
        /// <param name="strName">Name of the remote device</param>
        public DeviceInfoArgs(int nDeviceID, string strName) 
        {
            // DeviceID is read-only, so the ID passed here is the one every handler sees.
            m_nDeviceID = nDeviceID;
            m_strName = strName;
        }

        /// <summary>
        /// Name of the remote device
        /// </summary>
        public string Name
        {
            get { return m_strName; }
            set { m_strName = value; }
        }

        /// <summary>
        /// ID of the remote device
        /// </summary>
        public int DeviceID
        {
            get { return m_nDeviceID; }
        }
    }
}
