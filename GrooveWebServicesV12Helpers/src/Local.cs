using GrooveWebServicesV12Helpers.GrooveLocalWebService;

namespace GrooveWebServicesV12Helpers
{
	/// <summary>The client's own user interface: show an item, open a file.</summary>
	public static class Local
	{
		/// <summary>Shows the item at i_URI in the client, as i_Identity.</summary>
		public static void View(Identity i_Identity, string i_URI, bool i_NewWindow)
		{
			GrooveLocal grooveLocal = CreateInitializedLocalWebService(i_Identity.IdentityURL, "/GWS/Groove/2.0/Local/", i_Identity.Context);
			grooveLocal.View(i_URI, i_NewWindow, true);
		}

		/// <summary>Opens the file at i_URI with the verb ("open", "edit", ...).</summary>
		public static void LaunchFile(Identity i_Identity, string i_URI, string i_Verb, bool i_BringToFront)
		{
			GrooveLocal grooveLocal = CreateInitializedLocalWebService(i_Identity.IdentityURL, "/GWS/Groove/2.0/Local/", i_Identity.Context);
			grooveLocal.LaunchFile(i_URI, i_Verb, i_BringToFront);
		}

		public static GrooveLocal CreateInitializedLocalWebService(string i_IdentityURL, string i_TargetURI, Context i_Context)
		{
			GrooveLocal grooveLocal = new GrooveLocal();
			grooveLocal.GrooveRequestHeaderValue = new GrooveRequestHeader();
			grooveLocal.GrooveRequestHeaderValue.GrooveIdentityURL = i_IdentityURL;
			grooveLocal.GrooveRequestHeaderValue.GrooveRequestKey = i_Context.RequestKey;
			grooveLocal.Url = i_Context.Host + i_TargetURI;
			grooveLocal.Timeout = i_Context.Timeout;
			return grooveLocal;
		}
	}
}
