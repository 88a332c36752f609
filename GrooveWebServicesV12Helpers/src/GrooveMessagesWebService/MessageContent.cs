namespace GrooveWebServicesV12Helpers.GrooveMessagesWebService
{
	[System.CodeDom.Compiler.GeneratedCode("System.Xml", "2.0.50727.1433")]
	[System.Serializable]
	[System.Xml.Serialization.XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Messages/")]
	public class MessageContent
	{
		public string Body { get; set; }

		public MessageAttachment[] Attachments { get; set; }
	}
}
