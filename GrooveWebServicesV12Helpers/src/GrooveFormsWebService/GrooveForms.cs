// SOAP proxy for the Forms tool service, hand-written in the style of wsdl.exe output
// (only the operations that the helpers call). The Forms2 proxy shares its data types.
namespace GrooveWebServicesV12Helpers.GrooveFormsWebService
{
	using System.Web.Services;
	using System.Web.Services.Protocols;
	using System.Xml.Serialization;

	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[WebServiceBinding(Name = "GrooveFormsBinding", Namespace = "http://webservices.groove.net/Groove/2.0/Forms/")]
	public class GrooveForms : SoapHttpClientProtocol
	{
		/// <summary>
		/// This header is sent on all three operations. The caller assigns it, because this proxy
		/// has no constructor.
		/// </summary>
		public GrooveRequestHeader GrooveRequestHeaderValue;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Forms/ReadForms", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Forms/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Forms/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public Form[] ReadForms()
		{
			// Invoke blocks for one round trip, and a fault from the host surfaces as a
			// SoapException.
			object[] results = this.Invoke("ReadForms", new object[0]);
			// A null array comes through the cast unchanged when the host sends no forms element.
			return (Form[])results[0];
		}

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Forms/ReadToolProperties", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Forms/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Forms/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public ToolProperties ReadToolProperties()
		{
			// The result is a single object, not an array. It is null if the response carries no
			// ToolProperties element.
			object[] results = this.Invoke("ReadToolProperties", new object[0]);
			return (ToolProperties)results[0];
		}

		/// <summary>
		/// FormURI, IncludeAttachments and UnreadOnly are the element names inside the wrapped
		/// request. The bools are written as true or false.
		/// </summary>
		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Forms/ReadFormRecords", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Forms/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Forms/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public FormRecords ReadFormRecords(string FormURI, bool IncludeAttachments, bool UnreadOnly)
		{
			// The array order must match the signature, because Invoke maps values to parameter
			// names by position.
			object[] results = this.Invoke("ReadFormRecords", new object[] { FormURI, IncludeAttachments, UnreadOnly });
			return (FormRecords)results[0];
		}
	}

	/// <summary>
	/// The header element carries the Forms namespace, separate from the Forms2 header.
	/// </summary>
	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Forms/")]
	[XmlRoot(Namespace = "http://webservices.groove.net/Groove/2.0/Forms/", IsNullable = false)]
	public class GrooveRequestHeader : SoapHeader
	{
		public string GrooveRequestKey;
		public string GrooveIdentityURL;
	}

	/// <summary>
	/// The Forms2 proxy also returns these data types. Changing a namespace or a field name here
	/// changes how Forms2 responses are read too.
	/// </summary>
	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Forms/")]
	public class Form
	{
		public string URI;
		public string Name;
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Forms/")]
	public class ToolProperties
	{
		/// <summary>
		/// If the element is missing, this bool stays false, which cannot be told apart from an
		/// explicit false.
		/// </summary>
		public bool DesignInitialized;
		public string DesignTemplateName;
	}

	/// <summary>
	/// The records of one form: the field names once, then each record's values in that order.
	/// </summary>
	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Forms/")]
	public class FormRecords
	{
		public string FormName;
		/// <summary>
		/// Each name here lines up by position with a record's Values. For example, with Fields
		/// {"Title","Status"} and Values {"Plan","Open"}, the record's Status is Open.
		/// </summary>
		public string[] Fields;
		public FormRecord[] Records;
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Forms/")]
	public class FormRecord
	{
		public string URI;
		/// <summary>
		/// Created and Modified stay at DateTime.MinValue when absent from the response.
		/// </summary>
		public System.DateTime Created;
		public System.DateTime Modified;
		/// <summary>
		/// Nothing here ties the length of Values to Fields, so code that looks values up by
		/// position should check bounds.
		/// </summary>
		public string[] Values;
	}
}
