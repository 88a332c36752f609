namespace GrooveWebServicesV12Helpers.GrooveAccountsWebService
{
	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")]
	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Web.Services.WebServiceBinding(Name = "GrooveAccountsBinding", Namespace = "http://webservices.groove.net/Groove/2.0/Accounts/")]
	public class GrooveAccounts : System.Web.Services.Protocols.SoapHttpClientProtocol
	{
		public GrooveRequestHeader GrooveRequestHeaderValue;

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Accounts/Read", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Accounts/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Accounts/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public Account2[] Read()
		{
			object[] results = this.Invoke("Read", new object[0]);
			return ((Account2[])(results[0]));
		}
	}
}
