// Stand-in for the collaboration client (Groove): the Contacts service of the stand-in host. A
// search or fetch answers with an event URL at once; its results follow shortly as an event of a
// subscription with that ID, for the callback URI that the call named.
using System;
using System.Linq;
using System.Threading.Tasks;
using System.Xml.Linq;
using GrooveWebServicesV12Helpers.GrooveContactsWebService;
using GrooveWebServicesV12Helpers.GrooveEventsWebService;

namespace GrooveHost
{
	public partial class Host
	{
		const string ContactDirectoryEventClass = "urn:groove-net:ContactDirectoryEvent";

		XElement ContactDirectoryElement(string i_ID)
		{
			XElement directory = Data.Descendants("ContactDirectory").FirstOrDefault(e => (string)e.Attribute("ID") == i_ID);
			if (directory == null) throw new Exception("Unknown contact directory '" + i_ID + "'");
			return directory;
		}

		/// <summary>Subscribes the callback URI to a new event URL and queues the results for it a moment later.</summary>
		string AnswerLater(Request i_Request, string i_EventType, EventData i_Results)
		{
			string eventURL = "/GWS/Groove/2.0/Contacts/Events/" + Guid.NewGuid().ToString("N");
			AddSubscription(eventURL, i_Request.IdentityURL, ContactDirectoryEventClass, "", eventURL, (string)i_Request.Args[0], (int)i_Request.Args[1]);
			Task.Delay(200).ContinueWith(_ => QueueEvent(ContactDirectoryEventClass, eventURL, i_EventType, i_Results));
			return eventURL;
		}

		[Registers]
		void RegisterContacts()
		{
			string ns = Ns("Contacts");
			Register(ns + "Search", request =>
			{
				string query = (string)request.Args[2] ?? "";
				ContactSummary[] summaries = ContactDirectoryElement((string)request.Args[3]).Elements("Contact")
					.Where(contact => ((string)contact.Attribute("Name")).IndexOf(query, StringComparison.OrdinalIgnoreCase) >= 0)
					.Select(contact => new ContactSummary { Name = (string)contact.Attribute("Name"), URI = (string)contact.Attribute("URI") }).ToArray();
				return AnswerLater(request, "ContactSearchResultsEventData", new GrooveContactSearchResultsEventData { ContactSummaryList = summaries });
			});
			Register(ns + "Fetch", request =>
			{
				string[] uris = (string[])request.Args[2] ?? new string[0];
				Contact[] contacts = ContactDirectoryElement((string)request.Args[3]).Elements("Contact")
					.Where(contact => uris.Contains((string)contact.Attribute("URI")))
					.Select(contact => new Contact { Name = (string)contact.Attribute("Name"), URI = (string)contact.Attribute("URI") }).ToArray();
				return AnswerLater(request, "ContactFetchResultsEventData", new GrooveContactFetchResultsEventData { ContactList = contacts });
			});
		}
	}
}
