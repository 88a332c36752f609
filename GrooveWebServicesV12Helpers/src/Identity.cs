/*
 * Wraps one Groove identity's use of the messages, spaces and events web services, and resolves
 * bindable URLs down to its spaces. The message overloads build MessageHeader and MessageContent
 * wrappers and lead into three core methods, which all call one cached GrooveMessages proxy that
 * is pointed at a new URL on each call. The space methods get a spaces proxy from
 * Space.CreateInitializedSpacesWebService, aimed at either the spaces root path or a given space
 * URI, and wrap results in Space objects bound to this identity. The three public space events
 * share one reference count: the first handler opens a single space event subscription with this
 * object as callback, and ProcessEvent turns incoming events into calls on the internal events.
 * Each web call is timed and written to debug output when Context.TraceEnabled is set.
 */
using System;
using System.Collections;
using GrooveWebServicesV12Helpers;
using GrooveWebServicesV12Helpers.GrooveAccountsWebService;
using GrooveWebServicesV12Helpers.GrooveEventsWebService;
using GrooveWebServicesV12Helpers.GrooveMessagesWebService;
using GrooveWebServicesV12Helpers.GrooveSpacesWebService;
using Shared;

namespace GrooveWebServicesV12Helpers
{
	/// <summary>
	/// Represents a Groove Identity, which is a Groove co-worker.
	/// </summary>
	public class Identity : GrooveWebServicesV12HelpersBase, IGrooveWebServicesEventCallback
	{
		#region Declarations and Constructor

		/// <summary>
		/// Added and renamed handlers get a Space wrapped around the event's space record; removed
		/// handlers get only a URI, because the delete event data carries just SpaceURI.
		/// </summary>
		public delegate void OnSpaceAddedDelegate(Space i_Space);
		public delegate void OnSpaceRemovedDelegate(string i_SpaceURI);
		public delegate void OnSpaceRenamedDelegate(Space i_Space);

		/// <summary>
		/// Null when built through the (Identity2, Context) constructor until the Account property
		/// finds it; the message-building overloads read this field directly rather than that
		/// property.
		/// </summary>
		private Account				m_Account;
		/// <summary>
		/// Filled on the first read of AdditionalServices and returned as is afterwards.
		/// </summary>
		private Service[]			m_AdditionalServices;
		/// <summary>
		/// Raw identity record from the accounts service; SpacesURI and AdditionalServices read
		/// from it.
		/// </summary>
		private Identity2			m_Identity;
		/// <summary>
		/// Shared by send, reply and forward; GetInitializedMessagesWebService replaces it or
		/// retargets its Url before each use.
		/// </summary>
		private GrooveMessages		m_GrooveMessages;
		/// <summary>
		/// Number of handler registrations counted across all three public space events; the space
		/// subscription is open while it is above zero. Changed only under the lock on
		/// s_SpaceEventManagerSortedList.
		/// </summary>
		private int					m_SpaceEventManagerCount = 0;
		/// <summary>
		/// ID returned when the count goes from 0 to 1, and set back to null when it returns to 0.
		/// </summary>
		private string				m_SpaceSubscriptionID = null;

		/// <summary>
		/// Static, so locking it serialises the subscription counters of every Identity instance;
		/// in this class it is used only as that lock object.
		/// </summary>
		internal static SortedList s_SpaceEventManagerSortedList = new SortedList();

		/// <summary>
		/// The identity URI is passed to the base twice, as URI and as identity URL, and the
		/// account is kept so the Account property needs no search.
		/// </summary>
		public Identity(Account i_Account, Identity2 i_Identity) 
			: base (i_Identity.Name, i_Identity.URI, i_Identity.URI, i_Account.Context)
		{
			m_Identity = i_Identity;
			m_Account = i_Account;
		}
		/// <summary>
		/// No account is stored, so the first read of Account searches every account for this URI.
		/// </summary>
		public Identity(Identity2 i_Identity, Context i_Context)
			: base (i_Identity.Name, i_Identity.URI, i_Identity.URI, i_Context)
		{
			m_Identity = i_Identity;
		}
		/// <summary>
		/// Re-homes an existing identity in another Context, keeping its IdentityURL rather than
		/// repeating its URI, and taking its raw record and account.
		/// </summary>
		public Identity(Identity i_Identity, Context i_Context)
			: base (i_Identity.Name, i_Identity.URI, i_Identity.IdentityURL, i_Context)
		{
			m_Identity = i_Identity.m_Identity;
			m_Account = i_Identity.m_Account;
		}

		#endregion
	
		#region PropertyGetter

		public Account Account 
		{
			// Lazy lookup: walks each account from Account.GetAccounts and each of its identities,
			// comparing URIs. If nothing matches, the field stays null and the next read searches
			// again.
			get
			{
				// If account is not initialized then get from the context 
				// and serch for this identity in its' idenities collection
				if(m_Account == null)
				{
					Account[] accounts = Account.GetAccounts(Context);
					foreach(Account account in accounts)
					{
						foreach(Identity identity in account.Identities)
						{
							if(identity.URI == URI)
							{
								m_Account = account;
								break;
							}
						}
					}
				}
				return m_Account;
			}
		}

		public Service[] AdditionalServices
		{
			// Converts each raw service into a Service wrapper once; later reads return the cached
			// array.
			get
			{
				if(m_AdditionalServices == null)
				{
					ArrayList services = new ArrayList();
					foreach(GrooveAccountsWebService.Service service in m_Identity.AdditionalServices)
					{
						Service aService = new Service(service);
						services.Add(aService);
					}
					m_AdditionalServices = (Service[]) services.ToArray(typeof(Service));
				}
				return m_AdditionalServices;
			}
		}

		#endregion

		#region Messsaging Methods

		#region Avtual Send Messsage Methods

		/// <summary>
		/// Wraps the one recipient in a one-element array and uses the text-only overload.
		/// </summary>
		public string SendMessage(string i_RecipientURI, string i_Body)
		{
			string[] recipientURIs = new string[1] {i_RecipientURI};
			return this.SendMessage(recipientURIs, i_Body);
		}

		public string SendMessage(string[] i_RecipientURIs, string i_Body)
		{
			MessageHeader messageHeader = new MessageHeader(m_Account, i_RecipientURIs);
			MessageContent messageContent = new MessageContent(m_Account, i_Body);
			return this.SendMessage(messageHeader, messageContent);
		}

		public string SendMessage(string i_RecipientURI, string i_Body, string i_FileURI)
		{
			return this.SendMessage(new string[1] {i_RecipientURI}, i_Body, new string[1] {i_FileURI});
		}

		public string SendMessage(string i_RecipientURI, string i_Body, string[] i_FileURIs)
		{
			return this.SendMessage(new string[1] {i_RecipientURI}, i_Body, i_FileURIs);
		}

		public string SendMessage(string[] i_RecipientURIs, string i_Body, string i_FileURI)
		{
			return this.SendMessage(i_RecipientURIs, i_Body, new string[1] {i_FileURI});
		}

		/// <summary>
		/// Unlike the text-only overload, the header here is built with the extra flags false and
		/// true. A null i_FileURIs throws in the foreach; an empty array sends a message with an
		/// empty attachment array.
		/// </summary>
		public string SendMessage(string[] i_RecipientURIs, string i_Body, string[] i_FileURIs)
		{
			MessageHeader messageHeader = new MessageHeader(m_Account, i_RecipientURIs, false, true);

			ArrayList messageAttachments = new ArrayList();
			foreach(string fileURI in i_FileURIs)
			{
				// The attachment name is the last segment after splitting on either slash. For
				// example "C:\docs\report.txt" gives "report.txt"; a value without separators is
				// used whole.
				string[] pathParts = fileURI.Split(new char[2]{'\\', '/'});
				string fileName = pathParts[pathParts.Length - 1];
				MessageAttachment messageAttachment = new MessageAttachment(fileName, MessageAttachment.AttachmentType.File, fileURI);
				messageAttachments.Add(messageAttachment);
			}
			MessageAttachment[] attachmentArray = (MessageAttachment[])messageAttachments.ToArray( typeof( MessageAttachment ) );

			MessageContent messageContent = new MessageContent(m_Account, i_Body, attachmentArray);
			return this.SendMessage(messageHeader, messageContent);
		}

		/// <summary>
		/// The message is created at the account's messages URI, read through the Account property;
		/// Create returns the URI of the new message.
		/// </summary>
		public string SendMessage(MessageHeader i_MessageHeader, MessageContent i_MessageContent)
		{
			// Create the web mehod objects
			GrooveMessages grooveMessages = GetInitializedMessagesWebService(Account.MessagesURI);

			// Execute the web method
			DateTime start = DateTime.Now;
			// The proxy is aimed at the messages URI from the Account property, which may run the
			// account search. The timing covers only this Create call, and the returned string is
			// the new message's URI.
			string newMessageURI = grooveMessages.Create(i_MessageHeader.RawMessageHeader, 
				i_MessageContent.RawMessageContent);
			if(Context.TraceEnabled)
			{
				TimeSpan duration = DateTime.Now.Subtract(start);
				System.Diagnostics.Debug.WriteLine("MessagesWebService::Create, " 
					+ duration.TotalMilliseconds + " ms");
			}

			return newMessageURI;
		}

		/// <summary>
		/// Replies to all and includes the original, with no extra header; the core overload
		/// substitutes an empty raw header for the null.
		/// </summary>
		public string ReplyToMessage(string i_MessageURI, string i_Body)
		{
			MessageContent messageContent = new MessageContent(m_Account, i_Body);
			return this.ReplyToMessage(i_MessageURI, true, true, null, messageContent);
		}

		/// <summary>
		/// Wraps the single extra recipient in an array for the overload below.
		/// </summary>
		public string ReplyToMessage(string i_MessageURI, string i_Body, string i_AdditionRecipientURI)
		{
			return this.ReplyToMessage(i_MessageURI, i_Body, new string[1] {i_AdditionRecipientURI});
		}

		/// <summary>
		/// The extra recipients go into a header built from m_Account; reply-to-all and
		/// include-original stay true.
		/// </summary>
		public string ReplyToMessage(string i_MessageURI, string i_Body, string[] i_AdditionalRecipientURIs)
		{
			MessageContent messageContent = new MessageContent(m_Account, i_Body);
			MessageHeader messageHeader = new MessageHeader(m_Account, i_AdditionalRecipientURIs);
			return this.ReplyToMessage(i_MessageURI, true, true, messageHeader, messageContent);
		}

		/// <summary>
		/// The proxy is aimed at the original message's URI, so CreateReply acts on that message
		/// and returns the reply's URI.
		/// </summary>
		public string ReplyToMessage(string i_MessageURI, bool i_ReplyToAll, bool i_IncludeOriginalMessage, 
			MessageHeader i_MessageHeader, MessageContent i_MessageContent)
		{
			// Create the web mehod objects
			GrooveMessages grooveMessages = GetInitializedMessagesWebService(i_MessageURI);
			// A null wrapper becomes an empty raw header, and likewise for content below, so the
			// web call always gets objects rather than nulls.
			GrooveWebServicesV12Helpers.GrooveMessagesWebService.MessageHeader
				messageHeader = (i_MessageHeader != null ? i_MessageHeader.RawMessageHeader : new GrooveWebServicesV12Helpers.GrooveMessagesWebService.MessageHeader());
			GrooveWebServicesV12Helpers.GrooveMessagesWebService.MessageContent
				messageContent = (i_MessageContent != null ? i_MessageContent.RawMessageContent : new GrooveWebServicesV12Helpers.GrooveMessagesWebService.MessageContent());

			// Execute the web method
			DateTime start = DateTime.Now;
			string replyMessageURI = grooveMessages.CreateReply(
				i_ReplyToAll, i_IncludeOriginalMessage, messageHeader, messageContent);
			if(Context.TraceEnabled)
			{
				TimeSpan duration = DateTime.Now.Subtract(start);
				System.Diagnostics.Debug.WriteLine("MessagesWebService::CreateReply, " 
					+ duration.TotalMilliseconds + " ms");
			}
			return replyMessageURI;
		}

		/// <summary>
		/// Wraps the single recipient in an array for the overload below.
		/// </summary>
		public string ForwardMessage(string i_MessageURI, string i_Body, string i_RecipientURI)
		{
			return this.ForwardMessage(i_MessageURI, i_Body, new string[1] {i_RecipientURI});
		}

		/// <summary>
		/// Builds header and content from m_Account and the given recipients and body.
		/// </summary>
		public string ForwardMessage(string i_MessageURI, string i_Body, string[] i_RecipientURIs)
		{
			MessageContent messageContent = new MessageContent(m_Account, i_Body);
			MessageHeader messageHeader = new MessageHeader(m_Account, i_RecipientURIs);
			return this.ForwardMessage(i_MessageURI, messageHeader, messageContent);
		}

		/// <summary>
		/// Same pattern as the core reply: the proxy targets the message being forwarded, and null
		/// wrappers become empty raw objects.
		/// </summary>
		public string ForwardMessage(string i_MessageURI, MessageHeader i_MessageHeader, 
			MessageContent i_MessageContent)
		{
			// Create the web mehod objects
			GrooveMessages grooveMessages = GetInitializedMessagesWebService(i_MessageURI);
			GrooveWebServicesV12Helpers.GrooveMessagesWebService.MessageHeader
				messageHeader = (i_MessageHeader != null ? i_MessageHeader.RawMessageHeader : new GrooveWebServicesV12Helpers.GrooveMessagesWebService.MessageHeader());
			GrooveWebServicesV12Helpers.GrooveMessagesWebService.MessageContent
				messageContent = (i_MessageContent != null ? i_MessageContent.RawMessageContent : new GrooveWebServicesV12Helpers.GrooveMessagesWebService.MessageContent());

			// Execute the web method
			DateTime start = DateTime.Now;
			// Returns the URI of the forwarded message created by the service.
			string forwardMessageURI = grooveMessages.CreateForward(messageHeader, messageContent);
			if(Context.TraceEnabled)
			{
				TimeSpan duration = DateTime.Now.Subtract(start);
				System.Diagnostics.Debug.WriteLine("MessagesWebService::CreateForward, " 
					+ duration.TotalMilliseconds + " ms");
			}

			return forwardMessageURI;
		}

		/// <summary>
		/// Reuses the cached proxy unless there is none or Context.ReinitNeeded reports its request
		/// key as needing renewal; then a new proxy for this identity URL and target is built.
		/// Otherwise only Url and Timeout are reset.
		/// </summary>
		private GrooveMessages GetInitializedMessagesWebService(string i_TargetURI)
		{
			// The null test comes first, so GrooveRequestHeaderValue is never read on a missing
			// proxy.
			if(m_GrooveMessages == null || Context.ReinitNeeded(m_GrooveMessages.GrooveRequestHeaderValue.GrooveRequestKey))
			{
				m_GrooveMessages = GrooveWebServicesV12Helpers.Message.CreateInitializedMessagesWebService(m_IdentityURL, i_TargetURI, Context);
			}
			else
			{
				// The Url is Context.Host followed directly by the target URI, with no separator
				// added.
				m_GrooveMessages.Url = this.Context.Host + i_TargetURI;
				m_GrooveMessages.Timeout = this.Context.Timeout;
			}

			return m_GrooveMessages;
		}

		#endregion

		#endregion

		#region Space Methods

		/// <summary>
		/// Return the Identity's Spaces web URL.
		/// </summary>
		public string SpacesURI
		{
			// This value is also the subscription target used for space events and aggregated tool
			// events.
			get
			{
				return m_Identity.Spaces;
			}
		}

		/// <summary>
		/// Return an array of the Standard Spaces only.
		/// </summary>
		public Space[] StandardSpaces
		{
			get
			{
				return this.GetSpaces("");
			}
		}

		/// <summary>
		/// Return an array of the requested Spaces type.
		/// </summary>
		/// <param name="i_SpaceType">The spaces from the SpaceType.</param>
		/// <returns>The Spaces List.</returns>
		public Space[] GetSpaces(string i_SpaceType)
		{
			// Create the web mehod objects
			GrooveSpacesWebService.GrooveSpaces grooveSpaces = 
				GrooveWebServicesV12Helpers.Space.CreateInitializedSpacesWebService(m_IdentityURL, "/GWS/Groove/2.0/Spaces/", Context);

			// Execute the web method
			DateTime start = DateTime.Now;
			// Reads from the spaces root path with the type filter passed through unchanged.
			GrooveSpacesWebService.Space[] spaces = grooveSpaces.Read(i_SpaceType);
			if(Context.TraceEnabled)
			{
				TimeSpan duration = DateTime.Now.Subtract(start);
				System.Diagnostics.Debug.WriteLine("SpacesWebService::Read, " 
					+ duration.TotalMilliseconds + " ms");
			}

			// Return a read-only collection of the Spaces
			ArrayList spaceCol = new ArrayList();
			// Each raw record is wrapped in a Space bound to this identity; a null result array
			// would throw here.
			foreach(GrooveSpacesWebService.Space space in spaces)
			{
				GrooveWebServicesV12Helpers.Space aSpace = new Space(this, space);
				spaceCol.Add(aSpace);
			}

			return (Space[])spaceCol.ToArray(typeof(Space));
		}

		/// <summary>
		/// Create a new Space as the identity
		/// </summary>
		/// <param name="i_Name">Unique Name of the Space</param>
		/// <returns>URI pointing to the new Space</returns>
		public string CreateSpace(string i_Name)
		{ 
			// The one- and two-argument overloads pass the same generic type URN, and the
			// one-argument form passes an empty description.
			return this.int_CreateSpace(i_Name, "", "urn:groove.net:Groove.Core.Tools.System.TelespaceTypes.Generic");
		}

		public string CreateSpace(string i_Name, string i_Description)
		{ 
			return this.int_CreateSpace(i_Name, i_Description, "urn:groove.net:Groove.Core.Tools.System.TelespaceTypes.Generic");
		}

		public string CreateSpace(string i_Name, string i_Description, string i_Type)
		{ 
			return this.int_CreateSpace(i_Name, i_Description, i_Type);
		}

		/// <summary>
		/// Sends a raw Space carrying only name and description, with the type given separately.
		/// The timing here also covers building that object.
		/// </summary>
		private string int_CreateSpace(string i_Name, string i_Description, string i_Type)
		{ 
			// Create the web mehod objects
			GrooveSpacesWebService.GrooveSpaces grooveSpaces = 
				GrooveWebServicesV12Helpers.Space.CreateInitializedSpacesWebService(m_IdentityURL, "/GWS/Groove/2.0/Spaces/", Context);

			// Execute the web method
			DateTime start = DateTime.Now;
			GrooveSpacesWebService.Space newSpace = new GrooveSpacesWebService.Space();
			newSpace.Name = i_Name;
			newSpace.Description = i_Description;
			// type must be empty for Groove 1.2
			if(this.Context.Groove12) i_Type = "";
			// When Context.Groove12 is set, i_Type was cleared just above, so any caller-supplied
			// type is ignored.
			string spaceURI = grooveSpaces.Create(newSpace, i_Type);

			if(Context.TraceEnabled)
			{
				TimeSpan duration = DateTime.Now.Subtract(start);
				System.Diagnostics.Debug.WriteLine("SpacesWebService::Create, " 
					+ duration.TotalMilliseconds + " ms");
			}
			return spaceURI;
		}

		/// <summary>
		/// Create a new Space from GSA file
		/// </summary>
		/// <param name="i_GSAPath">The path to the GSA file</param>
		/// <param name="i_Name">Unique Name of the Space</param>
		/// <param name="i_Passphrase">The Space passphrase</param>
		/// <returns>URI pointing to the new Space</returns>
		public string CreateSpaceFromGSA(string i_GSAPath, string i_Name, string i_Passphrase)
		{
			// Create the web mehod objects
			GrooveSpacesWebService.GrooveSpaces grooveSpaces = 
				GrooveWebServicesV12Helpers.Space.CreateInitializedSpacesWebService(m_IdentityURL, "/GWS/Groove/2.0/Spaces/", Context);

			// Execute the web method
			DateTime start = DateTime.Now;
			// Passes the GSA path rather than the file's bytes; the byte[] overload below sends
			// the contents.
			string spaceURI = grooveSpaces.CreateFromGSAByRef(i_GSAPath, i_Name, i_Passphrase);
			if(Context.TraceEnabled)
			{
				TimeSpan duration = DateTime.Now.Subtract(start);
				System.Diagnostics.Debug.WriteLine("SpacesWebService::CreateFromGSAByRef, " 
					+ duration.TotalMilliseconds + " ms");
			}
			return spaceURI;
		}

		/// <summary>
		/// Create a new Space from GSA contents
		/// </summary>
		/// <param name="i_GSAContents">The contents of the GSA file</param>
		/// <param name="i_Name">Unique Name of the Space</param>
		/// <param name="i_Passphrase">The Space passphrase</param>
		/// <returns>URI pointing to the new Space</returns>
		public string CreateSpaceFromGSA(byte[] i_GSAContents, string i_Name, string i_Passphrase)
		{
			// Create the web mehod objects
			GrooveSpacesWebService.GrooveSpaces grooveSpaces = 
				GrooveWebServicesV12Helpers.Space.CreateInitializedSpacesWebService(m_IdentityURL, "/GWS/Groove/2.0/Spaces/", Context);

			// Execute the web method
			DateTime start = DateTime.Now;
			// Sends the GSA contents with the name and passphrase; the result is the new space's
			// URI.
			string spaceURI = grooveSpaces.CreateFromGSA(i_GSAContents, i_Name, i_Passphrase);
			if(Context.TraceEnabled)
			{
				TimeSpan duration = DateTime.Now.Subtract(start);
				System.Diagnostics.Debug.WriteLine("SpacesWebService::CreateFromGSA, " 
					+ duration.TotalMilliseconds + " ms");
			}
			return spaceURI;
		}

		/// <summary>
		/// Create Groove File Sharing Space
		/// </summary>
		/// <param name="i_FolderPath">The directory to share</param>
		/// <param name="i_Name">Unique Name of the Space</param>
		/// <returns>URI pointing to the new Space</returns>
		public string CreateGrooveFileSharingSpace(string i_FolderPath, string i_Name)
		{
			// Create the web mehod objects
			GrooveSpacesWebService.GrooveSpaces grooveSpaces = 
				GrooveWebServicesV12Helpers.Space.CreateInitializedSpacesWebService(m_IdentityURL, "/GWS/Groove/2.0/Spaces/", Context);

			// Execute the web method
			DateTime start = DateTime.Now;
			// Passes the folder path and name straight to the service and returns the new space's
			// URI.
			string spaceURI = grooveSpaces.CreateGrooveFileSharingSpace(i_FolderPath, i_Name);
			if(Context.TraceEnabled)
			{
				TimeSpan duration = DateTime.Now.Subtract(start);
				System.Diagnostics.Debug.WriteLine("SpacesWebService::CreateGrooveFileSharingSpace, " 
					+ duration.TotalMilliseconds + " ms");
			}
			return spaceURI;
		}

		/// <summary>
		/// Create a Groove invitation file to invite another identity
		/// to a Space.
		/// </summary>
		/// <param name="i_InvitationFilePath">The path and file to save the .GWI invitation file.</param>
		/// <param name="i_SpaceURI">The URI identifying the Space.</param>
		/// <param name="i_Role">The SpaceRole of the invited identity.</param>
		public void CreateInvitationFileForSpace(string i_InvitationFilePath, 
			string i_SpaceURI, string i_Role)
		{
			// The invitation text is fetched before the file is opened, so a failed web call
			// leaves no file behind.
			string serializedInvite = this.int_SerializeInvitationForSpace(i_SpaceURI, i_Role);

			// Write the invitation file
			System.IO.FileStream fileStream = null;
			System.IO.StreamWriter invitationFile = null;
			try
			{
				// FileMode.Create replaces an existing file at this path.
				fileStream = new System.IO.FileStream(i_InvitationFilePath, 
					System.IO.FileMode.Create);
				invitationFile = new System.IO.StreamWriter(fileStream);
				invitationFile.Write(serializedInvite);
			}
			finally
			{
				// Close the invitation file
				if(invitationFile != null)
					invitationFile.Close();
				// Close the file stream
				if(fileStream != null)
				{
					// Closing the writer first flushes its buffered text; the stream is closed
					// separately so it is released even when the StreamWriter constructor threw.
					fileStream.Close();
				}
			}
		}

		/// <summary>
		/// Create an InvitationFileContents for a Space identified in the URI and to an
		/// identity with the Role provided.
		/// </summary>
		/// <param name="i_SpaceURI">The URI identifying the space to share. e.g. /GWS/Groove/2.0/Spaces/grooveTelespace/123456789</param>
		/// <param name="i_Role">The Role to which the invitation will invite. e.g. SpaceRole.Participant</param>
		/// <returns>InvitationFileContents as an XML serialized string</returns>
		public string SerializeInvitationForSpace(string i_SpaceURI, string i_Role)
		{
			// Public entry to the same serialisation that CreateInvitationFileForSpace writes to
			// disk.
			return this.int_SerializeInvitationForSpace(i_SpaceURI, i_Role);
		}

		/// <summary>
		/// The proxy is aimed at the space URI itself, so CreateInvitationFile applies to that
		/// space; the role string is passed through unchanged.
		/// </summary>
		private string int_SerializeInvitationForSpace(string i_SpaceURI, 
			string i_Role)
		{
			// Create the web mehod objects
			GrooveSpacesWebService.GrooveSpaces grooveSpaces = GrooveWebServicesV12Helpers.Space.CreateInitializedSpacesWebService(this.m_IdentityURL, i_SpaceURI, Context);

			// Execute the web method
			DateTime start = DateTime.Now;
			string outString = grooveSpaces.CreateInvitationFile(i_Role);
			if(Context.TraceEnabled)
			{
				TimeSpan duration = DateTime.Now.Subtract(start);
				System.Diagnostics.Debug.WriteLine("SpacesWebService::CreateInvitationFile, " 
					+ duration.TotalMilliseconds + " ms");
			}
			return outString;
		}

		/// <summary>
		/// Return a Space object identified by the URI.
		/// </summary>
		/// <param name="i_SpaceURI">The URI identifying the Space</param>
		/// <returns>Space object</returns>
		public Space OpenSpace(string i_SpaceURI)
		{
			// Create the web mehod objects
			GrooveSpacesWebService.GrooveSpaces grooveSpaces = 
				GrooveWebServicesV12Helpers.Space.CreateInitializedSpacesWebService(m_IdentityURL, i_SpaceURI, Context);

			// Execute the web method
			DateTime start = DateTime.Now;
			// ReadSpace reads the single space the proxy targets, and the result is wrapped with
			// this identity as owner.
			GrooveSpacesWebService.Space space = grooveSpaces.ReadSpace();
			if(Context.TraceEnabled)
			{
				TimeSpan duration = DateTime.Now.Subtract(start);
				System.Diagnostics.Debug.WriteLine("SpacesWebService::ReadSpace, " 
					+ duration.TotalMilliseconds + " ms");
			}

			// Return the new Space
			Space newSpace = new Space(this, space);
			return newSpace;
		}

		/// <summary>
		/// Deletes a Space from the users account.
		/// </summary>
		/// <param name="i_SpaceURI">The URI identifying the Space.</param>
		public void DeleteSpace(string i_SpaceURI, bool i_AllDevices, bool i_LastManager)
		{
			// Create the web mehod objects
			GrooveSpacesWebService.GrooveSpaces grooveSpaces = 
				GrooveWebServicesV12Helpers.Space.CreateInitializedSpacesWebService(m_IdentityURL, i_SpaceURI, Context);

			// Execute the web method
			DateTime start = DateTime.Now;
			// Both flags go straight to the service; nothing is returned, so a failure shows only
			// as an exception.
			grooveSpaces.Delete(i_AllDevices, i_LastManager);
			if(Context.TraceEnabled)
			{
				TimeSpan duration = DateTime.Now.Subtract(start);
				System.Diagnostics.Debug.WriteLine("SpacesWebService::Delete, " 
					+ duration.TotalMilliseconds + " ms");
			}
		}

		#endregion

		#region Event Methods

		#region AddAggregatedToolEventListener

		/// <summary>
		/// Defaults: the Tool2Event class, EventManager.s_EventURI as callback, an empty query and
		/// the default time to live. The null subscription ID makes a new subscription, whose ID is
		/// returned.
		/// </summary>
		public string AddAggregatedToolEventListener(IGrooveWebServicesEventCallback i_IGrooveWebServicesEventCallback)
		{
			return this.int_AddAggregatedToolEventListener("urn:groove-net:Tool2Event", EventManager.s_EventURI, 
				null, "", EventManager.DEFAULT_TIME_TO_LIVE_IN_HOURS, i_IGrooveWebServicesEventCallback);
		}
		public string AddAggregatedToolEventListener(int i_TimeToLive, IGrooveWebServicesEventCallback i_IGrooveWebServicesEventCallback)
		{
			return this.int_AddAggregatedToolEventListener("urn:groove-net:Tool2Event", EventManager.s_EventURI, 
				null, "", i_TimeToLive, i_IGrooveWebServicesEventCallback);
		}

		/// <summary>
		/// Null or empty arguments fall back to the same defaults, so null and "" behave alike for
		/// class, callback and query.
		/// </summary>
		public string AddAggregatedToolEventListener(string i_EventClass, string i_CallbackURI, string i_Query, IGrooveWebServicesEventCallback i_IGrooveWebServicesEventCallback)
		{
			string eventClass = (!string.IsNullOrEmpty(i_EventClass) ? i_EventClass : "urn:groove-net:Tool2Event");
			string callbackURI = (!string.IsNullOrEmpty(i_CallbackURI) ? i_CallbackURI : EventManager.s_EventURI);
			string query = (!string.IsNullOrEmpty(i_Query) ? i_Query : "");
			return this.int_AddAggregatedToolEventListener(eventClass, callbackURI, 
				null, query, EventManager.DEFAULT_TIME_TO_LIVE_IN_HOURS, i_IGrooveWebServicesEventCallback);
		}

		public string AddAggregatedToolEventListener(string i_EventClass, string i_CallbackURI, string i_Query, int i_TimeToLive, IGrooveWebServicesEventCallback i_IGrooveWebServicesEventCallback)
		{
			string eventClass = (!string.IsNullOrEmpty(i_EventClass) ? i_EventClass : "urn:groove-net:Tool2Event");
			string callbackURI = (!string.IsNullOrEmpty(i_CallbackURI) ? i_CallbackURI : EventManager.s_EventURI);
			string query = (!string.IsNullOrEmpty(i_Query) ? i_Query : "");
			return this.int_AddAggregatedToolEventListener(eventClass, callbackURI, 
				null, query, i_TimeToLive, i_IGrooveWebServicesEventCallback);
		}

		/// <summary>
		/// These overloads join an existing subscription, so they reject a null or empty ID with
		/// ArgumentException; otherwise int_AddAggregatedToolEventListener would open a new one.
		/// They return nothing, since the caller already holds the ID.
		/// </summary>
		public void AddAggregatedToolEventListener(string i_EventClass, string i_CallbackURI, string i_Query, string i_SubscriptionID, IGrooveWebServicesEventCallback i_IGrooveWebServicesEventCallback)
		{
			if(null == i_SubscriptionID || "".Equals(i_SubscriptionID))
				throw new System.ArgumentException("Invalid subscription id!");
			string eventClass = (!string.IsNullOrEmpty(i_EventClass) ? i_EventClass : "urn:groove-net:Tool2Event");
			string callbackURI = (!string.IsNullOrEmpty(i_CallbackURI) ? i_CallbackURI : EventManager.s_EventURI);
			string query = (!string.IsNullOrEmpty(i_Query) ? i_Query : "");
			this.int_AddAggregatedToolEventListener(eventClass, callbackURI, 
				i_SubscriptionID, query, EventManager.DEFAULT_TIME_TO_LIVE_IN_HOURS, i_IGrooveWebServicesEventCallback);
		}

		/// <summary>
		/// Same as the overload above, with a caller-chosen time to live.
		/// </summary>
		public void AddAggregatedToolEventListener(string i_EventClass, string i_CallbackURI, string i_Query, string i_SubscriptionID, int i_TimeToLive, IGrooveWebServicesEventCallback i_IGrooveWebServicesEventCallback)
		{
			if(null == i_SubscriptionID || "".Equals(i_SubscriptionID))
				throw new System.ArgumentException("Invalid subscription id!");
			string eventClass = (!string.IsNullOrEmpty(i_EventClass) ? i_EventClass : "urn:groove-net:Tool2Event");
			string callbackURI = (!string.IsNullOrEmpty(i_CallbackURI) ? i_CallbackURI : EventManager.s_EventURI);
			string query = (!string.IsNullOrEmpty(i_Query) ? i_Query : "");
			this.int_AddAggregatedToolEventListener(eventClass, callbackURI, 
				i_SubscriptionID, query, i_TimeToLive, i_IGrooveWebServicesEventCallback);
		}
		/// <summary>
		/// With no ID, EventManager creates the subscription and its ID is returned; with an ID,
		/// the listener is registered under it and that same ID comes back. Both forms watch this
		/// identity's SpacesURI.
		/// </summary>
		private string int_AddAggregatedToolEventListener(string i_EventClass, string i_CallbackURI, 
			string i_SubscriptionID, string i_Query, int i_TimeToLive, IGrooveWebServicesEventCallback i_IGrooveWebServicesEventCallback)
		{
			string subscriptionURI = i_SubscriptionID;
			if(null == i_SubscriptionID || "".Equals(i_SubscriptionID))
				subscriptionURI = EventManager.AddAggregatedEventListener(Context, 
					m_IdentityURL, i_EventClass, i_Query, this.SpacesURI, i_CallbackURI, 
					i_TimeToLive, i_IGrooveWebServicesEventCallback);
			else 
				EventManager.AddAggregatedEventListener(Context, m_IdentityURL, 
					i_EventClass, i_Query, this.SpacesURI, i_CallbackURI, subscriptionURI, 
					i_TimeToLive, i_IGrooveWebServicesEventCallback);
			return subscriptionURI;
		}

		#endregion

		#region RemoveAggregatedToolEventListener

		/// <summary>
		/// Does not ask EventManager to persist the subscription.
		/// </summary>
		public void RemoveAggregatedToolEventListener(string i_SubscriptionID, IGrooveWebServicesEventCallback i_IGrooveWebServicesEventCallback)
		{
			this.RemoveAggregatedToolEventListener(i_SubscriptionID, i_IGrooveWebServicesEventCallback, false);
		}

		/// <summary>
		/// Rejects a null or empty ID before calling EventManager; what persisting means is decided
		/// there.
		/// </summary>
		public void RemoveAggregatedToolEventListener(string i_SubscriptionID, IGrooveWebServicesEventCallback i_IGrooveWebServicesEventCallback, bool i_PersistSubscription)
		{
			if(null == i_SubscriptionID || "".Equals(i_SubscriptionID))
				throw new System.ArgumentException("Invalid subscription id!");
			EventManager.RemoveEventListener(i_SubscriptionID, i_IGrooveWebServicesEventCallback, i_PersistSubscription);
		}

		#endregion

		#region Internal Subscription Management

		/// <summary>
		/// Reference counting: only the 0 to 1 step opens a Space2Event subscription on SpacesURI,
		/// with this object as callback so ProcessEvent receives the events. Adding handlers to all
		/// three events gives a count of 3 and one subscription.
		/// </summary>
		private void IncrementSpaceSubscriptionCount()
		{
			// We are sharing a static sortedlist keyed by identity object
			lock(s_SpaceEventManagerSortedList)
			{
				// Open the subscription
				if (m_SpaceEventManagerCount == 0)
				{
					// The web call runs inside the shared static lock, so while it runs every
					// other identity's counters wait too.
					m_SpaceSubscriptionID = EventManager.AddEventListener(this.Context, m_IdentityURL, 
						"urn:groove-net:Space2Event", this.SpacesURI, EventManager.s_EventURI, this);
				}
				m_SpaceEventManagerCount++;
			}
		}
		/// <summary>
		/// Only the 1 to 0 step removes the subscription and clears the stored ID.
		/// </summary>
		private void DecrementSpaceSubscriptionCount()
		{
			// We are sharing a static sortedlist keyed by identity object
			lock(s_SpaceEventManagerSortedList)
			{
				m_SpaceEventManagerCount--;

				// Close the subscription
				if (m_SpaceEventManagerCount == 0)
				{
					EventManager.RemoveEventListener(m_SpaceSubscriptionID, this);
					m_SpaceSubscriptionID = null;
				}
			}
		}

		#endregion

		#region Internal Space Events

		/// <summary>
		/// Raised from ProcessEvent; the public events below add the reference counting around
		/// these.
		/// </summary>
		internal event OnSpaceAddedDelegate InternalOnSpaceAddedEvent;
		internal event OnSpaceRenamedDelegate InternalOnSpaceRenamedEvent;
		internal event OnSpaceRemovedDelegate InternalOnSpaceRemovedEvent;

		/// <summary>
		/// The Space wrapper is built only when at least one handler is attached.
		/// </summary>
		internal void RaiseSpaceAddedEvent(GrooveSpacesWebService.Space i_Space)
		{
			if(InternalOnSpaceAddedEvent != null)
			{
				Space newSpace = new Space(this, i_Space);
				InternalOnSpaceAddedEvent(newSpace);
			}
		}

		internal void RaiseSpaceRenamedEvent(GrooveSpacesWebService.Space i_Space)
		{
			if(InternalOnSpaceRenamedEvent != null)
			{
				Space newSpace = new Space(this, i_Space);
				InternalOnSpaceRenamedEvent(newSpace);
			}
		}

		/// <summary>
		/// Passes only the URI, since no space record comes with the delete event.
		/// </summary>
		internal void RaiseSpaceRemovedEvent(string i_SpaceURI)
		{
			if(InternalOnSpaceRemovedEvent != null)
				InternalOnSpaceRemovedEvent(i_SpaceURI);
		}

		#endregion

		#region Public Space Events

		/// <summary>
		/// Add counts before attaching and remove detaches before counting down, so the
		/// subscription is open whenever a handler is attached. Each add or remove changes the
		/// count, whether or not the delegate was actually in the list.
		/// </summary>
		public event OnSpaceAddedDelegate OnSpaceAddedEvent
		{
			add
			{
				// If we are adding a subscription, then do so.
				this.IncrementSpaceSubscriptionCount();
				InternalOnSpaceAddedEvent += value;
			}
			remove
			{
				InternalOnSpaceAddedEvent -= value;

				// If we are removing a subscription, then do so.
				this.DecrementSpaceSubscriptionCount();
			}
		}

		/// <summary>
		/// Same counting as OnSpaceAddedEvent, on the shared count.
		/// </summary>
		public event OnSpaceRenamedDelegate OnSpaceRenamedEvent
		{
			add
			{
				// If we are adding a subscription, then do so.
				this.IncrementSpaceSubscriptionCount();
				InternalOnSpaceRenamedEvent += value;
			}
			remove
			{
				InternalOnSpaceRenamedEvent -= value;

				// If we are removing a subscription, then do so.
				this.DecrementSpaceSubscriptionCount();
			}
		}

		/// <summary>
		/// Same counting as OnSpaceAddedEvent, on the shared count.
		/// </summary>
		public event OnSpaceRemovedDelegate OnSpaceRemovedEvent
		{
			add
			{
				// If we are adding a subscription, then do so.
				this.IncrementSpaceSubscriptionCount();
				InternalOnSpaceRemovedEvent += value;
			}
			remove
			{
				InternalOnSpaceRemovedEvent -= value;

				// If we are removing a subscription, then do so.
				this.DecrementSpaceSubscriptionCount();
			}
		}

		#endregion

		#endregion

		#region Bindable Methods

		/// <summary>
		/// Built once from the text after the last "/" of the URI, appended to the account's
		/// BindableURL with "/Identity#". A URI ending "/abc" gives "&lt;account
		/// URL&gt;/Identity#abc"; a URI without "/" is used whole, since LastIndexOf gives -1 and
		/// +1 makes 0. Reading Account may run the account search.
		/// </summary>
		public override string BindableURL
		{
			get
			{
				if(string.IsNullOrEmpty(m_BindableURL))
				{
					string uri = this.URI;
					int i = uri.LastIndexOf("/") + 1;
					uri = uri.Substring(i);
					m_BindableURL = Account.BindableURL + "/Identity#" + uri;
				}
				return m_BindableURL;
			}
		}

		/// <summary>
		/// The current URL part must look like "Space#&lt;id&gt;"; it is opened as
		/// "/GWS/Groove/2.0/Spaces/grooveTelespace/&lt;id&gt;". A part of just "Space" throws
		/// IndexOutOfRangeException when the space URL is built, and any other prefix throws the
		/// unknown-part exception.
		/// </summary>
		public override object BindToObject(ref string[] i_URLParts, int i_URLPartIndex)
		{
			object nextLevelObject = null;
			string currentURLPart = i_URLParts[i_URLPartIndex];
			char[] identityDelim = new char[]{'#'};

			string[] identityParts = currentURLPart.Split(identityDelim);
			string identity = identityParts[0];
			if(identity == "Space")
			{
				string spaceURL = "/GWS/Groove/2.0/Spaces/grooveTelespace/" + identityParts[1];
				try
				{
					nextLevelObject = OpenSpace(spaceURL);
				}
				catch(Exception e)
				{
					// The failure is rethrown with the space URL and the original message text,
					// but without the original exception attached.
					throw new Exception("Unable to find Space '" + spaceURL + "' (" + e.Message + ")");
				}

				// The index is advanced before the comparison. For parts of length 3 at index 1,
				// it becomes 2 and the space binds part 2; at length 2 the Space itself is
				// returned.
				if(i_URLParts.Length > ++i_URLPartIndex)
				{
					// Whatever OpenSpace returned must implement IBindServices, or this cast
					// throws InvalidCastException.
					IBindServices iBindServicesObject = (IBindServices)nextLevelObject;
					nextLevelObject = iBindServicesObject.BindToObject(ref i_URLParts, i_URLPartIndex);
				}
			}
			else
				throw new Exception("Unknown identity url part - '" + identity + "'");
			return nextLevelObject;
		}

		#endregion

		#region IGrooveWebServicesEventCallback Members

		/// <summary>
		/// Receives the space events registered in IncrementSpaceSubscriptionCount and dispatches
		/// on the EventType string. The cast in each case follows that string, so mismatched data
		/// throws InvalidCastException.
		/// </summary>
		public void ProcessEvent(GrooveWebServicesV12Helpers.GrooveEventsWebService.Event i_Event)
		{
			switch(i_Event.EventType)
			{
				case "SpaceAddEventData":
					GrooveEventsWebService.GrooveSpaceAddEventData spaceAddEventData = (GrooveSpaceAddEventData)i_Event.EventData;
					this.RaiseSpaceAddedEvent(spaceAddEventData.Space);
					break;

				case "SpaceDeleteEventData":
					GrooveEventsWebService.GrooveSpaceDeleteEventData spaceDeleteEventData = (GrooveSpaceDeleteEventData)i_Event.EventData;
					this.RaiseSpaceRemovedEvent(spaceDeleteEventData.SpaceURI);
					break;

				case "SpaceRenameEventData":
					GrooveEventsWebService.GrooveSpaceRenameEventData spaceRenamEventData = (GrooveSpaceRenameEventData)i_Event.EventData;
					this.RaiseSpaceRenamedEvent(spaceRenamEventData.Space);
					break;

				default:
					// Unknown types are written to debug output regardless of the trace flag and
					// otherwise ignored.
					System.Diagnostics.Debug.WriteLine("[Identity]Unknown event type: " + i_Event.EventType);
					break;
			}
			return;
		}

		#endregion
	}
}
