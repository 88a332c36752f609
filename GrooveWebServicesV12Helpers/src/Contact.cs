/*
 * Wraps contact records of two services, each giving its name and URI: Contact wraps a record of
 * the contacts service, and ContactSummary wraps one of the events service.
 * CreateInitializedContactsWebService points a contacts proxy at a target URI on the context's
 * host. It sends the given identity URL, the context's request key and its timeout with each call.
 */
namespace GrooveWebServicesV12Helpers
{
	using GrooveWebServicesV12Helpers.GrooveContactsWebService;

	/// <summary>A contact of a contact directory, as a fetch returns it.</summary>
	public class Contact
	{
		GrooveContactsWebService.Contact m_Contact;

		public Contact(Account i_Account, GrooveContactsWebService.Contact i_Contact)
		{
			m_Contact = i_Contact;
		}

		public string Name { get { return m_Contact.Name; } }

		public string URI { get { return m_Contact.URI; } }

		public static GrooveContacts CreateInitializedContactsWebService(string i_IdentityURL, string i_TargetURI, Context i_Context)
		{
			GrooveContacts grooveContacts = new GrooveContacts();
			grooveContacts.GrooveRequestHeaderValue = new GrooveContactsWebService.GrooveRequestHeader();
			grooveContacts.GrooveRequestHeaderValue.GrooveIdentityURL = i_IdentityURL;
			grooveContacts.GrooveRequestHeaderValue.GrooveRequestKey = i_Context.RequestKey;
			// The target URI is appended to the host as given, so it has to begin with a slash.
			grooveContacts.Url = i_Context.Host + i_TargetURI;
			grooveContacts.Timeout = i_Context.Timeout;
			return grooveContacts;
		}
	}

	/// <summary>A contact as a directory search lists it.</summary>
	public class ContactSummary
	{
		GrooveEventsWebService.ContactSummary m_ContactSummary;

		public ContactSummary(GrooveEventsWebService.ContactSummary i_ContactSummary)
		{
			m_ContactSummary = i_ContactSummary;
		}

		public string Name { get { return m_ContactSummary.Name; } }

		public string URI { get { return m_ContactSummary.URI; } }
	}
}
