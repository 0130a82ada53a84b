using System;
using System.Collections;
using System.Runtime.Remoting.Channels;

namespace Galtarix.RENLETEC.Remoting
{
	/// <summary>
	/// Client formatter sink provider of the Capture HTTP channels: messages go out in binary
	/// form, which the server's binary sink (behind its SOAP sink) reads.
	/// </summary>
	public class CaptureClientFormatterSinkProvider : IClientFormatterSinkProvider
	{
		private IClientChannelSinkProvider m_oNext;

		public IClientChannelSinkProvider Next
		{
			get { return m_oNext; }
			set { m_oNext = value; }
		}

		public IClientChannelSink CreateSink(IChannelSender channel, string url, object remoteChannelData)
		{
			BinaryClientFormatterSinkProvider oProvider = new BinaryClientFormatterSinkProvider();
			oProvider.Next = m_oNext;
			return oProvider.CreateSink(channel, url, remoteChannelData);
		}
	}
}
