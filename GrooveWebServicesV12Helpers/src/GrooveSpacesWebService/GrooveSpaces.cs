namespace GrooveWebServicesV12Helpers.GrooveSpacesWebService
{
	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")]
	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Web.Services.WebServiceBinding(Name = "GrooveSpacesBinding", Namespace = "http://webservices.groove.net/Groove/2.0/Spaces/")]
	public class GrooveSpaces : System.Web.Services.Protocols.SoapHttpClientProtocol
	{
		public GrooveRequestHeader GrooveRequestHeaderValue;

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Spaces/Read", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public Space[] Read(string SpaceType)
		{
			object[] results = this.Invoke("Read", new object[] { SpaceType });
			return ((Space[])(results[0]));
		}

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Spaces/ReadSpace", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public Space ReadSpace()
		{
			object[] results = this.Invoke("ReadSpace", new object[0]);
			return ((Space)(results[0]));
		}

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Spaces/Create", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public string Create(Space Space, string Type)
		{
			object[] results = this.Invoke("Create", new object[] { Space, Type });
			return ((string)(results[0]));
		}

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Spaces/CreateFromGSAByRef", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public string CreateFromGSAByRef(string GSAPath, string Name, string Passphrase)
		{
			object[] results = this.Invoke("CreateFromGSAByRef", new object[] { GSAPath, Name, Passphrase });
			return ((string)(results[0]));
		}

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Spaces/CreateFromGSA", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public string CreateFromGSA([System.Xml.Serialization.XmlElement(DataType = "base64Binary")] byte[] GSAContents, string Name, string Passphrase)
		{
			object[] results = this.Invoke("CreateFromGSA", new object[] { GSAContents, Name, Passphrase });
			return ((string)(results[0]));
		}

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Spaces/CreateGrooveFileSharingSpace", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public string CreateGrooveFileSharingSpace(string FolderPath, string Name)
		{
			object[] results = this.Invoke("CreateGrooveFileSharingSpace", new object[] { FolderPath, Name });
			return ((string)(results[0]));
		}

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Spaces/CreateInvitationFile", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public string CreateInvitationFile(string Role)
		{
			object[] results = this.Invoke("CreateInvitationFile", new object[] { Role });
			return ((string)(results[0]));
		}

		[System.Web.Services.Protocols.SoapHeader("GrooveRequestHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Spaces/Delete", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Spaces/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public void Delete(bool AllDevices, bool LastManager)
		{
			this.Invoke("Delete", new object[] { AllDevices, LastManager });
		}
	}
}
