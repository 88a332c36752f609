// SOAP proxy for the Calendar tool service, hand-written in the style of wsdl.exe output
// (only the operation that the helpers call).
namespace GrooveWebServicesV12Helpers.GrooveCalendarWebService
{
	using System.Web.Services;
	using System.Web.Services.Protocols;
	using System.Xml.Serialization;

	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[WebServiceBinding(Name = "GrooveCalendarBinding", Namespace = "http://webservices.groove.net/Groove/2.0/Calendar/")]
	public class GrooveCalendar : SoapHttpClientProtocol
	{
		/// <summary>
		/// The SoapHeader attribute below sends this field as the request header on Read. Nothing
		/// in this class creates it, so the caller must assign it, with GrooveRequestKey filled in,
		/// before calling.
		/// </summary>
		public GrooveRequestHeader GrooveRequestHeaderValue;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Calendar/Read", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Calendar/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Calendar/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public CalendarEntry[] Read()
		{
			// Invoke blocks for one HTTP round trip. The empty argument array sends an empty Read
			// wrapper element, and the one return value comes back as results[0].
			object[] results = this.Invoke("Read", new object[0]);
			// If the response holds no entries element, results[0] is null and the cast lets it
			// through, so callers get a null array rather than an exception.
			return (CalendarEntry[])results[0];
		}
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Calendar/")]
	[XmlRoot(Namespace = "http://webservices.groove.net/Groove/2.0/Calendar/", IsNullable = false)]
	public class GrooveRequestHeader : SoapHeader
	{
		public string GrooveRequestKey;
		public string GrooveIdentityURL;
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Calendar/")]
	public class CalendarEntry
	{
		public string URI;
		public string Description;
		public string Details;
		/// <summary>
		/// Start, End, Created and Modified are value types. An element left out of the response
		/// leaves DateTime.MinValue, never null.
		/// </summary>
		public System.DateTime Start;
		public System.DateTime End;
		public System.DateTime Created;
		public string CreatedBy;
		public System.DateTime Modified;
		public string ModifiedBy;
	}
}
