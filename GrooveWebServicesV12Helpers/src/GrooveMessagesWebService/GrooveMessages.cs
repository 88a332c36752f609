namespace GrooveWebServicesV12Helpers.GrooveMessagesWebService
{
	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")]
	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Web.Services.WebServiceBinding(Name = "GrooveMessagesBinding", Namespace = "http://webservices.groove.net/Groove/2.0/Messages/")]
	public class GrooveMessages : System.Web.Services.Protocols.SoapHttpClientProtocol
	{
		public GrooveRequestHeader GrooveRequestHeaderValue;

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Messages/Read", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Messages/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Messages/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public Message[] Read()
		{
			object[] results = this.Invoke("Read", new object[0]);
			return ((Message[])(results[0]));
		}

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Messages/Create", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Messages/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Messages/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public string Create(MessageHeader Header, MessageContent Content)
		{
			object[] results = this.Invoke("Create", new object[] { Header, Content });
			return ((string)(results[0]));
		}

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Messages/CreateReply", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Messages/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Messages/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public string CreateReply(bool ReplyToAll, bool IncludeOriginalMessage, MessageHeader Header, MessageContent Content)
		{
			object[] results = this.Invoke("CreateReply", new object[] { ReplyToAll, IncludeOriginalMessage, Header, Content });
			return ((string)(results[0]));
		}

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Messages/CreateForward", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Messages/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Messages/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public string CreateForward(MessageHeader Header, MessageContent Content)
		{
			object[] results = this.Invoke("CreateForward", new object[] { Header, Content });
			return ((string)(results[0]));
		}
	}
}
