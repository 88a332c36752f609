// SOAP proxy with the asynchronous calls of the wrappers, hand-written in the style of wsdl.exe
// output. Its namespace and SOAPAction prefix (.../LocalService/) are its own, apart from the sync proxies'.
namespace GrooveWebServicesV12Helpers.GrooveLocalWebService
{
	using System.ComponentModel;
	using System.Threading;
	using System.Web.Services;
	using System.Web.Services.Description;
	using System.Web.Services.Protocols;

	/// <summary>
	/// Each of the two operations pairs a blocking call with an Async call that returns at once and
	/// reports back through its Completed event.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	[WebServiceBinding(Name = "LocalServiceBinding", Namespace = LocalService.NS)]
	public class LocalService : SoapHttpClientProtocol
	{
		/// <summary>
		/// NS is a const because the attribute arguments must be compile-time constants. Changing
		/// it moves the binding namespace, SOAPAction and both wrapper namespaces together.
		/// </summary>
		internal const string NS = "http://webservices.groove.net/Groove/2.0/LocalService/";

		/// <summary>
		/// SoapHeader attributes find this field by name. Replacing it after construction changes
		/// the key sent on later calls.
		/// </summary>
		public GrooveRequestHeader GrooveRequestHeaderValue;

		/// <summary>Carries the request key of the client that Context finds, as the host requires.</summary>
		public LocalService()
		{
			// A new Context is built for each proxy instance. Only GrooveRequestKey is set;
			// GrooveIdentityURL stays null.
			this.GrooveRequestHeaderValue = new GrooveRequestHeader { GrooveRequestKey = new Context().RequestKey };
		}

		/// <summary>
		/// This callback is created on the first ViewAsync and reused afterwards, so every View
		/// completion goes through OnViewOperationCompleted.
		/// </summary>
		private SendOrPostCallback ViewOperationCompleted;

		public event ViewCompletedEventHandler ViewCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "View", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void View(string ID)
		{
			// ID is sent as the only child element of the wrapped View request. A server fault
			// comes back as a SoapException.
			this.Invoke("View", new object[] { ID });
		}

		public void ViewAsync(string ID)
		{
			if ((this.ViewOperationCompleted == null))
				this.ViewOperationCompleted = new SendOrPostCallback(this.OnViewOperationCompleted);
			// userState is passed as null, so the UserState handlers see is null and cannot tell
			// overlapping View calls apart.
			this.InvokeAsync("View", new object[] { ID }, this.ViewOperationCompleted, null);
		}

		/// <summary>
		/// InvokeAsync uses AsyncOperationManager, so this runs through the SynchronizationContext
		/// current when ViewAsync was called, which is the UI thread in a UI application.
		/// </summary>
		private void OnViewOperationCompleted(object arg)
		{
			if ((this.ViewCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// View returns nothing, so handlers get only Error, Cancelled and UserState. Only
				// subscribers learn of a server fault.
				this.ViewCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback SendInvitationToChatOperationCompleted;

		public event SendInvitationToChatCompletedEventHandler SendInvitationToChatCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "SendInvitationToChat", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void SendInvitationToChat(string ID)
		{
			// This is the blocking form: it waits for the reply and throws on a fault.
			this.Invoke("SendInvitationToChat", new object[] { ID });
		}

		public void SendInvitationToChatAsync(string ID)
		{
			if ((this.SendInvitationToChatOperationCompleted == null))
				this.SendInvitationToChatOperationCompleted = new SendOrPostCallback(this.OnSendInvitationToChatOperationCompleted);
			// This follows the same pattern as ViewAsync, with the callback field filled on first
			// use and a null userState.
			this.InvokeAsync("SendInvitationToChat", new object[] { ID }, this.SendInvitationToChatOperationCompleted, null);
		}

		private void OnSendInvitationToChatOperationCompleted(object arg)
		{
			// With no subscriber, the completion, including any Error, is not reported anywhere.
			if ((this.SendInvitationToChatCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// Results are not forwarded, because SendInvitationToChat has no return value.
				this.SendInvitationToChatCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}
	}
}
