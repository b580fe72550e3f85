using System.Net.Sockets;

namespace GalviDor
{
	/// <summary>
	/// This event is fired when a new remote device has been detected. The event
	/// includes the name and the ID of the new remote device.
	/// </summary>
	public delegate void IRDeviceDetected(object sender, DeviceInfoArgs e);
	/// <summary>
	/// This event is fired when a connected to the remote device has ended.
	/// </summary>
	public delegate void IRError(object sender, IRErrorInfoArgs e);
	/// <summary>
	/// This event is fired once a file has been transferred. The event
	/// args tell whether the file was sent or received.
	/// </summary>
	public delegate void IRFileTransferred(object sender, FileTransferArgs e);
	/// <summary>
	/// This event occurs when a file is arriving. This is fired before any
	/// of the data is transferred. You can cancel the transfer by setting
	/// the FileInfoArgs.Cancel variable too true.
	/// </summary>
	public delegate void IRReceiveFile(object sender, FileInfoArgs e);
	/// <summary>
	/// This event occurs on update information regarding an send/receive in
	/// progress. The event handler exposes under the event handlers arguments
	/// the filename, total bytes to receive, and the bytes (data) received as
	/// it is received. This event is handy for using in updating a progress
	/// bar or something notify the end user on the status of the file(s) 
	/// transfer.
	/// </summary>
	public delegate void IRTransferringData(object sender, FileXFerUpdateArgs e);
	/// <summary>
	/// This event will be fired when the remote device is sending data back.
	/// Typically this is in response to a remote PUT. This event will be
	/// fired multiple times, especially if the data value being received is
	/// a string.
	/// </summary>
	public delegate void IRUserDefHdrData(object sender, UserDefinedHdrArgs e);
}
