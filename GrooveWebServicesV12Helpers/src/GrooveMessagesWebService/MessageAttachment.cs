namespace GrooveWebServicesV12Helpers.GrooveMessagesWebService
{
	[System.CodeDom.Compiler.GeneratedCode("System.Xml", "2.0.50727.1433")]
	[System.Serializable]
	[System.Xml.Serialization.XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Messages/")]
	public class MessageAttachment
	{
		public string DisplayName { get; set; }

		public long Size { get; set; }

		public AttachmentType Type { get; set; }

		public string URI { get; set; }
	}
}
