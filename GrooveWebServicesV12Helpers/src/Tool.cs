namespace GrooveWebServicesV12Helpers
{
	using GrooveWebServicesV12Helpers.GrooveToolsWebService;

	/// <summary>
	/// A tool of a space. Space.Tools gives the tool types that have their own class (Files,
	/// Calendar, Discussion, Forms, Forms2) as those classes and any other type as a plain Tool.
	/// </summary>
	public class Tool
	{
		Space m_Space;
		GrooveToolsWebService.Tool m_Tool;

		public Tool(Space i_Space, GrooveToolsWebService.Tool i_Tool)
		{
			m_Space = i_Space;
			m_Tool = i_Tool;
		}

		public string Name { get { return m_Tool.Name; } }

		public string URI { get { return m_Tool.URI; } }

		public Space Space { get { return m_Space; } }

		public string IdentityURL { get { return m_Space.IdentityURL; } }

		public Context Context { get { return m_Space.Context; } }

		/// <summary>URI of the tool's data at its tool type's service.</summary>
		protected string DataURI { get { return m_Tool.Data; } }

		public static GrooveTools CreateInitializedToolsWebService(string i_IdentityURL, string i_TargetURI, Context i_Context)
		{
			GrooveTools grooveTools = new GrooveTools();
			grooveTools.GrooveRequestHeaderValue = new GrooveRequestHeader();
			grooveTools.GrooveRequestHeaderValue.GrooveIdentityURL = i_IdentityURL;
			grooveTools.GrooveRequestHeaderValue.GrooveRequestKey = i_Context.RequestKey;
			grooveTools.Url = i_Context.Host + i_TargetURI;
			grooveTools.Timeout = i_Context.Timeout;
			return grooveTools;
		}
	}
}
