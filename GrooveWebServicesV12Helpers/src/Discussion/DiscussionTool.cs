/*
 * Gives a Discussion tool's entries as DiscussionEntry objects. DiscussionEntries reads them on
 * each access, through a proxy that CreateInitializedDiscussionWebService points at the tool's
 * data URI on the context's host, sending the tool's identity URL and the context's request key.
 * Each entry keeps its tool, and reports its identity URL through it.
 */
namespace GrooveWebServicesV12Helpers.Discussion
{
	using System;
	using GrooveWebServicesV12Helpers.GrooveDiscussionWebService;

	public class DiscussionTool : Tool
	{
		public DiscussionTool(Space i_Space, GrooveToolsWebService.Tool i_Tool) : base(i_Space, i_Tool) { }

		public DiscussionEntry[] DiscussionEntries
		{
			get
			{
				GrooveDiscussionWebService.DiscussionEntry[] entries = CreateInitializedDiscussionWebService(IdentityURL, DataURI, Context).Read();
				// A null result from Read becomes an empty array, so callers get zero entries
				// rather than null.
				return Array.ConvertAll(entries ?? new GrooveDiscussionWebService.DiscussionEntry[0], entry => new DiscussionEntry(this, entry));
			}
		}

		public static GrooveDiscussion CreateInitializedDiscussionWebService(string i_IdentityURL, string i_TargetURI, Context i_Context)
		{
			GrooveDiscussion grooveDiscussion = new GrooveDiscussion();
			grooveDiscussion.GrooveRequestHeaderValue = new GrooveRequestHeader();
			grooveDiscussion.GrooveRequestHeaderValue.GrooveIdentityURL = i_IdentityURL;
			grooveDiscussion.GrooveRequestHeaderValue.GrooveRequestKey = i_Context.RequestKey;
			// The target URI is appended to the host as given, so it has to begin with a slash.
			grooveDiscussion.Url = i_Context.Host + i_TargetURI;
			grooveDiscussion.Timeout = i_Context.Timeout;
			return grooveDiscussion;
		}
	}

	public class DiscussionEntry
	{
		DiscussionTool m_DiscussionTool;
		GrooveDiscussionWebService.DiscussionEntry m_Entry;

		public DiscussionEntry(DiscussionTool i_DiscussionTool, GrooveDiscussionWebService.DiscussionEntry i_Entry)
		{
			m_DiscussionTool = i_DiscussionTool;
			m_Entry = i_Entry;
		}

		public string Subject { get { return m_Entry.Subject; } }

		public string Body { get { return m_Entry.Body; } }

		public DateTime Created { get { return m_Entry.Created; } }

		public string CreatedBy { get { return m_Entry.CreatedBy; } }

		public DateTime Modified { get { return m_Entry.Modified; } }

		public string ModifiedBy { get { return m_Entry.ModifiedBy; } }

		public string URI { get { return m_Entry.URI; } }

		/// <summary>
		/// Taken from the tool rather than the entry record, so every entry of one tool reports the
		/// same identity.
		/// </summary>
		public string IdentityURL { get { return m_DiscussionTool.IdentityURL; } }

		public DiscussionTool DiscussionTool { get { return m_DiscussionTool; } }
	}
}
