/*
 * Wraps a message record from the messages service and hands out a new MessageHeader or
 * MessageContent wrapper over its parts on each read. CreateInitializedMessagesWebService returns
 * a messages proxy with the identity URL and request key in its header, Url set to the context's
 * host plus the target URI, and the context's timeout.
 */
using GrooveWebServicesV12Helpers.GrooveMessagesWebService;

namespace GrooveWebServicesV12Helpers
{
	/// <summary>A message of an account: its header and its content.</summary>
	public class Message
	{
		private GrooveMessagesWebService.Message m_Message;

		public Message(GrooveMessagesWebService.Message i_Message)
		{
			m_Message = i_Message;
		}

		public MessageHeader Header { get { return new MessageHeader(m_Message.Header); } }

		public MessageContent Content { get { return new MessageContent(m_Message.Content); } }

		public static GrooveMessages CreateInitializedMessagesWebService(string i_IdentityURL, string i_TargetURI, Context i_Context)
		{
			GrooveMessages grooveMessages = new GrooveMessages();
			grooveMessages.GrooveRequestHeaderValue = new GrooveRequestHeader();
			grooveMessages.GrooveRequestHeaderValue.GrooveIdentityURL = i_IdentityURL;
			grooveMessages.GrooveRequestHeaderValue.GrooveRequestKey = i_Context.RequestKey;
			grooveMessages.Url = i_Context.Host + i_TargetURI;
			grooveMessages.Timeout = i_Context.Timeout;
			return grooveMessages;
		}
	}
}
