namespace GrooveWebServicesV12Helpers.GrooveSpacesWebService
{
	[System.CodeDom.Compiler.GeneratedCode("System.Xml", "2.0.50727.1433")]
	[System.Serializable]
	[System.Xml.Serialization.XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Spaces/")]
	public class Space
	{
		public string URI { get; set; }

		public string Name { get; set; }

		public string Description { get; set; }

		public string ToolsURI { get; set; }
	}
}
