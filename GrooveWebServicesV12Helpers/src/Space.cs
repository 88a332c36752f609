/*
 * Wraps a workspace record of an identity and passes its name and URI, together with the
 * identity's URL and context, to the shared base. CreateInitializedSpacesWebService returns a
 * spaces proxy whose header carries the identity URL and request key, with Url set to the host
 * plus the target URI and the context's timeout.
 */
using System;
using GrooveWebServicesV12Helpers.GrooveSpacesWebService;

namespace GrooveWebServicesV12Helpers
{
	/// <summary>
	/// A workspace of an identity. Its tools live in Space.Tools.cs.
	/// </summary>
	public partial class Space : GrooveWebServicesV12HelpersBase
	{
		private Identity m_Identity;
		private GrooveSpacesWebService.Space m_Space;

		public Space(Identity i_Identity, GrooveSpacesWebService.Space i_Space)
			: base(i_Space.Name, i_Space.URI, i_Identity.IdentityURL, i_Identity.Context)
		{
			m_Identity = i_Identity;
			m_Space = i_Space;
		}

		public static GrooveSpaces CreateInitializedSpacesWebService(string i_IdentityURL, string i_TargetURI, Context i_Context)
		{
			GrooveSpaces grooveSpaces = new GrooveSpaces();
			grooveSpaces.GrooveRequestHeaderValue = new GrooveRequestHeader();
			grooveSpaces.GrooveRequestHeaderValue.GrooveIdentityURL = i_IdentityURL;
			grooveSpaces.GrooveRequestHeaderValue.GrooveRequestKey = i_Context.RequestKey;
			grooveSpaces.Url = i_Context.Host + i_TargetURI;
			grooveSpaces.Timeout = i_Context.Timeout;
			return grooveSpaces;
		}

		public Identity Identity { get { return m_Identity; } }

		/// <summary>The last segment of the URI (a GUID).</summary>
		public string ID { get { return URI.Substring(URI.LastIndexOf("/") + 1); } }

		public override string BindableURL
		{
			get
			{
				// Built on first read from the identity's bindable URL followed by "/Space#" and
				// ID, then cached; if the result is empty, it is rebuilt on the next read.
				if (string.IsNullOrEmpty(m_BindableURL))
					m_BindableURL = m_Identity.BindableURL + "/Space#" + ID;
				return m_BindableURL;
			}
		}

		public override object BindToObject(ref string[] i_URLParts, int i_URLPartIndex)
		{
			// A space resolves no further URL parts, so any part passed here ends in an exception.
			throw new Exception("Unknown space url part - '" + i_URLParts[i_URLPartIndex] + "'");
		}
	}
}
