namespace GrooveWebServicesV12Helpers.GrooveMessagesWebService
{
	[System.CodeDom.Compiler.GeneratedCode("System.Xml", "2.0.50727.1433")]
	[System.Serializable]
	[System.Xml.Serialization.XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Messages/")]
	public class MessageHeader
	{
		public string ID { get; set; }

		public string URI { get; set; }

		public MessageCategory Category { get; set; }

		public MessageContact Sender { get; set; }

		public MessageContact[] Recipients { get; set; }

		public bool HasAttachments { get; set; }

		public bool IsVoice { get; set; }
	}
}
