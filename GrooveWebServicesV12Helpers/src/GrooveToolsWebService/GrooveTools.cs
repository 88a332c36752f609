// Sync SOAP proxy for the Tools service (the tools of a space), hand-written in the style of
// wsdl.exe output; the async proxy of the wrappers is the class Tools.
namespace GrooveWebServicesV12Helpers.GrooveToolsWebService
{
	using System.Web.Services;
	using System.Web.Services.Protocols;
	using System.Xml.Serialization;

	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[WebServiceBinding(Name = "GrooveToolsBinding", Namespace = "http://webservices.groove.net/Groove/2.0/Tools/")]
	public class GrooveTools : SoapHttpClientProtocol
	{
		public GrooveRequestHeader GrooveRequestHeaderValue;

		/// <summary>The tools of the space whose tools URI is the target.</summary>
		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Tools/Read", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Tools/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Tools/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public Tool[] Read()
		{
			object[] results = this.Invoke("Read", new object[0]);
			return (Tool[])results[0];
		}
	}

	/// <summary>A tool: Type is Files, Calendar, Discussion, Forms, Forms2 (or another kind);
	/// Data is the URI of its data at that tool type's service.</summary>
	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Tools/")]
	public class Tool
	{
		public string Name;
		public string Type;
		public string URI;
		public string Data;
	}
}
