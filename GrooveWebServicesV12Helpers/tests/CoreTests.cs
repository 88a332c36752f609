/*
 * Exercises the helper library's accounts, identities, spaces, messages, Local calls and URL
 * binding against the host that HostFixture starts and that every class of the "Host" collection
 * shares. Because that state carries over from test to test, each test makes items under fresh
 * "Space test" or "Message test" names and deletes what it created. Each test reaches the host
 * through a new Context. HostNotRunning shows that Context needs the port and request key
 * published in the current user's registry. It rewrites those values and puts the fixture's values
 * back in finally, so later tests still connect. Checks on Host.Log and Host.SpaceElement read the
 * host's recorded calls and data directly instead of going through the helpers.
 */
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Web.Services.Protocols;
using GrooveWebServicesV12Helpers;
using Microsoft.Win32;
using Xunit;

namespace GrooveWebServicesV12Helpers.Tests
{
	/// <summary>Accounts, workspaces, messages, Local, binding.</summary>
	[Collection("Host")]
	public class CoreTests
	{
		/// <summary>
		/// Type URN of file-sharing spaces: StandardSpaces leaves these spaces out, and GetSpaces
		/// with this URN returns only them.
		/// </summary>
		const string FileSharing = "urn:groove.net:Groove.Core.Tools.System.TelespaceTypes.FileSharing";
		readonly HostFixture m_Fixture;

		public CoreTests(HostFixture i_Fixture)
		{
			m_Fixture = i_Fixture;
		}

		/// <summary>The description that the host keeps for the space.</summary>
		string DescriptionOf(string i_SpaceURI)
		{
			// Reads the stored Description attribute under a lock on Host.Data, so the read does
			// not overlap code that changes the data under the same lock.
			lock (m_Fixture.Host.Data) return (string)m_Fixture.Host.SpaceElement(i_SpaceURI).Attribute("Description");
		}

		static string[] Names(Space[] i_Spaces)
		{
			return i_Spaces.Select(s => s.Name).ToArray();
		}

		[Fact]
		public void AccountsIdentitiesAndSpaces()
		{
			Account[] accounts = Account.GetAccounts(new Context());
			// Accounts come back in the sample data's order; the first has two identities.
			Assert.Equal(new[] { "Alice Archer", "Bob Baker" }, accounts.Select(a => a.Name));
			Account alice = accounts[0];
			Assert.Equal(new[] { "Alice Archer", "Alice Archer (Work)" }, alice.Identities.Select(i => i.Name));
			// An account's IdentityURL is the URI of its first identity.
			Assert.Equal(alice.Identities[0].URI, alice.IdentityURL);
			Assert.StartsWith("/GWS/Groove/2.0/Accounts/", alice.URI);

			Identity identity = alice.Identities[0];
			Assert.Same(alice, identity.Account);
			Space[] spaces = identity.StandardSpaces;
			Assert.Contains("Project Apollo", Names(spaces));
			Assert.DoesNotContain("Shared Documents", Names(spaces));
			Assert.Contains("Shared Documents", Names(identity.GetSpaces(FileSharing)));
			Assert.DoesNotContain("Project Apollo", Names(identity.GetSpaces(FileSharing)));

			// OpenSpace takes a URI and returns a Space that refers back to the same Identity
			// instance.
			Space apollo = identity.OpenSpace(spaces.First(s => s.Name == "Project Apollo").URI);
			Assert.Equal("Project Apollo", apollo.Name);
			Assert.Same(identity, apollo.Identity);
			// The space ID is a GUID string, which BindableURL and BindToObject use as the part
			// after '#'.
			Assert.True(Guid.TryParse(apollo.ID, out Guid id));
		}

		[Fact]
		public void WorkspaceManagement()
		{
			Identity identity = m_Fixture.Bob.Identities[0];
			string plain = identity.CreateSpace("Space test plain");
			string described = identity.CreateSpace("Space test described", "With a description");
			// The third argument is a space type URN.
			string typed = identity.CreateSpace("Space test typed", "Typed", "urn:groove.net:Groove.Core.Tools.System.TelespaceTypes.Generic");
			Assert.StartsWith("/GWS/Groove/2.0/Spaces/grooveTelespace/", plain);
			Assert.Equal("With a description", DescriptionOf(described));

			string gsaPath = Path.GetTempFileName();
			// The archive content is arbitrary. For the byte-array overload, the host records the
			// length: four bytes give "Created from an archive of 4 bytes".
			File.WriteAllBytes(gsaPath, new byte[] { 1, 2, 3 });
			string fromPath = identity.CreateSpaceFromGSA(gsaPath, "Space test archive path", "secret");
			string fromBytes = identity.CreateSpaceFromGSA(new byte[] { 1, 2, 3, 4 }, "Space test archive bytes", "secret");
			Assert.Equal("Created from an archive of 4 bytes", DescriptionOf(fromBytes));
			// An archive path that does not exist ends in SoapException, not a file exception.
			Assert.Throws<SoapException>(() => identity.CreateSpaceFromGSA(gsaPath + ".missing", "Space test none", "x"));

			// A file-sharing space made over the temp folder is listed under the FileSharing type
			// and not among StandardSpaces.
			string sharing = identity.CreateGrooveFileSharingSpace(Path.GetTempPath(), "Space test sharing");
			string[] standard = Names(identity.StandardSpaces);
			Assert.Contains("Space test plain", standard);
			Assert.Contains("Space test typed", standard);
			Assert.Contains("Space test archive path", standard);
			Assert.DoesNotContain("Space test sharing", standard);
			Assert.Contains(sharing, identity.GetSpaces(FileSharing).Select(s => s.URI));

			// The serialized invitation carries the role as an XML attribute and the space URI.
			string invitation = identity.SerializeInvitationForSpace(plain, "Participant");
			Assert.Contains("Role=\"Participant\"", invitation);
			Assert.Contains(plain, invitation);
			string invitationPath = gsaPath + ".gwi";
			identity.CreateInvitationFileForSpace(invitationPath, described, "Manager");
			Assert.Contains("Space test described", File.ReadAllText(invitationPath));
			File.Delete(invitationPath);
			File.Delete(gsaPath);

			// Deleting every space made here keeps the shared host free of "Space test" names for
			// later runs and tests.
			foreach (string uri in new[] { plain, described, typed, fromPath, fromBytes, sharing })
				identity.DeleteSpace(uri, true, true);
			Assert.DoesNotContain(Names(identity.StandardSpaces), n => n.StartsWith("Space test"));
			// Once deleted, a space URI no longer opens.
			Assert.Throws<SoapException>(() => identity.OpenSpace(plain));
		}

		[Fact]
		public void SendReplyAndForwardMessages()
		{
			Identity alice = m_Fixture.Alice.Identities[0];
			Identity bob = m_Fixture.Bob.Identities[0];
			alice.SendMessage(bob.URI, "Message test plain");
			string file = Path.GetTempFileName();
			// "twelve bytes" has 12 ASCII characters, and WriteAllText writes UTF-8 without a BOM,
			// so the file is 12 bytes, the Size checked below.
			File.WriteAllText(file, "twelve bytes");
			alice.SendMessage(bob.URI, "Message test with file", file);

			// Each fixture access builds a new Account, so this reads the messages after both
			// sends.
			Message[] bobMessages = m_Fixture.Bob.Messages;
			// Single depends on the body text being unique in the shared host, hence the
			// test-specific bodies.
			Message plain = bobMessages.Single(m => m.Content.Body == "Message test plain");
			Assert.Equal("Alice Archer", plain.Header.Sender);
			Assert.Equal("New", plain.Header.Category);
			Assert.Equal(new[] { "Bob Baker" }, plain.Header.Recipients.Select(r => r.Name));
			Assert.False(plain.Header.HasAttachments);
			Message withFile = bobMessages.Single(m => m.Content.Body == "Message test with file");
			Assert.True(withFile.Header.HasAttachments);
			MessageAttachment attachment = withFile.Content.Attachments.Single();
			Assert.Equal(Path.GetFileName(file), attachment.DisplayName);
			Assert.Equal(12, attachment.Size);
			Assert.Equal(MessageAttachment.AttachmentType.File, attachment.Type);
			// The sender keeps a copy with category "Sent", while the recipient's copy is "New".
			Assert.Contains(m_Fixture.Alice.Messages, m => m.Content.Body == "Message test plain" && m.Header.Category == "Sent");

			bob.ReplyToMessage(plain.Header.URI, "Message test reply");
			// StartsWith, because the reply body goes on to quote the original message, which the
			// next check looks for.
			Message reply = m_Fixture.Alice.Messages.Single(m => m.Content.Body.StartsWith("Message test reply"));
			Assert.Equal("Bob Baker", reply.Header.Sender);
			Assert.Contains("Message test plain", reply.Content.Body);

			Identity aliceWork = m_Fixture.Alice.Identities[1];
			// The forward goes to the first account's second identity and carries the original
			// attachment along.
			bob.ForwardMessage(withFile.Header.URI, "Message test forward", aliceWork.URI);
			Message forward = m_Fixture.Alice.Messages.Single(m => m.Content.Body.StartsWith("Message test forward"));
			Assert.Equal("Alice Archer (Work)", forward.Header.Recipients.Single().Name);
			Assert.Equal(Path.GetFileName(file), forward.Content.Attachments.Single().DisplayName);

			// An identity built from its raw record and a context finds its account to send from.
			Context context = new Context();
			GrooveAccountsWebService.Identity2 raw = Account.CreateInitializedAccountsWebService(null, "/GWS/Groove/2.0/Accounts/", context).Read()[0].Identities[0];
			new Identity(raw, context).SendMessage(bob.URI, "Message test from raw");
			Assert.Contains(m_Fixture.Bob.Messages, m => m.Content.Body == "Message test from raw" && m.Header.Sender == "Alice Archer");

			// A missing attachment path fails as SoapException. The temp file is deleted only
			// afterwards, because the earlier sends needed it.
			Assert.Throws<SoapException>(() => alice.SendMessage(bob.URI, "Message test missing", file + ".missing"));
			File.Delete(file);
		}

		[Fact]
		public void LocalViewAndLaunchFile()
		{
			Identity identity = m_Fixture.Alice.Identities[0];
			string uri = identity.StandardSpaces[0].URI;
			// The host logs each Local call as "method target arguments". The static helpers
			// target the Local root, and View sends a second True, giving "View
			// /GWS/Groove/2.0/Local/ <uri> True True".
			Local.View(identity, uri, true);
			Local.LaunchFile(identity, uri + "/report.doc", "edit", true);
			// A service created with the space URI as its target logs that URI in the target field
			// instead of the Local root.
			Local.CreateInitializedLocalWebService(identity.IdentityURL, uri, identity.Context).View(uri, true, true);
			string[] log = m_Fixture.Host.Log;
			Assert.Contains("View /GWS/Groove/2.0/Local/ " + uri + " True True", log);
			Assert.Contains("LaunchFile /GWS/Groove/2.0/Local/ " + uri + "/report.doc edit True", log);
			Assert.Contains("View " + uri + " " + uri + " True True", log);
		}

		[Fact]
		public void BindableURLAndBindToObject()
		{
			Account alice = m_Fixture.Alice;
			Identity identity = alice.Identities[0];
			// The identity ID is the last URI segment: for ".../x/abc" this gives "abc", so the
			// bindable URL ends in "/Identity#abc".
			string identityID = identity.URI.Substring(identity.URI.LastIndexOf('/') + 1);
			Assert.Equal(alice.BindableURL + "/Identity#" + identityID, identity.BindableURL);
			// A copy keeps the raw identity and the account.
			Identity copy = new Identity(identity, new Context());
			Assert.Equal(identity.SpacesURI, copy.SpacesURI);
			Assert.Same(alice, copy.Account);

			Space apollo = identity.StandardSpaces.First(s => s.Name == "Project Apollo");
			Assert.Equal(identity.BindableURL + "/Space#" + apollo.ID, apollo.BindableURL);
			string[] parts = { "Space#" + apollo.ID };
			// BindToObject reads "Kind#ID" parts starting at the given index; a "Space#<id>" part
			// resolves to that space.
			Space bound = (Space)identity.BindToObject(ref parts, 0);
			Assert.Equal("Project Apollo", bound.Name);

			string[] unknown = { "Tool#" + apollo.ID };
			// An unknown kind is reported by the text before '#'.
			Assert.Equal("Unknown identity url part - 'Tool'", Assert.Throws<Exception>(() => identity.BindToObject(ref unknown, 0)).Message);
			string[] missing = { "Space#" + Guid.NewGuid() };
			// A well-formed part for a space that does not exist fails with "Unable to find
			// Space…".
			Assert.StartsWith("Unable to find Space", Assert.Throws<Exception>(() => identity.BindToObject(ref missing, 0)).Message);
		}

		[Fact]
		public void HostNotRunning()
		{
			// Registry key under HKCU where the host's port and request key are published.
			const string path = @"Software\Groove\WebServices";
			try
			{
				using (RegistryKey key = Registry.CurrentUser.CreateSubKey(path))
				{
					// DeleteValue with one argument throws when the value is absent, so this needs
					// the fixture's values to be present.
					key.DeleteValue("LocalHTTPPort");
					key.DeleteValue("LocalRequestKey");
				}
				// Without the published values, constructing a Context fails outright.
				Assert.ThrowsAny<Exception>(() => new Context());

				// Published, but nothing listens there (the port of a listener just closed).
				var probe = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
				// Port 0 lets the OS pick a free port. Stopping the listener frees it, so a
				// connection there is refused.
				probe.Start();
				int port = ((IPEndPoint)probe.LocalEndpoint).Port;
				probe.Stop();
				using (RegistryKey key = Registry.CurrentUser.CreateSubKey(path))
				{
					key.SetValue("LocalHTTPPort", port.ToString());
					key.SetValue("LocalRequestKey", "stale");
				}
				// With values present, Context constructs, and the failure surfaces only on the
				// first request, as WebException.
				Assert.Throws<WebException>(() => Account.GetAccounts(new Context()));
			}
			finally
			{
				// Restores the fixture host's port and key even if an assertion failed, because
				// the other tests share that host.
				using (RegistryKey key = Registry.CurrentUser.CreateSubKey(path))
				{
					key.SetValue("LocalHTTPPort", m_Fixture.Host.Port.ToString());
					key.SetValue("LocalRequestKey", m_Fixture.Host.RequestKey);
				}
			}
		}
	}
}
