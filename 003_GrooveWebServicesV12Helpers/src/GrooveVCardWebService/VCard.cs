// Async SOAP proxy of the VCard wrapper, hand-written in the style of wsdl.exe output. Its
// namespace and SOAPActions (http://webservices.groove.net/Groove/2.0/VCardService/<Operation>) are its own, apart from the sync proxies'.
namespace GrooveWebServicesV12Helpers.GrooveVCardWebService
{
	using System.ComponentModel;
	using System.Threading;
	using System.Web.Services;
	using System.Web.Services.Description;
	using System.Web.Services.Protocols;

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	[WebServiceBinding(Name = "VCardBinding", Namespace = VCard.NS)]
	public class VCard : SoapHttpClientProtocol
	{
		internal const string NS = "http://webservices.groove.net/Groove/2.0/VCardService/";

		/// <summary>Only the endpoint; the wrapper calls no operation.</summary>
		public VCard()
		{
		}
	}
}
