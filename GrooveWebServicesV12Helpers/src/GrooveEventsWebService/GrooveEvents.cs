// SOAP proxy for the Events service, hand-written in the style of wsdl.exe output: reads (and so
// removes) the events queued at the host for a callback URI.
namespace GrooveWebServicesV12Helpers.GrooveEventsWebService
{
	using System.Web.Services;
	using System.Web.Services.Protocols;
	using System.Xml.Serialization;

	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[WebServiceBinding(Name = "GrooveEventsBinding", Namespace = "http://webservices.groove.net/Groove/2.0/Events/")]
	public class GrooveEvents : SoapHttpClientProtocol
	{
		/// <summary>
		/// This header is sent on Read. It is the caller's to assign, since no constructor creates
		/// it.
		/// </summary>
		public GrooveRequestHeader GrooveRequestHeaderValue;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Events/Read", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Events/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Events/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public Event[] Read()
		{
			// Read sends no arguments. The host decides which queued events to return from the
			// request header and the proxy's Url.
			object[] results = this.Invoke("Read", new object[0]);
			// Each Event's EventData comes back as its derived class only when its xsi:type
			// matches a type listed by XmlInclude on EventData. A null array means nothing was
			// returned.
			return (Event[])results[0];
		}
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Events/")]
	[XmlRoot(Namespace = "http://webservices.groove.net/Groove/2.0/Events/", IsNullable = false)]
	public class GrooveRequestHeader : SoapHeader
	{
		public string GrooveRequestKey;
		public string GrooveIdentityURL;
	}

	/// <summary>
	/// TypeName and the Spaces namespace must equal the xsi:type the host writes. A new event data
	/// class needs both a matching XmlType and an XmlInclude on EventData, or the serializer cannot
	/// choose it.
	/// </summary>
	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Spaces/", TypeName = "SpaceAddEventData")]
	public class GrooveSpaceAddEventData : EventData
	{
		/// <summary>
		/// This field reuses the Spaces proxy's Space type rather than a local copy.
		/// </summary>
		public GrooveSpacesWebService.Space Space;
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Spaces/", TypeName = "SpaceDeleteEventData")]
	public class GrooveSpaceDeleteEventData : EventData
	{
		/// <summary>
		/// Unlike add and rename, a delete carries only the space's URI string, not a Space object.
		/// </summary>
		public string SpaceURI;
	}

	/// <summary>
	/// Rename has the same shape as add; only the TypeName tells them apart when deserializing.
	/// </summary>
	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Spaces/", TypeName = "SpaceRenameEventData")]
	public class GrooveSpaceRenameEventData : EventData
	{
		public GrooveSpacesWebService.Space Space;
	}

	/// <summary>A tool of a space was changed (renamed, its content edited, ...).</summary>
	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Tools/", TypeName = "ToolUpdateEventData")]
	public class GrooveToolUpdateEventData : EventData
	{
		/// <summary>
		/// This field reuses the Tools proxy's Tool type.
		/// </summary>
		public GrooveToolsWebService.Tool Tool;
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Contacts/", TypeName = "ContactSearchResultsEventData")]
	public class GrooveContactSearchResultsEventData : EventData
	{
		/// <summary>
		/// The data type sits in the Contacts namespace, but ContactSummary is declared in the
		/// Events namespace. Moving either one changes which XML the serializer accepts.
		/// </summary>
		public ContactSummary[] ContactSummaryList;
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Contacts/", TypeName = "ContactFetchResultsEventData")]
	public class GrooveContactFetchResultsEventData : EventData
	{
		/// <summary>
		/// This holds full Contact records from the Contacts proxy and answers Fetch, while Search
		/// answers with the ContactSummary list above.
		/// </summary>
		public GrooveContactsWebService.Contact[] ContactList;
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Events/")]
	public class ContactSummary
	{
		public string URI;
		public string Name;
	}
}
