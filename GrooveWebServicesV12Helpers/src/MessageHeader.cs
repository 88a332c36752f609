using System;

namespace GrooveWebServicesV12Helpers
{
	/// <summary>
	/// Header of a message: who sent it to whom. Built from recipient URIs for sending; the
	/// client fills in the sender (the identity that sends), ID and URI.
	/// </summary>
	public class MessageHeader
	{
		private GrooveMessagesWebService.MessageHeader m_MessageHeader;

		public MessageHeader(Account i_Account, string[] i_RecipientURIs)
			: this(i_Account, i_RecipientURIs, false, false)
		{
		}

		public MessageHeader(Account i_Account, string[] i_RecipientURIs, bool i_IsVoice, bool i_HasAttachments)
		{
			m_MessageHeader = new GrooveMessagesWebService.MessageHeader();
			m_MessageHeader.Recipients = Array.ConvertAll(i_RecipientURIs,
				uri => new GrooveMessagesWebService.MessageContact { URI = uri });
			m_MessageHeader.IsVoice = i_IsVoice;
			m_MessageHeader.HasAttachments = i_HasAttachments;
		}

		public MessageHeader(GrooveMessagesWebService.MessageHeader i_MessageHeader)
		{
			m_MessageHeader = i_MessageHeader;
		}

		public string ID { get { return m_MessageHeader.ID; } }

		public string URI { get { return m_MessageHeader.URI; } }

		/// <summary>New, Opened, Sent, Inbox, ...</summary>
		public string Category { get { return m_MessageHeader.Category.ToString(); } }

		/// <summary>Display name of the sender.</summary>
		public string Sender { get { return m_MessageHeader.Sender == null ? null : m_MessageHeader.Sender.Name; } }

		public MessageContact[] Recipients
		{
			get
			{
				return Array.ConvertAll(m_MessageHeader.Recipients ?? new GrooveMessagesWebService.MessageContact[0],
					contact => new MessageContact(contact));
			}
		}

		public bool HasAttachments { get { return m_MessageHeader.HasAttachments; } }

		public GrooveMessagesWebService.MessageHeader RawMessageHeader { get { return m_MessageHeader; } }
	}
}
