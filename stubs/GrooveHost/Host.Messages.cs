// Stand-in for the collaboration client (Groove): the Messages service of the stand-in host. A sent
// message is kept as "Sent" in the sender's account and as "New" in each recipient's account.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using GrooveWebServicesV12Helpers.GrooveMessagesWebService;

namespace GrooveHost
{
	public partial class Host
	{
		XElement MessageElement(string i_Path)
		{
			string id = LastSegment(i_Path);
			XElement message = Data.Descendants("Message").FirstOrDefault(e => (string)e.Attribute("ID") == id);
			if (message == null) throw new Exception("Unknown message '" + i_Path + "'");
			return message;
		}

		/// <summary>Display name of an identity or contact URI (the URI itself when unknown).</summary>
		string NameOf(string i_URI)
		{
			XElement named = Data.Descendants().FirstOrDefault(e => (string)e.Attribute("URI") == i_URI && e.Attribute("Name") != null);
			return named == null ? i_URI : (string)named.Attribute("Name");
		}

		Message ToMessage(XElement i_Message)
		{
			string uri = MessagesURIOf(i_Message.Parent) + "/" + (string)i_Message.Attribute("ID");
			Func<XElement, MessageContact> contact = e => new MessageContact { Name = (string)e.Attribute("Name"), URI = (string)e.Attribute("URI") };
			MessageCategory category;
			Enum.TryParse((string)i_Message.Attribute("Category"), out category);
			return new Message
			{
				Header = new MessageHeader
				{
					ID = (string)i_Message.Attribute("ID"), URI = uri, Category = category,
					Sender = i_Message.Elements("Sender").Select(contact).FirstOrDefault(),
					Recipients = i_Message.Elements("Recipient").Select(contact).ToArray(),
					HasAttachments = i_Message.Elements("Attachment").Any()
				},
				Content = new MessageContent
				{
					Body = (string)i_Message.Element("Body"),
					Attachments = i_Message.Elements("Attachment").Select(a => new MessageAttachment
					{
						DisplayName = (string)a.Attribute("DisplayName"), Size = (long?)a.Attribute("Size") ?? 0,
						Type = (AttachmentType)Enum.Parse(typeof(AttachmentType), (string)a.Attribute("Type") ?? "File"), URI = (string)a.Attribute("URI")
					}).ToArray()
				}
			};
		}

		/// <summary>Attachments given by the sender: files it names are read for their size.</summary>
		static IEnumerable<XElement> NewAttachments(MessageContent i_Content)
		{
			foreach (MessageAttachment attachment in i_Content == null || i_Content.Attachments == null ? new MessageAttachment[0] : i_Content.Attachments)
			{
				long size = attachment.Size;
				if (attachment.Type == AttachmentType.File)
				{
					// A File attachment is only checked for existence and measured, and its bytes
					// are never read or kept. Recipients therefore get just its name, size, type
					// and path, unlike a real message, which carries the file itself.
					if (!File.Exists(attachment.URI)) throw new Exception("Cannot read the attachment '" + attachment.URI + "'");
					size = new FileInfo(attachment.URI).Length;
				}
				yield return new XElement("Attachment", new XAttribute("DisplayName", attachment.DisplayName ?? Path.GetFileName(attachment.URI)),
					new XAttribute("Size", size), new XAttribute("Type", attachment.Type), new XAttribute("URI", attachment.URI ?? ""));
			}
		}

		/// <summary>Keeps the message in the sender's account and delivers it; returns the sender's copy's URI.</summary>
		string SendMessage(string i_SenderURI, IEnumerable<string> i_RecipientURIs, string i_Body, IEnumerable<XElement> i_Attachments)
		{
			XElement sender = IdentityElement(i_SenderURI);
			string[] recipients = i_RecipientURIs.Where(uri => !string.IsNullOrEmpty(uri)).Distinct().ToArray();
			if (recipients.Length == 0) throw new Exception("A message needs a recipient");
			List<XElement> attachments = i_Attachments.ToList();
			Func<string, XElement> copy = category =>
			{
				string id = Guid.NewGuid().ToString();
				return new XElement("Message", new XAttribute("ID", id), new XAttribute("Category", category),
					new XElement("Sender", new XAttribute("Name", (string)sender.Attribute("Name")), new XAttribute("URI", i_SenderURI)),
					recipients.Select(uri => new XElement("Recipient", new XAttribute("Name", NameOf(uri)), new XAttribute("URI", uri))),
					new XElement("Body", i_Body ?? ""),
					attachments.Select(a => new XElement(a)));
			};
			XElement sent = copy("Sent");
			AddMessage(sender.Parent, sent);
			foreach (string uri in recipients)
			{
				// A recipient with no Identity in the data file gets no copy but still stays in
				// every copy's recipient list. Nothing is delivered outside this process.
				XElement recipient = Data.Descendants("Identity").FirstOrDefault(e => (string)e.Attribute("URI") == uri);
				if (recipient != null)
					AddMessage(recipient.Parent, copy("New"));
			}
			return MessagesURIOf(sender.Parent) + "/" + (string)sent.Attribute("ID");
		}

		/// <summary>After the account's last message (before its contact directories).</summary>
		static void AddMessage(XElement i_Account, XElement i_Message)
		{
			XElement last = i_Account.Elements("Message").LastOrDefault() ?? i_Account.Elements("Identity").LastOrDefault();
			if (last != null) last.AddAfterSelf(i_Message); else i_Account.AddFirst(i_Message);
		}

		static IEnumerable<string> RecipientURIs(MessageHeader i_Header)
		{
			return i_Header == null || i_Header.Recipients == null ? new string[0] : i_Header.Recipients.Select(r => r.URI);
		}

		[Registers]
		void RegisterMessages()
		{
			string ns = Ns("Messages");
			Register(ns + "Read", request =>
			{
				string accountID = LastSegment(request.Path);
				XElement account = Data.Root.Elements("Account").FirstOrDefault(a => LastSegment((string)a.Attribute("URI")) == accountID);
				if (account == null) throw new Exception("Unknown messages URI '" + request.Path + "'");
				return account.Elements("Message").Select(ToMessage).ToArray();
			});
			Register(ns + "Create", request => SendMessage(request.IdentityURL, RecipientURIs((MessageHeader)request.Args[0]),
				((MessageContent)request.Args[1]).Body, NewAttachments((MessageContent)request.Args[1])));
			Register(ns + "CreateReply", request =>
			{
				XElement original = MessageElement(request.Path);
				bool all = (bool)request.Args[0], include = (bool)request.Args[1];
				MessageContent content = (MessageContent)request.Args[3];
				IEnumerable<string> recipients = original.Elements("Sender").Select(e => (string)e.Attribute("URI"))
					.Concat(all ? original.Elements("Recipient").Select(e => (string)e.Attribute("URI")) : new string[0])
					.Where(uri => uri != request.IdentityURL)
					.Concat(RecipientURIs((MessageHeader)request.Args[2]));
				string body = (content == null ? "" : content.Body) + (include ? "\n\n----- Original message -----\n" + (string)original.Element("Body") : "");
				return SendMessage(request.IdentityURL, recipients, body, NewAttachments(content));
			});
			Register(ns + "CreateForward", request =>
			{
				XElement original = MessageElement(request.Path);
				MessageContent content = (MessageContent)request.Args[1];
				string body = (content == null ? "" : content.Body) + "\n\n----- Forwarded message -----\n" + (string)original.Element("Body");
				return SendMessage(request.IdentityURL, RecipientURIs((MessageHeader)request.Args[0]), body,
					original.Elements("Attachment").Concat(NewAttachments(content)));
			});
		}
	}
}
