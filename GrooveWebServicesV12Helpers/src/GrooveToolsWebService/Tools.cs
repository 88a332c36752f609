// SOAP proxy with the asynchronous calls of the wrappers, hand-written in the style of wsdl.exe
// output. Its namespace and SOAPAction prefix (.../ToolsService/) are its own, apart from the sync proxies'.
namespace GrooveWebServicesV12Helpers.GrooveToolsWebService
{
	using System.ComponentModel;
	using System.Threading;
	using System.Web.Services;
	using System.Web.Services.Description;
	using System.Web.Services.Protocols;

	/// <summary>
	/// Each operation follows one pattern: a sync method calling Invoke, an Async method calling
	/// InvokeAsync with a callback field made on first use, and an On...OperationCompleted method
	/// that turns the library's InvokeCompletedEventArgs into the public Completed event.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	[WebServiceBinding(Name = "ToolsBinding", Namespace = Tools.NS)]
	public class Tools : SoapHttpClientProtocol
	{
		/// <summary>
		/// Serves as the binding namespace, the request and response namespace and the SOAPAction
		/// prefix; each SOAPAction is NS followed by the operation name, so NS + "Delete" for
		/// Delete.
		/// </summary>
		internal const string NS = "http://webservices.groove.net/Groove/2.0/ToolsService/";

		/// <summary>
		/// Sent with each call because every operation carries
		/// [SoapHeader("GrooveRequestHeaderValue")]; that string must match this field's name.
		/// </summary>
		public GrooveRequestHeader GrooveRequestHeaderValue;

		/// <summary>Carries the request key of the client that Context finds, as the host requires.</summary>
		public Tools()
		{
			// Only the request key is set here: no identity URL and no Url, so Url is left for the
			// caller to set before a call. Each proxy makes its own Context to get the key.
			this.GrooveRequestHeaderValue = new GrooveRequestHeader { GrooveRequestKey = new Context().RequestKey };
		}

		/// <summary>
		/// Made on the first DeleteAsync and reused by later ones; the other operations keep their
		/// own callback fields the same way.
		/// </summary>
		private SendOrPostCallback DeleteOperationCompleted;

		/// <summary>
		/// Raised with plain AsyncCompletedEventArgs, since Delete returns nothing; UserState is
		/// always null because DeleteAsync passes null as the state.
		/// </summary>
		public event DeleteCompletedEventHandler DeleteCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "Delete", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void Delete(string ToolID)
		{
			// Invoke finds the operation's attributes by method name, so the string "Delete" must
			// match this method's name.
			this.Invoke("Delete", new object[] { ToolID });
		}

		public void DeleteAsync(string ToolID)
		{
			if ((this.DeleteOperationCompleted == null))
				this.DeleteOperationCompleted = new SendOrPostCallback(this.OnDeleteOperationCompleted);
			this.InvokeAsync("Delete", new object[] { ToolID }, this.DeleteOperationCompleted, null);
		}

		private void OnDeleteOperationCompleted(object arg)
		{
			// With no handler attached, the outcome, error included, is dropped.
			if ((this.DeleteCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// Passes Error and Cancelled through, so a failed Delete shows up as a non-null
				// Error on the event rather than as an exception.
				this.DeleteCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback ReadAvailableToolsOperationCompleted;

		public event ReadAvailableToolsCompletedEventHandler ReadAvailableToolsCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "ReadAvailableTools", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public Tool[] ReadAvailableTools()
		{
			object[] results = this.Invoke("ReadAvailableTools", new object[0]);
			// With a wrapped literal response, the single return value is results[0].
			return ((Tool[])(results[0]));
		}

		public void ReadAvailableToolsAsync()
		{
			if ((this.ReadAvailableToolsOperationCompleted == null))
				this.ReadAvailableToolsOperationCompleted = new SendOrPostCallback(this.OnReadAvailableToolsOperationCompleted);
			this.InvokeAsync("ReadAvailableTools", new object[0], this.ReadAvailableToolsOperationCompleted, null);
		}

		private void OnReadAvailableToolsOperationCompleted(object arg)
		{
			if ((this.ReadAvailableToolsCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// The whole Results array is handed on, so Result unwraps it only when read, after
				// checking for an error.
				this.ReadAvailableToolsCompleted(this, new ReadAvailableToolsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback ReadToolOperationCompleted;

		public event ReadToolCompletedEventHandler ReadToolCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "ReadTool", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public Tool ReadTool(string ToolID)
		{
			object[] results = this.Invoke("ReadTool", new object[] { ToolID });
			return ((Tool)(results[0]));
		}

		public void ReadToolAsync(string ToolID)
		{
			if ((this.ReadToolOperationCompleted == null))
				this.ReadToolOperationCompleted = new SendOrPostCallback(this.OnReadToolOperationCompleted);
			this.InvokeAsync("ReadTool", new object[] { ToolID }, this.ReadToolOperationCompleted, null);
		}

		private void OnReadToolOperationCompleted(object arg)
		{
			if ((this.ReadToolCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// ReadToolCompletedEventArgs keeps Results for its Result property; Delete, Update
				// and UpdateUnreadMark use plain args because they return nothing.
				this.ReadToolCompleted(this, new ReadToolCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback UpdateUnreadMarkOperationCompleted;

		public event UpdateUnreadMarkCompletedEventHandler UpdateUnreadMarkCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "UpdateUnreadMark", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void UpdateUnreadMark(string ToolID)
		{
			this.Invoke("UpdateUnreadMark", new object[] { ToolID });
		}

		public void UpdateUnreadMarkAsync(string ToolID)
		{
			if ((this.UpdateUnreadMarkOperationCompleted == null))
				this.UpdateUnreadMarkOperationCompleted = new SendOrPostCallback(this.OnUpdateUnreadMarkOperationCompleted);
			this.InvokeAsync("UpdateUnreadMark", new object[] { ToolID }, this.UpdateUnreadMarkOperationCompleted, null);
		}

		private void OnUpdateUnreadMarkOperationCompleted(object arg)
		{
			if ((this.UpdateUnreadMarkCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				this.UpdateUnreadMarkCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback UpdateOperationCompleted;

		public event UpdateCompletedEventHandler UpdateCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "Update", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void Update(string ToolID, string Name, bool groupG)
		{
			// Invoke serializes the array in the order of this method's parameters, so ToolID,
			// Name and groupG must stay in that order.
			this.Invoke("Update", new object[] { ToolID, Name, groupG });
		}

		public void UpdateAsync(string ToolID, string Name, bool groupG)
		{
			if ((this.UpdateOperationCompleted == null))
				this.UpdateOperationCompleted = new SendOrPostCallback(this.OnUpdateOperationCompleted);
			this.InvokeAsync("Update", new object[] { ToolID, Name, groupG }, this.UpdateOperationCompleted, null);
		}

		private void OnUpdateOperationCompleted(object arg)
		{
			if ((this.UpdateCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				this.UpdateCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}
	}

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	public class ReadAvailableToolsCompletedEventArgs : AsyncCompletedEventArgs
	{
		private object[] results;

		internal ReadAvailableToolsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
			: base(exception, cancelled, userState)
		{
			this.results = results;
		}

		public Tool[] Result
		{
			get
			{
				// Throws InvalidOperationException if the call was cancelled, or
				// TargetInvocationException wrapping Error if it failed, so results[0] is read
				// only after success.
				this.RaiseExceptionIfNecessary();
				return ((Tool[])(this.results[0]));
			}
		}
	}

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	public class ReadToolCompletedEventArgs : AsyncCompletedEventArgs
	{
		private object[] results;

		internal ReadToolCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
			: base(exception, cancelled, userState)
		{
			this.results = results;
		}

		public Tool Result
		{
			get
			{
				this.RaiseExceptionIfNecessary();
				// As in ReadAvailableToolsCompletedEventArgs.Result, the single return value sits
				// in results[0].
				return ((Tool)(this.results[0]));
			}
		}
	}
}
