namespace GrooveWebServicesV12Helpers.GrooveAccountsWebService
{
	[System.CodeDom.Compiler.GeneratedCode("System.Xml", "2.0.50727.1433")]
	[System.Serializable]
	[System.Xml.Serialization.XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Accounts/")]
	[System.Xml.Serialization.XmlRoot(Namespace = "http://webservices.groove.net/Groove/2.0/Accounts/", IsNullable = false)]
	public class GrooveRequestHeader : System.Web.Services.Protocols.SoapHeader
	{
		public string GrooveRequestKey { get; set; }

		public string GrooveIdentityURL { get; set; }
	}
}
