/*
 * Wraps one account record read from the client's accounts service and builds from it the
 * account's identities and messages. GetAccounts reads every account record through a proxy that
 * CreateInitializedAccountsWebService points at the context's host with its request key and
 * timeout. Each record becomes an Account whose later calls are made as its first identity.
 * Identities are built on first access and kept, while Messages reads anew on each access.
 * BindToObject resolves one "Identity#<id>" URL part against the identities and hands any
 * remaining parts to the identity it finds.
 */
using System.Collections;
using GrooveWebServicesV12Helpers.GrooveAccountsWebService;

namespace GrooveWebServicesV12Helpers
{
	/// <summary>
	/// A Groove account: its identities and its messages. Web service calls are made as the
	/// account's first identity.
	/// </summary>
	public class Account : GrooveWebServicesV12HelpersBase
	{
		private Account2 m_Account;
		private Identity[] m_Identities;

		/// <summary>
		/// The third base argument is the identity URL sent with this account's later calls: the
		/// first identity's URI, or null when the record's identity array is null or empty.
		/// </summary>
		public Account(Account2 i_Account, Context i_Context)
			: base(i_Account.Name, i_Account.URI,
				(i_Account.Identities != null && i_Account.Identities.Length > 0 ? i_Account.Identities[0].URI : null), i_Context)
		{
			m_Account = i_Account;
		}

		/// <summary>Every account of the running client.</summary>
		public static Account[] GetAccounts(Context i_Context)
		{
			// No identity URL is sent here, since the accounts are read before any identity is
			// known.
			GrooveAccounts grooveAccounts = CreateInitializedAccountsWebService(null, "/GWS/Groove/2.0/Accounts/", i_Context);
			ArrayList accounts = new ArrayList();
			foreach (Account2 account in grooveAccounts.Read())
				accounts.Add(new Account(account, i_Context));
			return (Account[])accounts.ToArray(typeof(Account));
		}

		public static GrooveAccounts CreateInitializedAccountsWebService(string i_IdentityURL, string i_TargetURI, Context i_Context)
		{
			GrooveAccounts grooveAccounts = new GrooveAccounts();
			grooveAccounts.GrooveRequestHeaderValue = new GrooveRequestHeader();
			grooveAccounts.GrooveRequestHeaderValue.GrooveIdentityURL = i_IdentityURL;
			grooveAccounts.GrooveRequestHeaderValue.GrooveRequestKey = i_Context.RequestKey;
			grooveAccounts.Url = i_Context.Host + i_TargetURI;
			grooveAccounts.Timeout = i_Context.Timeout;
			return grooveAccounts;
		}

		/// <summary>Built once from the accounts read.</summary>
		public Identity[] Identities
		{
			get
			{
				// A record without identities yields an empty, non-null array, which is kept like
				// any other, so the list is never rebuilt.
				if (m_Identities == null)
				{
					ArrayList identities = new ArrayList();
					if (m_Account.Identities != null)
						foreach (Identity2 identity in m_Account.Identities)
							identities.Add(new Identity(this, identity));
					m_Identities = (Identity[])identities.ToArray(typeof(Identity));
				}
				return m_Identities;
			}
		}

		public string MessagesURI
		{
			get { return m_Account.Messages; }
		}

		/// <summary>The account's messages as the client holds them now (read on every call).</summary>
		public Message[] Messages
		{
			get
			{
				GrooveMessagesWebService.GrooveMessages grooveMessages =
					Message.CreateInitializedMessagesWebService(m_IdentityURL, MessagesURI, Context);
				ArrayList messages = new ArrayList();
				foreach (GrooveMessagesWebService.Message message in grooveMessages.Read())
					messages.Add(new Message(message));
				return (Message[])messages.ToArray(typeof(Message));
			}
		}

		/// <summary>"Account#&lt;last segment of the URI&gt;".</summary>
		public override string BindableURL
		{
			get
			{
				if (string.IsNullOrEmpty(m_BindableURL))
					m_BindableURL = "Account#" + URI.Substring(URI.LastIndexOf("/") + 1);
				return m_BindableURL;
			}
		}

		/// <summary>Binds "Identity#&lt;id&gt;" (as Identity.BindableURL ends) and passes further parts on.</summary>
		public override object BindToObject(ref string[] i_URLParts, int i_URLPartIndex)
		{
			string[] parts = i_URLParts[i_URLPartIndex].Split('#');
			Identity found = null;
			if (parts[0] == "Identity" && parts.Length > 1)
				foreach (Identity identity in Identities)
					if (identity.URI.Substring(identity.URI.LastIndexOf("/") + 1) == parts[1])
						found = identity;
			if (found == null)
				throw new System.Exception("Unknown account url part - '" + i_URLParts[i_URLPartIndex] + "'");
			// The index is advanced before the test, so the found identity is handed the next
			// part; when no part remains, the identity itself is the result.
			if (i_URLParts.Length > ++i_URLPartIndex)
				return found.BindToObject(ref i_URLParts, i_URLPartIndex);
			return found;
		}
	}
}
