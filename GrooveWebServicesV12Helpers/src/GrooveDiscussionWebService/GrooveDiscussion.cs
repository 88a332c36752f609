// SOAP proxy for the Discussion tool service, hand-written in the style of wsdl.exe output
// (only the operation that the helpers call).
namespace GrooveWebServicesV12Helpers.GrooveDiscussionWebService
{
	using System.Web.Services;
	using System.Web.Services.Protocols;
	using System.Xml.Serialization;

	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[WebServiceBinding(Name = "GrooveDiscussionBinding", Namespace = "http://webservices.groove.net/Groove/2.0/Discussion/")]
	public class GrooveDiscussion : SoapHttpClientProtocol
	{
		/// <summary>
		/// This header goes with Read. The caller sets it and Url, because this class has no
		/// constructor to do so.
		/// </summary>
		public GrooveRequestHeader GrooveRequestHeaderValue;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Discussion/Read", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Discussion/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Discussion/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public DiscussionEntry[] Read()
		{
			// Read takes no arguments, so the wrapped request element is empty. A server fault
			// surfaces from Invoke as a SoapException.
			object[] results = this.Invoke("Read", new object[0]);
			// A response without the array element yields null here, not an empty array.
			return (DiscussionEntry[])results[0];
		}
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Discussion/")]
	[XmlRoot(Namespace = "http://webservices.groove.net/Groove/2.0/Discussion/", IsNullable = false)]
	public class GrooveRequestHeader : SoapHeader
	{
		public string GrooveRequestKey;
		public string GrooveIdentityURL;
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Discussion/")]
	public class DiscussionEntry
	{
		/// <summary>
		/// The element names must match the Discussion namespace on the wire. A renamed field just
		/// stays null.
		/// </summary>
		public string URI;
		public string Subject;
		public string Body;
		/// <summary>
		/// A missing Created or Modified element leaves DateTime.MinValue, because DateTime cannot
		/// be null.
		/// </summary>
		public System.DateTime Created;
		public string CreatedBy;
		public System.DateTime Modified;
		public string ModifiedBy;
	}
}
