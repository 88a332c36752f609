namespace GrooveWebServicesV12Helpers.Forms
{
	using System;
	using GrooveWebServicesV12Helpers.GrooveFormsWebService;

	/// <summary>A Forms tool: its forms, their records and its design (template) properties.</summary>
	public class FormsTool : Tool
	{
		public FormsTool(Space i_Space, GrooveToolsWebService.Tool i_Tool) : base(i_Space, i_Tool) { }

		public Form[] Forms
		{
			get
			{
				GrooveFormsWebService.Form[] forms = CreateInitializedFormsWebService(IdentityURL, DataURI, Context).ReadForms();
				return Array.ConvertAll(forms ?? new GrooveFormsWebService.Form[0], form => new Form(this, form));
			}
		}

		public FormsRecordDataSet GetFormRecords(string i_FormURI, bool i_IncludeAttachments, bool i_UnreadOnly)
		{
			return new FormsRecordDataSet(CreateInitializedFormsWebService(IdentityURL, DataURI, Context)
				.ReadFormRecords(i_FormURI, i_IncludeAttachments, i_UnreadOnly));
		}

		/// <summary>
		/// Read from the client on each access, so a caller that changes the returned object (VB
		/// passes DesignTemplateName ByRef) does not change what the next access gives.
		/// </summary>
		public ToolProperties ToolProperties
		{
			get { return CreateInitializedFormsWebService(IdentityURL, DataURI, Context).ReadToolProperties(); }
		}

		/// <summary>True when the tool was designed from a template (ToolProperties.DesignTemplateName).</summary>
		public bool DesignInitialized { get { return ToolProperties.DesignInitialized; } }

		public static GrooveForms CreateInitializedFormsWebService(string i_IdentityURL, string i_TargetURI, Context i_Context)
		{
			GrooveForms grooveForms = new GrooveForms();
			grooveForms.GrooveRequestHeaderValue = new GrooveRequestHeader();
			grooveForms.GrooveRequestHeaderValue.GrooveIdentityURL = i_IdentityURL;
			grooveForms.GrooveRequestHeaderValue.GrooveRequestKey = i_Context.RequestKey;
			grooveForms.Url = i_Context.Host + i_TargetURI;
			grooveForms.Timeout = i_Context.Timeout;
			return grooveForms;
		}
	}

	public class Form
	{
		FormsTool m_FormsTool;
		GrooveFormsWebService.Form m_Form;

		public Form(FormsTool i_FormsTool, GrooveFormsWebService.Form i_Form)
		{
			m_FormsTool = i_FormsTool;
			m_Form = i_Form;
		}

		public string Name { get { return m_Form.Name; } }

		public string URI { get { return m_Form.URI; } }

		public FormsTool FormsTool { get { return m_FormsTool; } }
	}
}
