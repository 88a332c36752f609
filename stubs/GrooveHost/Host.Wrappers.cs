// Stand-in for the collaboration client (Groove): the operations of the asynchronous wrappers'
// proxies (Spaces, Tools, Subscriptions, Members, Messages, LocalService; service namespaces
// <Proxy>Service). Items are named by their IDs; an unknown one is answered with a soap:Fault.
using System;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using GrooveWebServicesV12Helpers.GrooveEventsWebService;

namespace GrooveHost
{
	public partial class Host
	{
		/// <summary>The element of this kind whose ID is the given one, or a fault.</summary>
		XElement ItemElement(string i_Kind, string i_ID)
		{
			XElement item = Data.Descendants(i_Kind).FirstOrDefault(e => string.Equals((string)e.Attribute("ID"), i_ID, StringComparison.OrdinalIgnoreCase));
			if (item == null) throw new Exception("Unknown " + i_Kind.ToLower() + " '" + i_ID + "'");
			return item;
		}

		/// <summary>A space added to the identity with this ID, with copies (new IDs) of the archived space's tools.</summary>
		string AddSpaceFrom(string i_IdentityID, string i_Name, string i_Description, string i_Type, XElement i_Archive)
		{
			if (i_Archive.Name != "Space") throw new Exception("Not a space archive");
			string uri = AddSpace("grooveIdentity://" + i_IdentityID + "@", i_Name, i_Description, i_Type);
			XElement space = SpaceElement(uri);
			foreach (XElement tool in i_Archive.Elements("Tool").Select(t => new XElement(t)))
			{
				foreach (XAttribute id in tool.DescendantsAndSelf().Attributes("ID")) id.Value = Guid.NewGuid().ToString();
				space.Add(tool);
			}
			return uri;
		}

		/// <summary>A reply (to the sender) or a forward (no recipient yet) from the message's first recipient, in its account.</summary>
		XElement ReplyOf(XElement i_Message, string i_Subject, string i_Body, int i_AttachmentType, string[] i_Attachments, bool i_ToSender)
		{
			XElement message = new XElement("Message", new XAttribute("ID", Guid.NewGuid().ToString()), new XAttribute("Category", "Sent"), new XAttribute("Subject", i_Subject ?? ""),
				new XElement("Sender", i_Message.Element("Recipient").Attributes()),
				i_ToSender ? new XElement("Recipient", i_Message.Element("Sender").Attributes()) : null, new XElement("Body", i_Body),
				(i_Attachments ?? new string[0]).Select(path => new XElement("Attachment", new XAttribute("DisplayName", Path.GetFileName(path)),
					new XAttribute("Size", new FileInfo(path).Length), new XAttribute("Type", ((GrooveWebServicesV12Helpers.GrooveMessagesWebService.AttachmentType)i_AttachmentType).ToString()))));
			i_Message.Parent.Add(message);
			return message;
		}

		[Registers]
		void RegisterWrappers()
		{
			string ns = Ns("SpacesService");
			// The export writes the space element as plain XML, not a real space archive. Only
			// this stub's own CreateFromGSAByRef (XElement.Load) and CreateFromGSA
			// (XElement.Parse) can read it back, and they copy its tools under new IDs.
			Register(ns + "ExportAsArchive", request => { new XElement(SpaceElement((string)request.Args[0])).Save((string)request.Args[1]); return null; });
			Register(ns + "UpdateUnreadMark", request => { SpaceElement((string)request.Args[0]).SetAttributeValue("Unread", "false"); return null; });
			Register(ns + "Update", request =>
			{
				XElement space = SpaceElement((string)request.Args[0]);
				space.SetAttributeValue("Name", (string)request.Args[1]);
				QueueEvent("urn:groove-net:Space2Event", SpacesURIOf(space.Parent), "SpaceRenameEventData", new GrooveSpaceRenameEventData { Space = ToSpace(space) });
				return null;
			});
			Register(ns + "Create", request => AddSpaceFrom((string)request.Args[0], (string)request.Args[2], (string)request.Args[3], null, SpaceElement((string)request.Args[1])));
			Register(ns + "ReadSpace", request => ToSpace(SpaceElement((string)request.Args[0])));
			Register(ns + "Delete", request => DeleteSpace((string)request.Args[0]));
			Register(ns + "CreateFromGSAByRef", request => AddSpaceFrom((string)request.Args[0], (string)request.Args[2], "Created from " + request.Args[1], null, XElement.Load((string)request.Args[1])));
			Register(ns + "CreateFromGSA", request => AddSpaceFrom((string)request.Args[0], (string)request.Args[2], "Created from an archive", null, XElement.Parse((string)request.Args[1])));
			Register(ns + "CreateGrooveFileSharingSpace", request =>
			{
				string folder = (string)request.Args[1];
				if (!Directory.Exists(folder)) throw new Exception("No folder '" + folder + "'");
				return AddSpaceFrom((string)request.Args[0], (string)request.Args[2], folder, FileSharingSpaceType, new XElement("Space"));
			});
			Register(ns + "CreateInvitationFile", request =>
			{
				XElement space = SpaceElement((string)request.Args[0]);
				new XElement("InvitationFile", new XAttribute("SpaceURI", SpaceURIOf(space)), new XAttribute("SpaceName", (string)space.Attribute("Name"))).Save((string)request.Args[1]);
				return (string)request.Args[1];
			});

			ns = Ns("ToolsService");
			Register(ns + "Delete", request => { ItemElement("Tool", (string)request.Args[0]).Remove(); return null; });
			Register(ns + "ReadAvailableTools", request => Data.Descendants("Tool").Select(tool => (string)tool.Attribute("Type")).Distinct()
				.Select(type => new GrooveWebServicesV12Helpers.GrooveToolsWebService.Tool { Name = type, Type = type }).ToArray());
			Register(ns + "ReadTool", request => ToTool(ItemElement("Tool", (string)request.Args[0])));
			Register(ns + "UpdateUnreadMark", request => { ItemElement("Tool", (string)request.Args[0]).SetAttributeValue("Unread", "false"); return null; });
			Register(ns + "Update", request =>
			{
				XElement tool = ItemElement("Tool", (string)request.Args[0]);
				tool.SetAttributeValue("Name", (string)request.Args[1]);
				QueueEvent("urn:groove-net:Tool2Event", SpacesURIOf(tool.Parent.Parent), "ToolUpdateEventData", new GrooveToolUpdateEventData { Tool = ToTool(tool) });
				return null;
			});

			ns = Ns("MembersService");
			Register(ns + "Create", request => { Data.Root.Add(new XElement("Member", new XAttribute("ID", (string)request.Args[0]))); return null; });
			Register(ns + "Delete", request =>
			{
				XElement[] members = Data.Root.Elements("Member").Where(m => (string)m.Attribute("ID") == (string)request.Args[0]).ToArray();
				if (members.Length == 0) throw new Exception("Unknown member '" + request.Args[0] + "'");
				foreach (XElement member in members) member.Remove();
				return null;
			});
			foreach (string kind in new[] { "Space", "Tool" })
			{
				Register(ns + "Enter" + kind, request =>
				{
					ItemElement(kind, (string)request.Args[1]);
					Data.Root.Add(new XElement("Member", new XAttribute("ID", (string)request.Args[0]), new XAttribute(kind, (string)request.Args[1])));
					return null;
				});
				Register(ns + "Exit" + kind, request =>
				{
					XElement member = Data.Root.Elements("Member").FirstOrDefault(m => (string)m.Attribute("ID") == (string)request.Args[0] && (string)m.Attribute(kind) == (string)request.Args[1]);
					if (member == null) throw new Exception("Member '" + request.Args[0] + "' is not in " + kind.ToLower() + " '" + request.Args[1] + "'");
					member.Remove();
					return null;
				});
			}

			ns = Ns("MessagesService");
			Register(ns + "UpdateUnreadMark", request => { MessageElement((string)request.Args[0]).SetAttributeValue("Unread", XmlConvert.ToString((bool)request.Args[1])); return null; });
			Register(ns + "Update", request =>
			{
				XElement message = MessageElement((string)request.Args[0]);
				message.SetAttributeValue("Subject", (string)request.Args[1]);
				message.SetElementValue("Body", (string)request.Args[3]);
				return null;
			});
			Register(ns + "Delete", request => { MessageElement((string)request.Args[0]).Remove(); return null; });
			Register(ns + "CreateReply", request => ToMessage(ReplyOf(MessageElement((string)request.Args[0]), (string)request.Args[1], (string)request.Args[2], (int)request.Args[3], (string[])request.Args[4], true)).Header.URI);
			Register(ns + "CreateForward", request => ToMessage(ReplyOf(MessageElement((string)request.Args[0]), (string)request.Args[1], (string)request.Args[2], (int)request.Args[3], (string[])request.Args[4], false)).Header.URI);
			Register(ns + "ReadMessage", request => ToMessage(MessageElement((string)request.Args[0])));

			ns = Ns("LocalService");
			Func<Request, object> anyItem = request =>
			{
				string id = (string)request.Args[0];
				if (!Data.Descendants().Any(e => string.Equals((string)e.Attribute("ID"), id, StringComparison.OrdinalIgnoreCase) || (string)e.Attribute("URI") == "grooveIdentity://" + id + "@"))
					throw new Exception("Unknown item '" + id + "'");
				return null;
			};
			Register(ns + "View", anyItem);
			Register(ns + "SendInvitationToChat", anyItem);

			ns = Ns("SubscriptionsService");
			Register(ns + "Update", request =>
			{
				HostSubscription subscription;
				lock (m_Subscriptions) subscription = m_Subscriptions.FirstOrDefault(e => e.ID == (string)request.Args[0]);
				if (subscription == null) throw new Exception("Unknown subscription '" + request.Args[0] + "'");
				if (!string.IsNullOrEmpty((string)request.Args[1])) subscription.SourceURI = (string)request.Args[1];
				subscription.TimeToLive = (int)request.Args[2];
				return null;
			});
			Register(ns + "Delete", request => { RemoveSubscription((string)request.Args[0]); return null; });
			// Aggregated: the tool events of all the identity's spaces (the source of a tool's rename event).
			Register(ns + "CreateAggregated2", request =>
			{
				XElement identity = IdentityElement("grooveIdentity://" + request.Args[0] + "@");
				string source = (string)request.Args[1];
				return AddSubscription(null, (string)identity.Attribute("URI"), "urn:groove-net:Tool2Event", "",
					string.IsNullOrEmpty(source) ? SpacesURIOf(identity) : source, (string)request.Args[2], (int)request.Args[3]);
			});
			Register(ns + "CreateAggregated", request =>
			{
				XElement identity = IdentityElement("grooveIdentity://" + request.Args[0] + "@");
				if (SpaceElement((string)request.Args[1]).Parent != identity) throw new Exception("The space is not the identity's");
				string id = Guid.NewGuid().ToString();
				return AddSubscription(id, (string)identity.Attribute("URI"), "urn:groove-net:Tool2Event", "", SpacesURIOf(identity), "/GWS/Groove/2.0/Events/" + id, 24);
			});
		}
	}
}
