// Sync SOAP proxy for the Subscriptions service, hand-written in the style of wsdl.exe output,
// used by the EventManager; the async proxy of the wrappers is the class Subscriptions.
namespace GrooveWebServicesV12Helpers.GrooveSubscriptionsWebService
{
	using System.Web.Services;
	using System.Web.Services.Protocols;
	using System.Xml.Serialization;

	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	[WebServiceBinding(Name = "GrooveSubscriptionsBinding", Namespace = "http://webservices.groove.net/Groove/2.0/Subscriptions/")]
	public class GrooveSubscriptions : SoapHttpClientProtocol
	{
		public GrooveRequestHeader GrooveRequestHeaderValue;

		/// <summary>Creates the subscription and returns its ID.</summary>
		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Subscriptions/Create", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Subscriptions/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Subscriptions/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string Create(Subscription Subscription)
		{
			object[] results = this.Invoke("Create", new object[] { Subscription });
			return (string)results[0];
		}

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod("http://webservices.groove.net/Groove/2.0/Subscriptions/Remove", RequestNamespace = "http://webservices.groove.net/Groove/2.0/Subscriptions/", ResponseNamespace = "http://webservices.groove.net/Groove/2.0/Subscriptions/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void Remove(string SubscriptionID)
		{
			this.Invoke("Remove", new object[] { SubscriptionID });
		}
	}

	/// <summary>Events of EventClass from SourceURI go to CallbackURI for TimeToLive hours.</summary>
	[XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/Subscriptions/")]
	public class Subscription
	{
		public string EventClass;
		public string Query;
		public string SourceURI;
		public string CallbackURI;
		public int TimeToLive;
	}
}
