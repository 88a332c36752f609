// SOAP proxy of the vCard service for the GrooveVCardService wrapper, hand-written in the style of
// wsdl.exe output. The wrapper only points it at the endpoint and disposes it: it calls no operation.
namespace GrooveWebServicesV12Helpers.GrooveVCardWebService
{
	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Web.Services.WebServiceBinding(Name = "VCardBinding", Namespace = "http://webservices.groove.net/Groove/2.0/VCardService/")]
	public class VCard : System.Web.Services.Protocols.SoapHttpClientProtocol
	{
	}
}
