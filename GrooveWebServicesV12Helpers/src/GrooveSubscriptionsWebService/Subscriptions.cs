// SOAP proxy with the asynchronous calls of the wrappers, hand-written in the style of wsdl.exe
// output. Its namespace and SOAPAction prefix (.../SubscriptionsService/) are its own, apart from the sync proxies'.
namespace GrooveWebServicesV12Helpers.GrooveSubscriptionsWebService
{
	using System.ComponentModel;
	using System.Threading;
	using System.Web.Services;
	using System.Web.Services.Description;
	using System.Web.Services.Protocols;

	/// <summary>
	/// Each Async method hands its operation name and arguments to InvokeAsync, which uses the SOAP
	/// attributes of the sync method with that name. The matching On...OperationCompleted method
	/// raises the ...Completed event with the error, the cancel flag and, for CreateAggregated and
	/// CreateAggregated2, the returned string. Url and Credentials are set by the caller, as
	/// GrooveSubscriptionsHelper does.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	[WebServiceBinding(Name = "SubscriptionsBinding", Namespace = Subscriptions.NS)]
	public class Subscriptions : SoapHttpClientProtocol
	{
		/// <summary>
		/// Both the SOAPAction prefix and the wrapper element namespace for every call. The header
		/// type's XmlRoot uses .../Subscriptions/ instead, so the header element is written in that
		/// other namespace.
		/// </summary>
		internal const string NS = "http://webservices.groove.net/Groove/2.0/SubscriptionsService/";

		public GrooveRequestHeader GrooveRequestHeaderValue;

		/// <summary>Carries the request key of the client that Context finds, as the host requires.</summary>
		public Subscriptions()
		{
			// Read once here; every later call sends this same header object unless the field is
			// replaced.
			this.GrooveRequestHeaderValue = new GrooveRequestHeader { GrooveRequestKey = new Context().RequestKey };
		}

		private SendOrPostCallback UpdateOperationCompleted;

		public event UpdateCompletedEventHandler UpdateCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "Update", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void Update(string SubscriptionID, string SourceURI, int TimeToLive, int j, int k, bool g)
		{
			// The two ints and the bool are boxed into the array. XmlSerializer writes them as xsd
			// int and boolean values under the elements TimeToLive, j, k and g.
			this.Invoke("Update", new object[] { SubscriptionID, SourceURI, TimeToLive, j, k, g });
		}

		public void UpdateAsync(string SubscriptionID, string SourceURI, int TimeToLive, int j, int k, bool g)
		{
			if ((this.UpdateOperationCompleted == null))
				this.UpdateOperationCompleted = new SendOrPostCallback(this.OnUpdateOperationCompleted);
			// The user state is null, so UpdateCompleted handlers cannot tell overlapping Update
			// calls apart.
			this.InvokeAsync("Update", new object[] { SubscriptionID, SourceURI, TimeToLive, j, k, g }, this.UpdateOperationCompleted, null);
		}

		private void OnUpdateOperationCompleted(object arg)
		{
			if ((this.UpdateCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// Update returns nothing, so only the error, the cancel flag and the null user
				// state reach handlers.
				this.UpdateCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback DeleteOperationCompleted;

		public event DeleteCompletedEventHandler DeleteCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "Delete", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void Delete(string SubscriptionID)
		{
			// Sends just the subscription ID string; no value comes back.
			this.Invoke("Delete", new object[] { SubscriptionID });
		}

		public void DeleteAsync(string SubscriptionID)
		{
			if ((this.DeleteOperationCompleted == null))
				this.DeleteOperationCompleted = new SendOrPostCallback(this.OnDeleteOperationCompleted);
			this.InvokeAsync("Delete", new object[] { SubscriptionID }, this.DeleteOperationCompleted, null);
		}

		private void OnDeleteOperationCompleted(object arg)
		{
			if ((this.DeleteCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				this.DeleteCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback CreateAggregated2OperationCompleted;

		public event CreateAggregated2CompletedEventHandler CreateAggregated2Completed;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "CreateAggregated2", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateAggregated2(string IdentityID, string SourceURI, string CallbackURI, int TimeToLive)
		{
			// Four values are sent, with TimeToLive as an int. results[0] is the string the
			// service returns.
			object[] results = this.Invoke("CreateAggregated2", new object[] { IdentityID, SourceURI, CallbackURI, TimeToLive });
			return ((string)(results[0]));
		}

		public void CreateAggregated2Async(string IdentityID, string SourceURI, string CallbackURI, int TimeToLive)
		{
			if ((this.CreateAggregated2OperationCompleted == null))
				this.CreateAggregated2OperationCompleted = new SendOrPostCallback(this.OnCreateAggregated2OperationCompleted);
			// The same array and order as the sync CreateAggregated2, because InvokeAsync
			// serializes it with that method's parameter names.
			this.InvokeAsync("CreateAggregated2", new object[] { IdentityID, SourceURI, CallbackURI, TimeToLive }, this.CreateAggregated2OperationCompleted, null);
		}

		private void OnCreateAggregated2OperationCompleted(object arg)
		{
			if ((this.CreateAggregated2Completed != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// The Results array is kept so that CreateAggregated2CompletedEventArgs.Result can
				// return the string after a successful call.
				this.CreateAggregated2Completed(this, new CreateAggregated2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback CreateAggregatedOperationCompleted;

		public event CreateAggregatedCompletedEventHandler CreateAggregatedCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "CreateAggregated", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateAggregated(string IdentityID, string SpaceID)
		{
			// Only two IDs are sent; results[0] is the returned string.
			object[] results = this.Invoke("CreateAggregated", new object[] { IdentityID, SpaceID });
			return ((string)(results[0]));
		}

		public void CreateAggregatedAsync(string IdentityID, string SpaceID)
		{
			if ((this.CreateAggregatedOperationCompleted == null))
				this.CreateAggregatedOperationCompleted = new SendOrPostCallback(this.OnCreateAggregatedOperationCompleted);
			this.InvokeAsync("CreateAggregated", new object[] { IdentityID, SpaceID }, this.CreateAggregatedOperationCompleted, null);
		}

		private void OnCreateAggregatedOperationCompleted(object arg)
		{
			if ((this.CreateAggregatedCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// As with CreateAggregated2, the results travel in the event args instead of being
				// read here.
				this.CreateAggregatedCompleted(this, new CreateAggregatedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}
	}

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	public class CreateAggregated2CompletedEventArgs : AsyncCompletedEventArgs
	{
		private object[] results;

		internal CreateAggregated2CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
			: base(exception, cancelled, userState)
		{
			this.results = results;
		}

		public string Result
		{
			get
			{
				// Throws a TargetInvocationException around Error, or an InvalidOperationException
				// if cancelled, before the array is indexed.
				this.RaiseExceptionIfNecessary();
				return ((string)(this.results[0]));
			}
		}
	}

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	public class CreateAggregatedCompletedEventArgs : AsyncCompletedEventArgs
	{
		private object[] results;

		internal CreateAggregatedCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
			: base(exception, cancelled, userState)
		{
			this.results = results;
		}

		public string Result
		{
			get
			{
				// The same guard applies; on success, element 0 is the string CreateAggregated
				// returned.
				this.RaiseExceptionIfNecessary();
				return ((string)(this.results[0]));
			}
		}
	}
}
