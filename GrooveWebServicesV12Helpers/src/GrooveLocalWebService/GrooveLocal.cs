namespace GrooveWebServicesV12Helpers.GrooveLocalWebService
{
	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")]
	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Web.Services.WebServiceBinding(Name = "GrooveLocalBinding", Namespace = "http://webservices.groove.net/Groove/2.0/Local/")]
	public class GrooveLocal : System.Web.Services.Protocols.SoapHttpClientProtocol
	{
		public GrooveRequestHeader GrooveRequestHeaderValue;

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Local/View", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Local/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Local/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public void View(string URI, bool NewWindow, bool BringToFront)
		{
			this.Invoke("View", new object[] { URI, NewWindow, BringToFront });
		}

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Local/LaunchFile", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Local/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Local/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public void LaunchFile(string URI, string Verb, bool BringToFront)
		{
			this.Invoke("LaunchFile", new object[] { URI, Verb, BringToFront });
		}
	}
}
