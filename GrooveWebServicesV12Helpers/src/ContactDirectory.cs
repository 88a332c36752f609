/*
 * Wraps one directory of the contacts web service so that its asynchronous Search and Fetch
 * requests can be called as blocking methods. Each call sends its request, gets back an eventURL
 * and registers this object with EventManager as the listener for that subscription. It then pumps
 * the message queue until ProcessEvent has stored results under that eventURL or the deadline
 * passes. ProcessEvent turns the event data into Contact or ContactSummary arrays in the shared
 * synchronized table, and the waiting call takes its entry out.
 */
namespace GrooveWebServicesV12Helpers {
	using System;
	using System.Collections;
	using System.Diagnostics;
	using System.Threading;
	using System.Windows.Forms;


	using Shared;
	using GrooveWebServicesV12Helpers.GrooveContactsWebService;
	using GrooveWebServicesV12Helpers.GrooveEventsWebService;


	public class ContactDirectory : IGrooveWebServicesEventCallback {
		/// <summary>
		/// Lifetime in hours, passed both with the web service request and with the listener
		/// registration.
		/// </summary>
		const int DEFAULT_TIME_TO_LIVE_IN_HOURS = 1;
		/// <summary>
		/// Deadline used by the overloads that take no wait time; a call that reaches it returns
		/// null.
		/// </summary>
		const int DEFAULT_TIME_TO_WAIT_IN_SECONDS = 60;


		/// <summary>
		/// Supplies the identity URL and context for every request and listener registration, and
		/// is handed to each Contact built from fetch results.
		/// </summary>
		Account m_Account;
		/// <summary>
		/// The service's description of this directory; its ID selects the directory for every
		/// Search and Fetch.
		/// </summary>
		GrooveWebServicesV12Helpers.GrooveContactsWebService.ContactDirectory
			m_ContactDirectory;

		/// <summary>
		/// The results of each waiting Search or Fetch, keyed by its eventURL, the subscription ID
		/// that its event carries. A call nested through DoEvents therefore neither ends the outer
		/// wait nor takes or clears its results.
		/// </summary>
		Hashtable m_ResultsByEventURL = Hashtable.Synchronized(new Hashtable());
		
		public ContactDirectory(
			Account i_Account,
			GrooveWebServicesV12Helpers.GrooveContactsWebService.ContactDirectory
				i_ContactDirectory) {

			m_Account = i_Account;
			m_ContactDirectory = i_ContactDirectory;
		}

		public Account Account {
			get {
				return m_Account;
			}
		}

		public string ID {
			get {
				return m_ContactDirectory.ID;
			}
		}

		public string Name {
			get {
				return m_ContactDirectory.Name;
			}
		}


		public ContactSummary [] Search(string i_Query) {
			return Search(i_Query, DEFAULT_TIME_TO_WAIT_IN_SECONDS);
		}


		public ContactSummary [] Search(string i_Query, int i_TimeToWaitInSeconds) {
			GrooveContacts contactsWebService = Contact.CreateInitializedContactsWebService(m_Account.IdentityURL, "/GWS/Groove/2.0/Contacts/",
				m_Account.Context);
			// At this point startTime only times the service call for tracing; it is reassigned as
			// the wait deadline below.
			DateTime startTime = DateTime.Now;
			String eventURL = contactsWebService.Search(EventManager.s_EventURI,
				DEFAULT_TIME_TO_LIVE_IN_HOURS, i_Query, ID);
			if (Context.TraceEnabled) {
				TimeSpan searchDuration = DateTime.Now.Subtract(startTime);
				Debug.WriteLine("ContactsWebService::Search, " + searchDuration.TotalMilliseconds + " ms");
			}
			// Subscribes this object to directory events for eventURL, so that ProcessEvent is
			// called when the results arrive.
			EventManager.AddEventListener(m_Account.Context, m_Account.IdentityURL, "urn:groove-net:ContactDirectoryEvent", "", EventManager.s_EventURI,
				eventURL, DEFAULT_TIME_TO_LIVE_IN_HOURS, this);

			try {
				// Deadline for the wait: with the default of 60, the loop stops one minute after
				// this line.
				startTime = DateTime.Now.AddSeconds(i_TimeToWaitInSeconds);
				// Polls every 100 ms while pumping the message queue, so the UI stays responsive.
				// Ends when ProcessEvent has stored this call's event or the deadline passes.
				while (!m_ResultsByEventURL.ContainsKey(eventURL) && startTime > DateTime.Now) {
					Application.DoEvents();
					Thread.Sleep(100);
				}
			}
			finally {
				// Runs even if DoEvents throws, so the listener is never left registered after the
				// call ends.
				EventManager.RemoveEventListener(eventURL, this);
			}
			// After a timeout the key is absent and the Hashtable indexer returns null; `as` also
			// gives null if the entry holds another type. Remove on a missing key does nothing.
			ContactSummary [] contactSummaries = m_ResultsByEventURL[eventURL] as ContactSummary [];
			m_ResultsByEventURL.Remove(eventURL);
			return contactSummaries;
		}


		/// <summary>
		/// Sends a one-element list and returns its first contact, or null after a timeout or an
		/// empty result.
		/// </summary>
		public Contact Fetch(string i_ContactURI) {
			String [] contactURIs;
			contactURIs = new String [] { i_ContactURI };
			Contact [] contacts = Fetch(contactURIs, DEFAULT_TIME_TO_WAIT_IN_SECONDS);
			if (contacts != null && contacts.Length > 0)
				return contacts[0];
			return null;
		}


		public Contact [] Fetch(string [] i_ContactURIs) {
			return Fetch(i_ContactURIs, DEFAULT_TIME_TO_WAIT_IN_SECONDS);
		}

		/// <summary>
		/// Follows the same request, subscribe, wait and take sequence as Search, but sends the
		/// URIs and expects Contact[] results.
		/// </summary>
		public Contact [] Fetch(string [] i_ContactURIs, int i_TimeToWaitInSeconds) {
			GrooveContacts contactsWebService = Contact.CreateInitializedContactsWebService(m_Account.IdentityURL, "/GWS/Groove/2.0/Contacts/",
				m_Account.Context);
			DateTime startTime = DateTime.Now;
			String eventURL = contactsWebService.Fetch(EventManager.s_EventURI,
				DEFAULT_TIME_TO_LIVE_IN_HOURS, i_ContactURIs, ID);
			if (Context.TraceEnabled) {
				TimeSpan searchDuration = DateTime.Now.Subtract(startTime);
				Debug.WriteLine("ContactsWebService::Fetch, " + searchDuration.TotalMilliseconds + " ms");
			}
			EventManager.AddEventListener(m_Account.Context, m_Account.IdentityURL, "urn:groove-net:ContactDirectoryEvent", "", EventManager.s_EventURI,
				eventURL, DEFAULT_TIME_TO_LIVE_IN_HOURS, this);

			try {
				startTime = DateTime.Now.AddSeconds(i_TimeToWaitInSeconds);
				while (!m_ResultsByEventURL.ContainsKey(eventURL) && startTime > DateTime.Now) {
					Application.DoEvents();
					Thread.Sleep(100);
				}
			}
			finally {
				EventManager.RemoveEventListener(eventURL, this);
			}
			Contact [] contacts = m_ResultsByEventURL[eventURL] as Contact [];
			m_ResultsByEventURL.Remove(eventURL);
			return contacts;
		}


		/// <summary>
		/// Any event ends the wait of the call whose eventURL it carries, including an
		/// unrecognized type, which stores no results.
		/// </summary>
		public void ProcessEvent(GrooveEventsWebService.Event i_Event) {
			// Stays null for an unknown event type and for an empty list.
			object results = null;
			switch (i_Event.EventType) {
				case "ContactFetchResultsEventData": {
					ArrayList contactArrayList = new ArrayList();
					GrooveContactFetchResultsEventData contactFetchResultsEventData =
						(GrooveContactFetchResultsEventData) i_Event.EventData;
					if (contactFetchResultsEventData.ContactList != null) {
						GrooveContactsWebService.Contact [] contactList =
							contactFetchResultsEventData.ContactList;
						for (int i = 0; i < contactList.Length; i++) {
							GrooveContactsWebService.Contact grooveContactsWebServiceContact = contactList[i];
							// Each contact is bound to this directory's account.
							Contact contact = new Contact(m_Account, grooveContactsWebServiceContact);
							contactArrayList.Add(contact);
						}
					}
					// An empty or null list stores null, so callers cannot tell "no matches" from a
					// timeout.
					if (contactArrayList.Count > 0)
						results = (Contact []) contactArrayList.ToArray(typeof (Contact));
					break;
				}
				case "ContactSearchResultsEventData": {
					ArrayList contactSummaryArrayList = new ArrayList();
					GrooveContactSearchResultsEventData contactSearchResultsEventData =
						(GrooveContactSearchResultsEventData) i_Event.EventData;
					if (contactSearchResultsEventData.ContactSummaryList != null) {
						GrooveEventsWebService.ContactSummary [] contactSummaryList =
							contactSearchResultsEventData.ContactSummaryList;
						for (int i = 0; i < contactSummaryList.Length; i++) {
							GrooveEventsWebService.ContactSummary
								grooveEventsWebServiceContactSummary = contactSummaryList[i];
							ContactSummary contactSummary = new ContactSummary(
								grooveEventsWebServiceContactSummary);
							contactSummaryArrayList.Add(contactSummary);
						}
					}
					// An empty or null summary list likewise stores null.
					if (contactSummaryArrayList.Count > 0)
						results = (ContactSummary []) contactSummaryArrayList.ToArray(typeof (ContactSummary));
					break;
				}
				default:
					Debug.WriteLine("[CalendarTool]Unknown event type: " +
						i_Event.EventType);
					break;
			}
			// Storing null still adds the key, so ContainsKey turns true and the wait ends; a
			// later event with the same ID overwrites the entry.
			m_ResultsByEventURL[i_Event.SubscriptionID] = results;
		}
	}
}
