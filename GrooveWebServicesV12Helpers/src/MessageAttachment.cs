/*
 * Wraps a messages-service attachment, either built here from a name, type and URI for sending or
 * taken over from a received message; RawMessageAttachment hands the inner record to
 * MessageContent when a message is built.
 */
namespace GrooveWebServicesV12Helpers
{
	/// <summary>A file or voice attachment of a message.</summary>
	public class MessageAttachment
	{
		public enum AttachmentType
		{
			Voice = 0,
			File = 1,
			Unknown = 2,
		}

		private GrooveMessagesWebService.MessageAttachment m_MessageAttachment;

		/// <summary>An attachment to send: the client reads the file at i_URI.</summary>
		public MessageAttachment(string i_DisplayName, AttachmentType i_Type, string i_URI)
		{
			m_MessageAttachment = new GrooveMessagesWebService.MessageAttachment();
			m_MessageAttachment.DisplayName = i_DisplayName;
			// The two enums are cast by number (Voice 0, File 1, Unknown 2), so their values must
			// stay equal; the cast checks nothing.
			m_MessageAttachment.Type = (GrooveMessagesWebService.AttachmentType)i_Type;
			m_MessageAttachment.URI = i_URI;
		}

		public MessageAttachment(GrooveMessagesWebService.MessageAttachment i_MessageAttachment)
		{
			m_MessageAttachment = i_MessageAttachment;
		}

		public string DisplayName { get { return m_MessageAttachment.DisplayName; } }

		/// <summary>Size in bytes.</summary>
		public long Size { get { return m_MessageAttachment.Size; } }

		public AttachmentType Type { get { return (AttachmentType)m_MessageAttachment.Type; } }

		public string URI { get { return m_MessageAttachment.URI; } }

		internal GrooveMessagesWebService.MessageAttachment RawMessageAttachment { get { return m_MessageAttachment; } }
	}
}
