using System.Net.Sockets;

namespace GalviDor
{
    /// <summary>
    /// The DeviceConn is an internal class that the IRControl uses to maintain
	/// a collection of "connected" devices. It is really just a wrapper for the 
	/// IrDA socket.
    /// </summary>
    internal class DeviceConn
    {
        // The IrDA socket used to communicate with the remote device
        public Socket m_IRSocket;

        // OBEX protocol info. Valid after IssueConnect has been called and returned.
        public int m_OBEXVersion;       // Supported OBEX version
        /// <summary>
        /// Largest OBEX packet the remote device accepts; outgoing packets should not exceed it.
        /// </summary>
        public int m_MaxPktLen;         // Maximun OBEX packet length

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="socket">AF_IRDA socket (connected)</param>
        public DeviceConn(Socket socket)
        {
            // The socket is kept as given. This class does not connect, close or own its lifetime.
            m_IRSocket = socket;
        }
    };
};
