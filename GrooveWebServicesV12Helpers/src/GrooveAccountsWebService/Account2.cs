namespace GrooveWebServicesV12Helpers.GrooveAccountsWebService
{
	[System.CodeDom.Compiler.GeneratedCode("System.Xml", "2.0.50727.1433")]
	[System.Serializable]
	[System.Xml.Serialization.XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Accounts/")]
	public class Account2
	{
		public string Name { get; set; }

		public string URI { get; set; }

		public Identity2[] Identities { get; set; }

		public string Messages { get; set; }
	}
}
