namespace GrooveWebServicesV12Helpers.GrooveMessagesWebService
{
	[System.Serializable]
	[System.Xml.Serialization.XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Messages/")]
	[System.CodeDom.Compiler.GeneratedCode("System.Xml", "2.0.50727.1433")]
	public enum AttachmentType
	{
		Voice = 0,
		File = 1,
		Unknown = 2,
	}

	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")]
	public delegate void CreateForwardCompletedEventHandler(object sender, CreateForwardCompletedEventArgs e);

	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")]
	public delegate void CreateReplyCompletedEventHandler(object sender, CreateReplyCompletedEventArgs e);

	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")]
	public delegate void DeleteCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

	[System.Serializable]
	[System.Xml.Serialization.XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Messages/")]
	[System.CodeDom.Compiler.GeneratedCode("System.Xml", "2.0.50727.1433")]
	public enum MessageCategory
	{
		New = 0,
		Opened = 1,
		Sent = 2,
		Inbox = 3,
		All = 4,
		Unknown = 5,
	}

	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")]
	public delegate void ReadMessageCompletedEventHandler(object sender, ReadMessageCompletedEventArgs e);
}
