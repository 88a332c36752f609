namespace GrooveWebServicesV12Helpers
{
	/// <summary>
	/// Common base of the helper objects: display name, URI, the identity URL the web service
	/// calls are made as, and the context of the client.
	/// </summary>
	public abstract class GrooveWebServicesV12HelpersBase : IBindServices
	{
		protected string m_Name;
		protected string m_URI;
		protected string m_IdentityURL;
		protected string m_BindableURL;
		private Context m_Context;

		public GrooveWebServicesV12HelpersBase(string i_Name, string i_URI, string i_IdentityURL, Context i_Context)
		{
			m_Name = i_Name;
			m_URI = i_URI;
			m_IdentityURL = i_IdentityURL;
			m_Context = i_Context;
		}

		public string Name { get { return m_Name; } }

		public string URI { get { return m_URI; } }

		public string IdentityURL { get { return m_IdentityURL; } }

		public Context Context { get { return m_Context; } }

		public abstract string BindableURL { get; }

		public abstract object BindToObject(ref string[] i_URLParts, int i_URLPartIndex);
	}
}
