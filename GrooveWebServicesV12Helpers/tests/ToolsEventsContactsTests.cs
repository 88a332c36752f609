/*
 * Checks tool content, the delivery of space and tool events, and contact-directory search against
 * the shared host. Tool checks walk Space.Tools into the concrete Files, Calendar, Discussion,
 * Forms and Forms2 classes and compare them with the sample data. Event checks attach listeners to
 * an Identity, then change the host directly through GrooveSpacesHelper and GrooveToolsHelper.
 * Events arrive on other threads, so the test polls with WaitFor and locks the collected lists.
 * Contact checks build a ContactDirectory from a raw directory record. They check that a search
 * started during another search's wait gets its own results, and that a search with no matches
 * returns promptly.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Threading;
using GrooveWebServicesV12Helpers.GrooveEventsWebService;
using Shared;
using Xunit;

namespace GrooveWebServicesV12Helpers.Tests
{
	/// <summary>Tool data, events through the EventManager, contact directories.</summary>
	[Collection("Host")]
	public class ToolsEventsContactsTests
	{
		/// <summary>
		/// Design template URNs compared with ToolProperties.DesignTemplateName.
		/// </summary>
		const string IssueTracker = "urn:groove.net.platform.tools.forms.IssueTracker";
		const string CustomDiscussion = "urn:groove.net.platform.tools.forms.CustomizableDiscussion";
		readonly HostFixture m_Fixture;

		public ToolsEventsContactsTests(HostFixture i_Fixture) { m_Fixture = i_Fixture; }

		/// <summary>Collects the events it gets.</summary>
		class Callback : IGrooveWebServicesEventCallback
		{
			/// <summary>
			/// Both ProcessEvent and Snapshot lock the list, since events are added on a delivery
			/// thread while the test reads.
			/// </summary>
			public readonly List<Event> Events = new List<Event>();
			public void ProcessEvent(Event i_Event) { lock (Events) Events.Add(i_Event); }
			public Event[] Snapshot { get { lock (Events) return Events.ToArray(); } }
		}

		/// <summary>
		/// Polls every 50 ms for up to 15 s until the function returns non-null, then asserts
		/// non-null, so a timeout fails the test instead of returning null. T is a class so that
		/// null can mean "not yet".
		/// </summary>
		static T WaitFor<T>(Func<T> i_Value) where T : class
		{
			DateTime end = DateTime.Now.AddSeconds(15);
			T value;
			while ((value = i_Value()) == null && DateTime.Now < end) Thread.Sleep(50);
			Assert.NotNull(value);
			return value;
		}

		static Space SpaceNamed(Identity i_Identity, string i_Name)
		{
			return i_Identity.StandardSpaces.First(s => s.Name == i_Name);
		}

		[Fact]
		public void ToolDataOfEachToolType()
		{
			Space apollo = SpaceNamed(m_Fixture.Alice.Identities[0], "Project Apollo");
			Tool[] tools = apollo.Tools;
			// Each tool is exposed as a concrete class chosen by its type, in this order.
			Assert.Equal(new[] { typeof(Files.FilesTool), typeof(Calendar.CalendarTool), typeof(Discussion.DiscussionTool), typeof(Forms.FormsTool), typeof(Forms2.FormsTool) },
				tools.Select(t => t.GetType()));
			Assert.All(tools, t => Assert.Same(apollo, t.Space));

			Files.FilesTool filesTool = tools.OfType<Files.FilesTool>().Single();
			Files.Folder[] folders;
			Files.File[] files;
			// With true, the results include files in nested folders such as Budget; with false,
			// only the top-level launch-plan.doc is returned.
			filesTool.GetAllContent(out folders, out files, true);
			Assert.Equal(new[] { "Archive", "Budget", "Design", "Files" }, folders.Select(f => f.DisplayName).OrderBy(n => n));
			// A folder at the top has an empty ParentFolderID, while Budget's parent ID equals the
			// tool's own ID, the last segment of its URI.
			Assert.Equal("", folders.Single(f => f.DisplayName == "Files").ParentFolderID);
			Files.File budget = files.Single(f => f.Name == "budget-2024.xls");
			Files.Folder budgetFolder = folders.Single(f => f.ID == budget.ParentFolderID);
			Assert.Equal("Budget", budgetFolder.DisplayName);
			Assert.Equal(filesTool.URI.Substring(filesTool.URI.LastIndexOf('/') + 1), budgetFolder.ParentFolderID);
			Assert.Equal(new DateTime(2024, 1, 15, 9, 30, 0), budget.Created);
			Assert.Equal("Alice Archer", budget.ModifiedBy);
			Assert.Same(filesTool, budget.FilesTool);
			Assert.Equal(apollo.IdentityURL, budget.IdentityURL);
			Assert.NotEmpty(budget.LaunchURI);
			Assert.Contains(files, f => f.Name == "budget-2023.xls");
			filesTool.GetAllContent(out folders, out files, false);
			Assert.Equal(new[] { "launch-plan.doc" }, files.Select(f => f.Name));

			Calendar.CalendarEntry signOff = tools.OfType<Calendar.CalendarTool>().Single().CalendarEntries.Single(e => e.Description == "Budget sign-off");
			Assert.Equal("Sign off the launch budget with finance.", signOff.Details);
			Assert.Equal(new DateTime(2024, 3, 15, 15, 0, 0), signOff.End);

			Discussion.DiscussionEntry overrun = tools.OfType<Discussion.DiscussionTool>().Single().DiscussionEntries.Single(e => e.Subject == "Budget overrun");
			Assert.Equal("Fuel costs are ten percent over plan.", overrun.Body);
			Assert.Equal("Bob Baker", overrun.CreatedBy);

			Forms.FormsTool formsTool = tools.OfType<Forms.FormsTool>().Single();
			Assert.True(formsTool.DesignInitialized);
			Assert.Equal(IssueTracker, formsTool.ToolProperties.DesignTemplateName);
			Forms.Form issues = formsTool.Forms.Single();
			Assert.Equal("Issues", issues.Name);
			// The records convert to a DataSet with one table: the form's fields, then _Created,
			// _Modified and RecordURI; row 1 is the second record.
			DataTable table = formsTool.GetFormRecords(issues.URI, false, false).ToDataSet().Tables.Cast<DataTable>().Single();
			Assert.Equal(new[] { "Title", "Status", "Assigned To", "_Created", "_Modified", "RecordURI" }, table.Columns.Cast<DataColumn>().Select(c => c.ColumnName));
			Assert.Equal("Budget spreadsheet formula error", table.Rows[1]["Title"]);
			Assert.Equal(new DateTime(2024, 2, 4, 11, 30, 0), table.Rows[1]["_Created"]);
			// Record URIs nest under their form's URI.
			Assert.StartsWith(issues.URI + "/", (string)table.Rows[1]["RecordURI"]);

			Forms2.FormsTool forms2Tool = tools.OfType<Forms2.FormsTool>().Single();
			Assert.Equal(CustomDiscussion, forms2Tool.ToolProperties.DesignTemplateName);
			Forms2.Form topics = forms2Tool.Forms.Single();
			Assert.Same(forms2Tool, topics.FormsTool);
			Assert.Equal(2, forms2Tool.GetFormRecords(topics.URI, false, false).ToDataSet().Tables[0].Rows.Count);

			Forms.FormsTool plain = SpaceNamed(m_Fixture.Alice.Identities[1], "Budget 2024").Tools.OfType<Forms.FormsTool>().Single();
			// A forms tool whose space applied no design reports DesignInitialized false.
			Assert.False(plain.DesignInitialized);
		}

		[Fact]
		public void SpaceAndToolEventsReachTheirListeners()
		{
			Identity identity = m_Fixture.Bob.Identities[0];
			List<string> seen = new List<string>();
			// The delegates are kept in locals so the same instances can be unsubscribed later;
			// seen is locked because they run on the event thread.
			Identity.OnSpaceAddedDelegate added = space => { lock (seen) seen.Add("added " + space.Name); };
			Identity.OnSpaceRenamedDelegate renamed = space => { lock (seen) seen.Add("renamed " + space.Name); };
			Identity.OnSpaceRemovedDelegate removed = spaceURI => { lock (seen) seen.Add("removed " + spaceURI); };
			// Returns the matching entry or null, which fits WaitFor's rule that null means keep
			// waiting.
			Func<string, string> saw = text => { lock (seen) return seen.FirstOrDefault(s => s == text); };
			identity.OnSpaceAddedEvent += added;
			identity.OnSpaceRenamedEvent += renamed;
			identity.OnSpaceRemovedEvent += removed;
			string uri = identity.CreateSpace("Event test events");
			WaitFor(() => saw("added Event test events"));
			// The space GUID is the last URI segment. Renaming through GrooveSpacesHelper bypasses
			// the identity, so the rename event must come from the host.
			Guid id = new Guid(uri.Substring(uri.LastIndexOf('/') + 1));
			using (GrooveSpacesHelper spaces = new GrooveSpacesHelper())
				spaces.Update(id, "Event test renamed", Guid.Empty);
			WaitFor(() => saw("renamed Event test renamed"));
			identity.DeleteSpace(uri, true, true);
			WaitFor(() => saw("removed " + uri));
			identity.OnSpaceAddedEvent -= added;
			identity.OnSpaceRenamedEvent -= renamed;
			identity.OnSpaceRemovedEvent -= removed;
			// After the handlers are removed, the log holds a Remove request for a subscription.
			Assert.Contains(m_Fixture.Host.Log, line => line.StartsWith("Remove /GWS/Groove/2.0/Subscriptions/"));

			// A tool of one of the identity's spaces changes: the aggregated listener gets it, also
			// after it was removed with its subscription kept and added again with that ID.
			Callback callback = new Callback();
			string subscriptionID = identity.AddAggregatedToolEventListener(callback);
			Space review = SpaceNamed(identity, "Project Apollo Review");
			// The calendar tool's GUID is the last segment of its URI.
			Guid calendarID = new Guid(review.Tools.OfType<Calendar.CalendarTool>().Single().URI.Split('/').Last());
			Action renameCalendar = () =>
			{
				// Renaming to the same name still raises an update event each time, as the second
				// wait shows.
				using (GrooveToolsHelper tools = new GrooveToolsHelper()) tools.Update(calendarID, "Calendar", false);
			};
			renameCalendar();
			Event toolEvent = WaitFor(() => callback.Snapshot.FirstOrDefault());
			Assert.Equal("ToolUpdateEventData", toolEvent.EventType);
			Assert.Equal(subscriptionID, toolEvent.SubscriptionID);
			Assert.Equal("Calendar", ((GrooveToolUpdateEventData)toolEvent.EventData).Tool.Name);
			identity.RemoveAggregatedToolEventListener(subscriptionID, callback, true);
			// Passing the kept subscription ID reattaches the callback without a new subscription.
			identity.AddAggregatedToolEventListener(null, null, null, subscriptionID, callback);
			renameCalendar();
			// The first event stays in the list, so the second arrives at index 1.
			WaitFor(() => callback.Snapshot.Skip(1).FirstOrDefault());
			// Without the keep flag, removal also deletes the host subscription, logged with its
			// ID.
			identity.RemoveAggregatedToolEventListener(subscriptionID, callback);
			Assert.Contains(m_Fixture.Host.Log, line => line == "Remove /GWS/Groove/2.0/Subscriptions/ " + subscriptionID);
		}

		[Fact]
		public void InvalidSubscriptionID()
		{
			Identity identity = m_Fixture.Alice.Identities[0];
			Callback callback = new Callback();
			// Empty and null subscription IDs are rejected with ArgumentException before any
			// request.
			Assert.Equal("Invalid subscription id!", Assert.Throws<ArgumentException>(() => identity.RemoveAggregatedToolEventListener("", callback)).Message);
			Assert.Equal("Invalid subscription id!", Assert.Throws<ArgumentException>(() => identity.AddAggregatedToolEventListener(null, null, null, null, callback)).Message);
		}

		ContactDirectory AliceContacts()
		{
			// Builds a ContactDirectory from a hand-filled raw record whose ID must match the
			// first account's directory on the host.
			return new ContactDirectory(m_Fixture.Alice, new GrooveContactsWebService.ContactDirectory
			{
				ID = "59a83a1d-066a-4331-af33-7c535b5ec002", Name = "Alice Archer's Contacts"
			});
		}

		[Fact]
		public void ContactDirectorySearchAndFetch()
		{
			ContactDirectory directory = AliceContacts();
			// A lower-case query matches a capitalised surname.
			ContactSummary[] found = directory.Search("clark", 15);
			Assert.Equal(new[] { "Carol Clark" }, found.Select(c => c.Name));
			Contact carol = directory.Fetch(found[0].URI);
			Assert.Equal("Carol Clark", carol.Name);

			// A search started from the UI while another one waits: each gets its own results.
			ContactSummary[] inner = null;
			// A WinForms Timer ticks only while messages are pumped, so the inner search can run
			// only while the outer Search pumps messages during its wait.
			System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 1 };
			timer.Tick += (s, e) => { timer.Stop(); inner = directory.Search("foster", 15); };
			timer.Start();
			found = directory.Search("clark", 15);
			Assert.Equal(new[] { "Frank Foster" }, inner.Select(c => c.Name));
			Assert.Equal(new[] { "Carol Clark" }, found.Select(c => c.Name));
		}

		[Fact]
		public void ContactSearchThatMatchesNothing()
		{
			DateTime start = DateTime.Now;
			// No matches gives null, not an empty array. The host's empty answer ends the wait
			// well before the 15 passed in.
			Assert.Null(AliceContacts().Search("nobody by this name", 15));
			Assert.True(DateTime.Now - start < TimeSpan.FromSeconds(10), "the empty answer ends the wait");
		}
	}
}
