/*
 * Wraps a message's body and attachments, either built here for sending, with attachments
 * unwrapped through RawMessageAttachment, or taken over from a received message.
 */
using System;

namespace GrooveWebServicesV12Helpers
{
	/// <summary>Body and attachments of a message.</summary>
	public class MessageContent
	{
		private GrooveMessagesWebService.MessageContent m_MessageContent;

		public MessageContent(Account i_Account, string i_Body)
			: this(i_Account, i_Body, new MessageAttachment[0])
		{
		}

		public MessageContent(Account i_Account, string i_Body, MessageAttachment[] i_Attachments)
		{
			m_MessageContent = new GrooveMessagesWebService.MessageContent();
			m_MessageContent.Body = i_Body;
			// Array.ConvertAll throws ArgumentNullException for a null i_Attachments; the shorter
			// constructor passes an empty array instead.
			m_MessageContent.Attachments = Array.ConvertAll(i_Attachments, attachment => attachment.RawMessageAttachment);
		}

		public MessageContent(GrooveMessagesWebService.MessageContent i_MessageContent)
		{
			m_MessageContent = i_MessageContent;
		}

		public string Body { get { return m_MessageContent.Body; } }

		public MessageAttachment[] Attachments
		{
			get
			{
				// A record with no attachment array reads as an empty array, and each read makes
				// new wrappers.
				return Array.ConvertAll(m_MessageContent.Attachments ?? new GrooveMessagesWebService.MessageAttachment[0],
					attachment => new MessageAttachment(attachment));
			}
		}

		public GrooveMessagesWebService.MessageContent RawMessageContent { get { return m_MessageContent; } }
	}
}
