// SOAP proxy for the Contacts service, hand-written in the style of wsdl.exe output. Search and
// Fetch answer with an event URL; the results arrive later as an event with that subscription ID.
namespace GrooveWebServicesV12Helpers.GrooveContactsWebService
{
	using System.Web.Services;
	using System.Web.Services.Protocols;
	using System.Xml.Serialization;

	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[WebServiceBinding(Name = "GrooveContactsBinding", Namespace = "http://webservices.groove.net/Groove/2.0/Contacts/")]
	public class GrooveContacts : SoapHttpClientProtocol
	{
		/// <summary>
		/// This is the header for both Search and Fetch. The proxy has no constructor, so the
		/// caller assigns it along with Url before the first call.
		/// </summary>
		public GrooveRequestHeader GrooveRequestHeaderValue;

		/// <summary>
		/// With wrapped literal style, the parameter names become the element names inside the
		/// Search request. Renaming CallbackURI, TimeToLive, Query or DirectoryID changes what the
		/// host receives.
		/// </summary>
		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Contacts/Search", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Contacts/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Contacts/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string Search(string CallbackURI, int TimeToLive, string Query, string DirectoryID)
		{
			// Invoke pairs this array with the signature by position, so the array must keep the
			// parameter order exactly.
			object[] results = this.Invoke("Search", new object[] { CallbackURI, TimeToLive, Query, DirectoryID });
			// The string comes back at once. The matching GrooveContactSearchResultsEventData has
			// to be read later through the Events proxy, not from this call.
			return (string)results[0];
		}

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Contacts/Fetch", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Contacts/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Contacts/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string Fetch(string CallbackURI, int TimeToLive, string[] ContactURIs, string DirectoryID)
		{
			// ContactURIs goes out as one element with an item for each string in the array.
			object[] results = this.Invoke("Fetch", new object[] { CallbackURI, TimeToLive, ContactURIs, DirectoryID });
			// Fetch results come later as GrooveContactFetchResultsEventData, whose ContactList
			// reuses the Contact type below.
			return (string)results[0];
		}
	}

	/// <summary>
	/// Each proxy declares its own GrooveRequestHeader so the header element carries that service's
	/// namespace. An instance built for another proxy has a different type and cannot be assigned
	/// here.
	/// </summary>
	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Contacts/")]
	[XmlRoot(Namespace = "http://webservices.groove.net/Groove/2.0/Contacts/", IsNullable = false)]
	public class GrooveRequestHeader : SoapHeader
	{
		public string GrooveRequestKey;
		public string GrooveIdentityURL;
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Contacts/")]
	public class ContactDirectory
	{
		public string ID;
		public string Name;
	}

	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Contacts/")]
	public class Contact
	{
		/// <summary>
		/// These field names are the XML element names read from the Contacts namespace. Renaming
		/// one leaves it unfilled after deserialization.
		/// </summary>
		public string URI;
		public string Name;
	}
}
