// SOAP proxy for the Files tool service, hand-written in the style of wsdl.exe output
// (only the operation that the helpers call).
namespace GrooveWebServicesV12Helpers.GrooveFilesWebService
{
	using System.Web.Services;
	using System.Web.Services.Protocols;
	using System.Xml.Serialization;

	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[WebServiceBinding(Name = "GrooveFilesBinding", Namespace = "http://webservices.groove.net/Groove/2.0/Files/")]
	public class GrooveFiles : SoapHttpClientProtocol
	{
		/// <summary>
		/// This header goes with Read. The caller creates and assigns it, since this proxy has no
		/// constructor.
		/// </summary>
		public GrooveRequestHeader GrooveRequestHeaderValue;

		/// <summary>
		/// Recursive is the only child element of the wrapped Read request. It is written as
		/// xsd:boolean text, true or false.
		/// </summary>
		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Files/Read", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Files/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Files/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public FilesContent Read(bool Recursive)
		{
			object[] results = this.Invoke("Read", new object[] { Recursive });
			// One FilesContent carries the whole answer. Either array inside is null if the host
			// sent no such element.
			return (FilesContent)results[0];
		}
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Files/")]
	[XmlRoot(Namespace = "http://webservices.groove.net/Groove/2.0/Files/", IsNullable = false)]
	public class GrooveRequestHeader : SoapHeader
	{
		public string GrooveRequestKey;
		public string GrooveIdentityURL;
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Files/")]
	public class FilesContent
	{
		/// <summary>
		/// Folders and Files are separate flat arrays. The only link between entries here is the
		/// ParentFolderID string set against a Folder's ID.
		/// </summary>
		public Folder[] Folders;
		public File[] Files;
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Files/")]
	public class Folder
	{
		public string ID;
		public string DisplayName;
		public string ParentFolderID;
	}

	/// <summary>
	/// Inside this namespace, File names this class, not System.IO.File. Code here that needs the
	/// IO type must qualify it.
	/// </summary>
	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Files/")]
	public class File
	{
		/// <summary>
		/// Name and DisplayName are separate elements, and nothing here derives one from the other.
		/// </summary>
		public string Name;
		public string DisplayName;
		public string ParentFolderID;
		public string URI;
		public string LaunchURI;
		/// <summary>
		/// Created and Modified default to DateTime.MinValue when the element is absent.
		/// </summary>
		public System.DateTime Created;
		public string CreatedBy;
		public System.DateTime Modified;
		public string ModifiedBy;
	}
}
