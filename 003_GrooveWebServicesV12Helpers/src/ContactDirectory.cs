namespace GrooveWebServicesV12Helpers {
	using System;
	using System.Collections;
	using System.Diagnostics;
	using System.Threading;
	using System.Windows.Forms;


	using Shared;
	using GrooveWebServicesV12Helpers.GrooveContactsWebService;
	using GrooveWebServicesV12Helpers.GrooveEventsWebService;


	/// <summary>
	/// Wraps a directory and turns the asynchronous results of search and fetch requests into
	/// blocking calls.
	/// </summary>
	public class ContactDirectory : IGrooveWebServicesEventCallback {
		/// <summary>
		/// Not referenced in this file.
		/// </summary>
		const int DEFAULT_TIME_TO_LIVE_IN_HOURS = 1;
		const int DEFAULT_TIME_TO_WAIT_IN_SECONDS = 60;


		Account m_Account;
		Contact [] m_FetchedContacts;
		ContactSummary [] m_SearchedContactSummaries;
		GrooveWebServicesV12Helpers.GrooveContactsWebService.ContactDirectory
			m_ContactDirectory;

		/// <summary>
		/// Shared by Search and Fetch. A call nested through DoEvents overwrites it and can end the
		/// outer wait early.
		/// </summary>
		bool m_WaitingForEvent;
		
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
			// Cleared first so that a timeout, or an event with no results, returns null instead
			// of the previous call's results.
			m_SearchedContactSummaries = null;
			GrooveContacts contactsWebService = Contact.CreateInitializedContactsWebService(m_Account.IdentityURL, "/GWS/Groove/2.0/Contacts/",
				m_Account.Context);
			DateTime startTime = DateTime.Now;
			String eventURL = contactsWebService.Search(EventManager.s_EventURI,
				1, i_Query, ID);
			if (Context.TraceEnabled) {
				TimeSpan searchDuration = DateTime.Now.Subtract(startTime);
				Debug.WriteLine("ContactsWebService::Search, " + searchDuration.TotalMilliseconds + " ms");
			}
			// The listener is registered only after the request returns its eventURL. An event
			// posted before this registration is not seen here.
			EventManager.AddEventListener(m_Account.Context, m_Account.IdentityURL, "urn:groove-net:ContactDirectoryEvent", "", EventManager.s_EventURI,
				eventURL, 1, this);

			m_WaitingForEvent = true;
			try {
				// The deadline reuses startTime. A zero or negative wait skips the loop, so the
				// result is whatever arrived before this point, usually null.
				startTime = DateTime.Now.AddSeconds(i_TimeToWaitInSeconds);
				// Polls every 100 ms while pumping the message queue, so the UI stays responsive
				// and ProcessEvent can run on this thread to clear the flag. Ends when an event
				// arrives or the deadline passes.
				while (m_WaitingForEvent && startTime > DateTime.Now) {
					Application.DoEvents();
					Thread.Sleep(100);
				}
				m_WaitingForEvent = false;
			}
			finally {
				// The listener is removed even when the wait throws, so a later call on the same
				// eventURL is not delivered to this instance.
				EventManager.RemoveEventListener(eventURL, this);
			}
			return m_SearchedContactSummaries;
		}


		public Contact Fetch(string i_ContactURI) {
			String [] contactURIs;
			contactURIs = new String [] { i_ContactURI };
			// Returns the first contact, or null when nothing arrives within the default wait.
			Contact [] contacts = Fetch(contactURIs, DEFAULT_TIME_TO_WAIT_IN_SECONDS);
			if (contacts != null && contacts.Length > 0)
				return contacts[0];
			return null;
		}


		public Contact [] Fetch(string [] i_ContactURIs) {
			return Fetch(i_ContactURIs, DEFAULT_TIME_TO_WAIT_IN_SECONDS);
		}

		public Contact [] Fetch(string [] i_ContactURIs, int i_TimeToWaitInSeconds) {
			m_FetchedContacts = null;
			GrooveContacts contactsWebService = Contact.CreateInitializedContactsWebService(m_Account.IdentityURL, "/GWS/Groove/2.0/Contacts/",
				m_Account.Context);
			DateTime startTime = DateTime.Now;
			String eventURL = contactsWebService.Fetch(EventManager.s_EventURI,
				1, i_ContactURIs, ID);
			if (Context.TraceEnabled) {
				TimeSpan searchDuration = DateTime.Now.Subtract(startTime);
				Debug.WriteLine("ContactsWebService::Fetch, " + searchDuration.TotalMilliseconds + " ms");
			}
			EventManager.AddEventListener(m_Account.Context, m_Account.IdentityURL, "urn:groove-net:ContactDirectoryEvent", "", EventManager.s_EventURI,
				eventURL, 1, this);

			m_WaitingForEvent = true;
			try {
				startTime = DateTime.Now.AddSeconds(i_TimeToWaitInSeconds);
				while (m_WaitingForEvent && startTime > DateTime.Now) {
					Application.DoEvents();
					Thread.Sleep(100);
				}
				m_WaitingForEvent = false;
			}
			finally {
				EventManager.RemoveEventListener(eventURL, this);
			}
			return m_FetchedContacts;
		}


		/// <summary>
		/// Any event clears m_WaitingForEvent, including an unrecognized type, so the waiting call
		/// ends with whatever results are stored at that moment.
		/// </summary>
		public void ProcessEvent(GrooveEventsWebService.Event i_Event) {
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
							Contact contact = new Contact(m_Account, grooveContactsWebServiceContact);
							contactArrayList.Add(contact);
						}
					}
					// An empty or null list leaves the field null, so callers cannot tell "no
					// matches" from a timeout.
					if (contactArrayList.Count > 0)
						m_FetchedContacts = (Contact []) contactArrayList.ToArray(typeof (Contact));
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
					if (contactSummaryArrayList.Count > 0)
						m_SearchedContactSummaries = (ContactSummary []) contactSummaryArrayList.ToArray(typeof (ContactSummary));
					break;
				}
				default:
					Debug.WriteLine("[CalendarTool]Unknown event type: " +
						i_Event.EventType);
					break;
			}
			m_WaitingForEvent = false;
		}
	}
}
