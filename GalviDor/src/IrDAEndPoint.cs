using System;
using System.Net;
using System.Net.Sockets;

namespace GalviDor {

	/// <summary>
	/// The IrDAEndPoint class is used to transfer IRDA addressing information. It is used in
	/// conjunction with the IRSocket, IRListner and the IRControl classes to establish IRDA
	/// connections and to transfer information.
	/// </summary>

	public class IrDAEndPoint : EndPoint {

		/// <summary>
		/// Holds up to 24 characters, each at most 0xFF, so it serializes as one byte per
		/// character.
		/// </summary>
		private string m_serviceName;
		/// <summary>
		/// Always 4 bytes. The property copies in and out, so callers never share this array.
		/// </summary>
		private byte[] m_irdaDeviceID = new byte[4];

		/// <summary>
		/// The ServiceName is used to establish connections to specific services.
		/// The local device must know the service name to which it is connecting.
		/// </summary>
		public string ServiceName {
			get { 
				return m_serviceName; 
			}
			set { 
				if (value == null)
					throw new ArgumentNullException();

				m_serviceName = value; 
			}
		}

		/// <summary>
		/// This readonly properly returns the IrDA device ID of the remote device.
		/// It is used to connect to a specific device by passing it in the IRDAEndPoint
		/// constructor.
		/// </summary>
		public Byte[] DeviceID
		{
			// A copy is returned, so changing it does not change the endpoint.
			get { 
				Byte[] deviceID = new Byte[4];
				deviceID[0] = m_irdaDeviceID[0];	
				deviceID[1] = m_irdaDeviceID[1];	
				deviceID[2] = m_irdaDeviceID[2];	
				deviceID[3] = m_irdaDeviceID[3];	
				return deviceID; 
			}
			set { 
				if (value == null)
					throw new ArgumentNullException();

				if (value.Length != 4)
					throw new ArgumentException();

				m_irdaDeviceID[0] = value[0];	
				m_irdaDeviceID[1] = value[1];	
				m_irdaDeviceID[2] = value[2];	
				m_irdaDeviceID[3] = value[3];	
			}
		}
		
		/// <summary>
		/// EndPoint constructor
		/// </summary>
		/// <param name="irdaDeviceID">Valid IRDA device ID</param>
		/// <param name="serviceName">24 byte ANSI string identifying the name of the required service</param>
		/// <exception cref="System.ArgumentException">
		/// <para>irdaDeviceID size is not 4 bytes.</para>
		/// <para>--or--</para>
		/// <para>serviceName length is greater than 24 bytes.</para>
		/// </exception>
		public IrDAEndPoint(byte[] irdaDeviceID, string serviceName) 
		{
			// There must be a valid IrDA deviceID
			if (irdaDeviceID == null || irdaDeviceID.Length != 4)
				throw new ArgumentException();

			// And a valid IrDA service name
			if (serviceName == null || serviceName.Length == 0 || serviceName.Length > 24)
				throw new ArgumentException();

			// All characters in service name have to be ASCII
			for (int i=0; i < serviceName.Length; i++)
				if (serviceName[i]>0xFF)
					throw new ArgumentException();

			// Copied element by element so later changes to the caller's array do not affect this
			// endpoint.
			for (int i=0; i<4; i++)
				m_irdaDeviceID[i] = irdaDeviceID[i];

			m_serviceName = serviceName;
		}


		///<summary>
		///<para>
		///This method returns the Internetwork (AF_IRDA) address family that is used
		///when an IrDA end point is created.
		///</para>
		///</summary>
		public override AddressFamily AddressFamily 
		{
			get { return AddressFamily.Irda; }
		}


		///<summary>
		///<para>
		///This method stores the IRDA address of the end point object into an SocketAddress array
		///which is then used by the IRSocket object to make a Connect call.
		///</para>
		///</summary>
		public override SocketAddress Serialize() 
		{
			//<template>
			// struct SOCKADDR_IRDA {
			//   ADDRESS_FAMILY irdaAddressFamily; // AF_IRDA
			//    u_char irdaDeviceID[4];
			//    char irdaServiceName[25];
			// 
			//    // This is used internally by Winsock 2. It must be initialized!
			//    u_char irdaAddressInfo[7];       
			// };
			//

			SocketAddress socketAddress = new SocketAddress(AddressFamily.Irda, 32);

			// The last byte of irdaAddressInfo is cleared; the sockaddr layout above requires it
			// to be initialized.
			socketAddress[31] = (byte)0; //irdaAddressInfo[6]
        
			// Bytes 0–1 hold the address family, so the device ID starts at offset 2 and the
			// service name at 6.
			int i = 0;
			for (; i < 4; ++i)
				socketAddress[2+i] = m_irdaDeviceID[i]; //irdaDeviceID[4]

			i = 0;
			// Characters are truncated to one byte each; the constructor only allows values up to
			// 0xFF.
			for (; i < m_serviceName.Length; ++i)
				socketAddress[6 + i] = (byte) m_serviceName[i]; //irdaServiceName[25]

			// Make sure that ServiceName is zero terminated
			for (; i < 25; ++i)
				socketAddress[6 + i] = (byte) 0; //irdaServiceName[25]

			return socketAddress;
		}


		/// <summary>
		/// This method is called internally by .NET when a new connection is requested. 
		/// It is usually not called send by the calling app.
		/// </summary>
		public override EndPoint Create(SocketAddress sockaddr) 
		{
			byte[] irdaDeviceID = new byte[4];
			int i;

			//<template>
			// struct SOCKADDR_IRDA {
			//   ADDRESS_FAMILY irdaAddressFamily; // AF_IRDA
			//   u_char irdaDeviceID[4];
			//   char irdaServiceName[25];
			//
			//   // This is used internally by Winsock 2.
			//   u_char irdaAddressInfo[7];       
			//};
			//

			// Get device ID
			for (i=0; i < 4; ++i)
				irdaDeviceID[i] = sockaddr[2+i]; //irdaDeviceID[4]

			// Get service name
			// It has to be null terminated, so we don't have to read past 25 characters
			for (i=6; sockaddr[i]!=0; ++i);

			// The name length is the distance to the first zero byte, e.g. a zero at offset 12
			// gives a 6-character name.
			char[] serviceMarshal = new char[i-6];

			for (int j=0; j< serviceMarshal.Length; ++j)
				serviceMarshal[j] = (char) sockaddr[6+j]; //irdaServiceName[25]

			// The IrDAEndPoint constructor throws on an empty or over-long name, so such an
			// address cannot be turned into an endpoint.
			return new IrDAEndPoint(irdaDeviceID, new string(serviceMarshal,0,serviceMarshal.Length));
		}
	}
}
