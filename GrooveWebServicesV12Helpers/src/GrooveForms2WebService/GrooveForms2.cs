// SOAP proxy for the Forms2 tool service, hand-written in the style of wsdl.exe output
// (only the operations that the helpers call). Its data types are those of the Forms proxy.
namespace GrooveWebServicesV12Helpers.GrooveForms2WebService
{
	using System.Web.Services;
	using System.Web.Services.Protocols;
	using System.Xml.Serialization;
	using GrooveWebServicesV12Helpers.GrooveFormsWebService;

	/// <summary>
	/// This proxy has the same three operations as GrooveForms but is bound to the Forms2
	/// namespace.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[WebServiceBinding(Name = "GrooveForms2Binding", Namespace = "http://webservices.groove.net/Groove/2.0/Forms2/")]
	public class GrooveForms2 : SoapHttpClientProtocol
	{
		/// <summary>
		/// This is the Forms2 namespace's own header type. The Forms proxy's header has a different
		/// namespace and type, so it cannot be assigned here.
		/// </summary>
		public GrooveRequestHeader GrooveRequestHeaderValue;

		/// <summary>
		/// The SOAPAction and wrapper namespaces are .../Forms2/. The returned Form, ToolProperties
		/// and FormRecords types come from the Forms proxy, so their inner fields are read in the
		/// .../Forms/ namespace of their XmlType.
		/// </summary>
		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Forms2/ReadForms", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Forms2/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Forms2/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public Form[] ReadForms()
		{
			object[] results = this.Invoke("ReadForms", new object[0]);
			// A response without the result element gives null here, not an empty array.
			return (Form[])results[0];
		}

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Forms2/ReadToolProperties", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Forms2/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Forms2/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public ToolProperties ReadToolProperties()
		{
			// The empty argument array produces an empty ReadToolProperties wrapper element.
			object[] results = this.Invoke("ReadToolProperties", new object[0]);
			return (ToolProperties)results[0];
		}

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Forms2/ReadFormRecords", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Forms2/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Forms2/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public FormRecords ReadFormRecords(string FormURI, bool IncludeAttachments, bool UnreadOnly)
		{
			// The order FormURI, IncludeAttachments, UnreadOnly must match the signature, because
			// Invoke maps values to parameter names by position.
			object[] results = this.Invoke("ReadFormRecords", new object[] { FormURI, IncludeAttachments, UnreadOnly });
			// The result is the shared FormRecords type, so the Fields and Values layout is the
			// same as with the Forms proxy.
			return (FormRecords)results[0];
		}
	}

	/// <summary>
	/// The header element goes out in the Forms2 namespace, matching the binding above.
	/// </summary>
	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Forms2/")]
	[XmlRoot(Namespace = "http://webservices.groove.net/Groove/2.0/Forms2/", IsNullable = false)]
	public class GrooveRequestHeader : SoapHeader
	{
		public string GrooveRequestKey;
		public string GrooveIdentityURL;
	}
}
