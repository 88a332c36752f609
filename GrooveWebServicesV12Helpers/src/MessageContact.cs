/*
 * Wraps a contact record of the messages service and exposes only its display name.
 */
namespace GrooveWebServicesV12Helpers
{
	/// <summary>Sender or recipient of a message.</summary>
	public class MessageContact
	{
		private GrooveMessagesWebService.MessageContact m_MessageContact;

		public MessageContact(GrooveMessagesWebService.MessageContact i_MessageContact)
		{
			m_MessageContact = i_MessageContact;
		}

		public string Name { get { return m_MessageContact.Name; } }
	}
}
