/*
 * Drives the async helper wrappers for spaces, tools, subscriptions, members, messages and the
 * local client against the host that HostFixture provides, and checks both the Completed event
 * arguments and the host's XML data or log. Run hooks a proxy's Completed event, starts the
 * helper's call and blocks until the event fires; Item then reads the host's data to see the
 * effect. All tests share one fixture and its data, so most make their own space or record before
 * changing anything, and several rely on records whose fixed IDs are declared below.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Threading;
using System.Web.Services.Protocols;
using System.Xml.Linq;
using GrooveWebServicesV12Helpers.GrooveMessagesWebService;
using GrooveWebServicesV12Helpers.GrooveSpacesWebService;
using GrooveWebServicesV12Helpers.GrooveSubscriptionsWebService;
using GrooveWebServicesV12Helpers.GrooveToolsWebService;
using Xunit;

namespace GrooveWebServicesV12Helpers.Tests
{
	/// <summary>Each wrapper's calls reach the stand-in host and raise their Completed events.</summary>
	[Collection("Host")]
	public class AsyncWrapperTests
	{
		/// <summary>
		/// IDs that the tests expect the host's data to hold before any test runs; AliceID serves
		/// as the identity and ApolloID as the template space and the space that members enter.
		/// </summary>
		static readonly Guid AliceID = new Guid("e20c19fe-ab68-4940-8b8e-4632b46bcfe2");
		static readonly Guid ApolloID = new Guid("7e6eae5c-ade4-4dc6-b7ea-20354320f1a2");
		static readonly Guid LaunchMessageID = new Guid("9b2ead59-548a-4203-9a7b-dccef8af8c8f");
		/// <summary>
		/// Shared by every test in the "Host" collection, so changes to its data carry over between
		/// tests; xUnit runs the tests of one collection one after another.
		/// </summary>
		readonly HostFixture m_Fixture;

		public AsyncWrapperTests(HostFixture i_Fixture) { m_Fixture = i_Fixture; }

		/// <summary>Hooks the Completed event, makes the call and waits for the event's arguments.</summary>
		static T Run<T>(Action<Action<T>> i_Hook, Action i_Call) where T : AsyncCompletedEventArgs
		{
			// The hook is attached before the call starts, so the event cannot fire unseen; args
			// is written on the thread that raises the event and read only after WaitOne returns.
			T args = null;
			ManualResetEvent done = new ManualResetEvent(false);
			i_Hook(e => { args = e; done.Set(); });
			i_Call();
			// Waits at most 20000 ms (20 s); a timeout fails the test instead of hanging it.
			Assert.True(done.WaitOne(20000), "no Completed event");
			return args;
		}

		static void Ok(AsyncCompletedEventArgs i_Args) { Assert.Null(i_Args.Error); }

		XElement Item(string i_Kind, Guid i_ID)
		{
			// Searches all descendants under a lock on Data and returns null when no element of
			// that kind has the ID, which is how the tests check deletions.
			lock (m_Fixture.Host.Data)
				return m_Fixture.Host.Data.Descendants(i_Kind).FirstOrDefault(e => (string)e.Attribute("ID") == i_ID.ToString());
		}

		/// <summary>A new space of Alice's with copies of Project Apollo's tools, made through GrooveSpacesHelper.</summary>
		static Guid NewSpace(GrooveSpacesHelper i_Helper, string i_Name)
		{
			CreateCompletedEventArgs created = Run<CreateCompletedEventArgs>(h => i_Helper.GetSpaces.CreateCompleted += (s, e) => h(e),
				() => i_Helper.Create(AliceID, ApolloID, i_Name, Guid.Empty));
			// Create's Result is the new space's URI; the text after its last '/' is parsed as the
			// space's GUID, and the Guid constructor throws FormatException if it is not one.
			return new Guid(created.Result.Substring(created.Result.LastIndexOf('/') + 1));
		}

		Guid ToolOf(Guid i_Space, string i_Type)
		{
			// Takes the first Tool child with the given Type; a missing space or tool makes the
			// test fail with an exception.
			return new Guid((string)Item("Space", i_Space).Elements("Tool").First(t => (string)t.Attribute("Type") == i_Type).Attribute("ID"));
		}

		[Fact]
		public void SpacesHelperCreatesReadsRenamesArchivesAndDeletes()
		{
			using (GrooveSpacesHelper helper = new GrooveSpacesHelper())
			{
				Spaces ws = helper.GetSpaces;
				Guid id = NewSpace(helper, "Async Space");
				// The new space holds the five tools copied from the template space.
				Assert.Equal(5, Item("Space", id).Elements("Tool").Count());
				Ok(Run<AsyncCompletedEventArgs>(h => ws.UpdateCompleted += (s, e) => h(e), () => helper.Update(id, "Async Renamed", Guid.Empty)));
				Ok(Run<AsyncCompletedEventArgs>(h => ws.UpdateUnreadMarkCompleted += (s, e) => h(e), () => helper.UpdateUnreadMark(id)));
				ReadSpaceCompletedEventArgs read = Run<ReadSpaceCompletedEventArgs>(h => ws.ReadSpaceCompleted += (s, e) => h(e), () => helper.Read(id));
				Assert.Equal("Async Renamed", read.Result.Name);
				Assert.Equal("false", (string)Item("Space", id).Attribute("Unread"));

				string archive = Path.GetTempFileName(), invitation = Path.GetTempFileName();
				Ok(Run<AsyncCompletedEventArgs>(h => ws.ExportAsArchiveCompleted += (s, e) => h(e), () => helper.ExportAsArchive(id, archive)));
				// The exported archive is fed back twice, by its path to CreateFromGSAByRef and by
				// its text to CreateFromGSA; e1 fills every remaining string argument with an
				// empty string.
				string e1 = "", fromRef = Run<CreateFromGSAByRefCompletedEventArgs>(h => ws.CreateFromGSAByRefCompleted += (s, e) => h(e),
					() => helper.CreateFromGSAByRef(AliceID, archive, "From Archive", e1, e1, e1, e1, e1, e1, e1, e1, e1, e1, e1)).Result;
				string fromContents = Run<CreateFromGSACompletedEventArgs>(h => ws.CreateFromGSACompleted += (s, e) => h(e),
					() => helper.CreateFromGSA(AliceID, File.ReadAllText(archive), "From Contents", e1, e1, e1, e1, e1, e1, e1, e1, e1, e1, e1, e1)).Result;
				string shared = Run<CreateGrooveFileSharingSpaceCompletedEventArgs>(h => ws.CreateGrooveFileSharingSpaceCompleted += (s, e) => h(e),
					() => helper.CreateGrooveFileSharingSpace(AliceID, Path.GetTempPath(), "Shared Temp", e1, e1)).Result;
				// CreateInvitationFile's Result is expected to be the path it was given, and the
				// file to contain the space's new name.
				Assert.Equal(invitation, Run<CreateInvitationFileCompletedEventArgs>(h => ws.CreateInvitationFileCompleted += (s, e) => h(e),
					() => helper.CreateInvitationFile(id, invitation, e1, e1, e1, e1)).Result);
				Assert.Contains("Async Renamed", File.ReadAllText(invitation));
				foreach (string uri in new[] { fromRef, fromContents, shared })
					Assert.NotNull(Item("Space", new Guid(uri.Substring(uri.LastIndexOf('/') + 1))));
				Assert.Equal(5, Item("Space", new Guid(fromRef.Substring(fromRef.LastIndexOf('/') + 1))).Elements("Tool").Count());

				Ok(Run<AsyncCompletedEventArgs>(h => ws.DeleteCompleted += (s, e) => h(e), () => helper.Delete(id)));
				Assert.Null(Item("Space", id));
			}
		}

		[Fact]
		public void ToolsHelperReadsRenamesMarksAndDeletes()
		{
			Guid space;
			// The space is made with its own helper, disposed before the tools helper is created;
			// its tools are then found in the host's data by type.
			using (GrooveSpacesHelper spaces = new GrooveSpacesHelper()) space = NewSpace(spaces, "Async Tools");
			Guid files = ToolOf(space, "Files"), calendar = ToolOf(space, "Calendar");
			using (GrooveToolsHelper helper = new GrooveToolsHelper())
			{
				Tools ws = helper.GetService;
				var available = Run<ReadAvailableToolsCompletedEventArgs>(h => ws.ReadAvailableToolsCompleted += (s, e) => h(e), helper.ReadAvailableTools).Result;
				Assert.Contains(available, t => t.Type == "Forms2");
				Ok(Run<AsyncCompletedEventArgs>(h => ws.UpdateCompleted += (s, e) => h(e), () => helper.Update(files, "Async Files", false)));
				Assert.Equal("Async Files", Run<ReadToolCompletedEventArgs>(h => ws.ReadToolCompleted += (s, e) => h(e), () => helper.ReadTool(files)).Result.Name);
				Ok(Run<AsyncCompletedEventArgs>(h => ws.UpdateUnreadMarkCompleted += (s, e) => h(e), () => helper.UpdateUnreadMark(files)));
				Assert.Equal("false", (string)Item("Tool", files).Attribute("Unread"));
				Ok(Run<AsyncCompletedEventArgs>(h => ws.DeleteCompleted += (s, e) => h(e), () => helper.Delete(calendar)));
				Assert.Null(Item("Tool", calendar));
			}
		}

		[Fact]
		public void SubscriptionsHelperCreatesUpdatesAndDeletesAndToolRenameIsQueued()
		{
			Guid space;
			using (GrooveSpacesHelper spaces = new GrooveSpacesHelper()) space = NewSpace(spaces, "Async Events");
			string callback = "/GWS/Groove/2.0/Events/" + Guid.NewGuid();
			using (GrooveSubscriptionsHelper helper = new GrooveSubscriptionsHelper())
			{
				Subscriptions ws = helper.GetService;
				Guid aggregated = new Guid(Run<CreateAggregatedCompletedEventArgs>(h => ws.CreateAggregatedCompleted += (s, e) => h(e),
					() => helper.CreateAggregated(AliceID, ApolloID)).Result);
				Ok(Run<AsyncCompletedEventArgs>(h => ws.UpdateCompleted += (s, e) => h(e), () => helper.Update(aggregated, "", 2, 0, 0, false)));
				Ok(Run<AsyncCompletedEventArgs>(h => ws.DeleteCompleted += (s, e) => h(e), () => helper.Delete(aggregated)));
				// A second Delete of the same subscription is expected to complete with Error set,
				// not to throw out of Run.
				Assert.NotNull(Run<AsyncCompletedEventArgs>(h => ws.DeleteCompleted += (s, e) => h(e), () => helper.Delete(aggregated)).Error);
				// Subscribes with callback as the path where events are collected; the tool rename
				// below is then read back from that path.
				Assert.NotNull(Run<CreateAggregated2CompletedEventArgs>(h => ws.CreateAggregated2Completed += (s, e) => h(e),
					() => helper.CreateAggregated2(AliceID, "", callback, 1)).Result);
			}
			using (GrooveToolsHelper tools = new GrooveToolsHelper())
				Ok(Run<AsyncCompletedEventArgs>(h => tools.GetService.UpdateCompleted += (s, e) => h(e), () => tools.Update(ToolOf(space, "Forms"), "Async Forms", false)));
			Context context = new Context();
			// The events proxy is built by hand: Url is the host plus the callback path, and only
			// the request key is set in its header.
			GrooveEventsWebService.GrooveEvents events = new GrooveEventsWebService.GrooveEvents { Url = context.Host + callback,
				GrooveRequestHeaderValue = new GrooveEventsWebService.GrooveRequestHeader { GrooveRequestKey = context.RequestKey } };
			// Read is expected to return a ToolUpdateEventData event whose tool carries the name
			// set just above.
			Assert.Contains(events.Read(), e => e.EventType == "ToolUpdateEventData" && ((GrooveEventsWebService.GrooveToolUpdateEventData)e.EventData).Tool.Name == "Async Forms");
		}

		[Fact]
		public void MembersHelperEntersAndExitsSpacesAndTools()
		{
			// The member ID is new to the host; tool is the first Discussion tool of the template
			// space.
			Guid member = Guid.NewGuid(), tool = ToolOf(ApolloID, "Discussion");
			using (GrooveMembersHelper helper = new GrooveMembersHelper())
			{
				GrooveMembersWebService.Members ws = helper.GetService;
				Ok(Run<AsyncCompletedEventArgs>(h => ws.CreateCompleted += (s, e) => h(e), () => helper.Create(member)));
				Assert.NotNull(Item("Member", member));
				Ok(Run<AsyncCompletedEventArgs>(h => ws.EnterSpaceCompleted += (s, e) => h(e), () => helper.EnterSpace(member, ApolloID)));
				Ok(Run<AsyncCompletedEventArgs>(h => ws.EnterToolCompleted += (s, e) => h(e), () => helper.EnterTool(member, tool)));
				// Create, EnterSpace and EnterTool are each expected to leave one root Member
				// element with this ID, three in all.
				Assert.Equal(3, m_Fixture.Host.Data.Root.Elements("Member").Count(m => (string)m.Attribute("ID") == member.ToString()));
				Ok(Run<AsyncCompletedEventArgs>(h => ws.ExitToolCompleted += (s, e) => h(e), () => helper.ExitTool(member, tool)));
				Ok(Run<AsyncCompletedEventArgs>(h => ws.ExitSpaceCompleted += (s, e) => h(e), () => helper.ExitSpace(member, ApolloID)));
				// Entering the space again after ExitSpace leaves a record that Delete must also
				// remove, since Item searches every descendant.
				Ok(Run<AsyncCompletedEventArgs>(h => ws.EnterSpaceCompleted += (s, e) => h(e), () => helper.EnterSpace(member, ApolloID)));
				Ok(Run<AsyncCompletedEventArgs>(h => ws.DeleteCompleted += (s, e) => h(e), () => helper.Delete(member)));
				Assert.Null(Item("Member", member));
			}
		}

		[Fact]
		public void MessagesWSReadsRepliesForwardsUpdatesAndDeletes()
		{
			string attachment = Path.GetTempFileName();
			// "notes" is written as UTF-8 without a byte order mark, so it is five bytes, the Size
			// later checked on the reply's attachment.
			File.WriteAllText(attachment, "notes");
			using (GrooveMessagesWS helper = new GrooveMessagesWS())
			{
				Messages ws = helper.GetService;
				var launch = Run<ReadMessageCompletedEventArgs>(h => ws.ReadMessageCompleted += (s, e) => h(e), () => helper.ReadMessage(LaunchMessageID)).Result;
				Assert.StartsWith("Launch checklist", launch.Content.Body);
				string replyURI = Run<CreateReplyCompletedEventArgs>(h => ws.CreateReplyCompleted += (s, e) => h(e),
					() => helper.CreateReply(LaunchMessageID, "Re: checklist", "Reviewed.", (int)AttachmentType.File, new[] { attachment })).Result;
				Guid reply = new Guid(replyURI.Substring(replyURI.LastIndexOf('/') + 1));
				var read = Run<ReadMessageCompletedEventArgs>(h => ws.ReadMessageCompleted += (s, e) => h(e), () => helper.ReadMessage(reply)).Result;
				Assert.Equal("Reviewed.", read.Content.Body);
				Assert.Equal("Bob Baker", read.Header.Recipients.Single().Name);
				Assert.Equal(5, read.Content.Attachments.Single().Size);
				Assert.NotNull(Run<CreateForwardCompletedEventArgs>(h => ws.CreateForwardCompleted += (s, e) => h(e),
					() => helper.CreateForward(reply, "Fw", "See below.", (int)AttachmentType.File, new string[0])).Result);
				Ok(Run<AsyncCompletedEventArgs>(h => ws.UpdateCompleted += (s, e) => h(e), () => helper.Update(reply, "Re: list", false, "Reviewed twice.", 0, 0, false)));
				Ok(Run<AsyncCompletedEventArgs>(h => ws.UpdateUnreadMarkCompleted += (s, e) => h(e), () => helper.UpdateUnreadMark(reply, false)));
				// Update and UpdateUnreadMark are checked in the host's data: the new body text
				// and Unread set to "false".
				Assert.Equal("Reviewed twice.", (string)Item("Message", reply).Element("Body"));
				Assert.Equal("false", (string)Item("Message", reply).Attribute("Unread"));
				Ok(Run<AsyncCompletedEventArgs>(h => ws.DeleteCompleted += (s, e) => h(e), () => helper.Delete(reply)));
				Assert.Null(Item("Message", reply));
			}
		}

		[Fact]
		public void LocalHelperViewsAndInvitesToChat()
		{
			using (GrooveLocalHelper helper = new GrooveLocalHelper())
			{
				GrooveLocalWebService.LocalService ws = helper.GetService;
				Ok(Run<AsyncCompletedEventArgs>(h => ws.ViewCompleted += (s, e) => h(e), () => helper.View(ApolloID)));
				Ok(Run<AsyncCompletedEventArgs>(h => ws.SendInvitationToChatCompleted += (s, e) => h(e), () => helper.SendInvitationToChat(AliceID)));
				// The host logs each local call as a line that begins with the operation name and
				// ends with the ID it was given.
				Assert.Contains(m_Fixture.Host.Log, line => line.StartsWith("View ") && line.EndsWith(ApolloID.ToString()));
				Assert.Contains(m_Fixture.Host.Log, line => line.StartsWith("SendInvitationToChat ") && line.EndsWith(AliceID.ToString()));
			}
		}

		[Fact]
		public void UnknownSpaceRaisesCompletedWithAnError()
		{
			using (GrooveSpacesHelper helper = new GrooveSpacesHelper())
			{
				// A random GUID names no space, yet Run still returns because the failure arrives
				// through the Completed event's Error.
				ReadSpaceCompletedEventArgs read = Run<ReadSpaceCompletedEventArgs>(h => helper.GetSpaces.ReadSpaceCompleted += (s, e) => h(e), () => helper.Read(Guid.NewGuid()));
				// The server's fault reaches the event as a SoapException whose message mentions
				// the unknown space.
				Assert.IsAssignableFrom<SoapException>(read.Error);
				Assert.Contains("Unknown space", read.Error.Message);
			}
		}
	}
}
