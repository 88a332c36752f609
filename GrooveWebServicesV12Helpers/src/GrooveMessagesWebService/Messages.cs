// SOAP proxy with the asynchronous calls of the wrappers, hand-written in the style of wsdl.exe
// output. Its namespace and SOAPAction prefix (.../MessagesService/) are its own, apart from the sync proxies'.
namespace GrooveWebServicesV12Helpers.GrooveMessagesWebService
{
	using System.ComponentModel;
	using System.Threading;
	using System.Web.Services;
	using System.Web.Services.Description;
	using System.Web.Services.Protocols;

	/// <summary>
	/// Every operation below follows one pattern: a blocking method that calls Invoke, an Async
	/// method that queues the same SOAP call through InvokeAsync, and a private completion handler
	/// that turns the framework's InvokeCompletedEventArgs into the public Completed event.
	/// GrooveMessagesWS uses only the Async methods, so results and errors reach callers only
	/// through these events.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	[WebServiceBinding(Name = "MessagesBinding", Namespace = Messages.NS)]
	public class Messages : SoapHttpClientProtocol
	{
		/// <summary>
		/// NS serves as the binding namespace, as the request and response namespace, and as the
		/// prefix of each SOAPAction. For example, NS + "Delete" yields
		/// ".../MessagesService/Delete", so changing NS moves every action and every body element
		/// at once.
		/// </summary>
		internal const string NS = "http://webservices.groove.net/Groove/2.0/MessagesService/";

		/// <summary>
		/// Every SoapHeader attribute below names this field, so its current value is serialized
		/// into the header of each request, both synchronous and asynchronous.
		/// </summary>
		public GrooveRequestHeader GrooveRequestHeaderValue;

		/// <summary>Carries the request key of the client that Context finds, as the host requires.</summary>
		public Messages()
		{
			// The request key is read once, when the proxy is constructed. Only GrooveRequestKey
			// is set, so GrooveIdentityURL stays null unless a caller assigns it.
			this.GrooveRequestHeaderValue = new GrooveRequestHeader { GrooveRequestKey = new Context().RequestKey };
		}

		/// <summary>
		/// The callback is created on the first UpdateUnreadMarkAsync call and then reused for
		/// every later call on this proxy instance.
		/// </summary>
		private SendOrPostCallback UpdateUnreadMarkOperationCompleted;

		public event UpdateUnreadMarkCompletedEventHandler UpdateUnreadMarkCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "UpdateUnreadMark", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void UpdateUnreadMark(string MessageID, bool Unread)
		{
			this.Invoke("UpdateUnreadMark", new object[] { MessageID, Unread });
		}

		public void UpdateUnreadMarkAsync(string MessageID, bool Unread)
		{
			// The null check keeps a single delegate per operation, so repeated calls allocate
			// nothing further. The other Async methods repeat this step with their own fields.
			if ((this.UpdateUnreadMarkOperationCompleted == null))
				this.UpdateUnreadMarkOperationCompleted = new SendOrPostCallback(this.OnUpdateUnreadMarkOperationCompleted);
			// The user state is always null, so callers cannot tell overlapping UpdateUnreadMark
			// calls apart in the Completed event.
			this.InvokeAsync("UpdateUnreadMark", new object[] { MessageID, Unread }, this.UpdateUnreadMarkOperationCompleted, null);
		}

		private void OnUpdateUnreadMarkOperationCompleted(object arg)
		{
			// With no subscriber the completion is dropped, including any Error. Because of this,
			// a failed request raises nothing in the wrapper, whose try/catch sees only exceptions
			// thrown while the call is being queued.
			if ((this.UpdateUnreadMarkCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// The operation returns void, so plain AsyncCompletedEventArgs carry only the
				// error, the cancel flag and the state, and the Results array is not passed on.
				this.UpdateUnreadMarkCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback UpdateOperationCompleted;

		public event UpdateCompletedEventHandler UpdateCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "Update", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void Update(string MessageID, string Subject, bool x, string Body, int z, int zz, bool xx)
		{
			// In wrapped document style the parameter names become the child element names of the
			// request, so x, z, zz and xx are sent under exactly those names and in this order.
			this.Invoke("Update", new object[] { MessageID, Subject, x, Body, z, zz, xx });
		}

		public void UpdateAsync(string MessageID, string Subject, bool x, string Body, int z, int zz, bool xx)
		{
			if ((this.UpdateOperationCompleted == null))
				this.UpdateOperationCompleted = new SendOrPostCallback(this.OnUpdateOperationCompleted);
			// The argument array must keep the same order as in Update, because the proxy
			// serializes it positionally against this method's parameter list.
			this.InvokeAsync("Update", new object[] { MessageID, Subject, x, Body, z, zz, xx }, this.UpdateOperationCompleted, null);
		}

		private void OnUpdateOperationCompleted(object arg)
		{
			if ((this.UpdateCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				this.UpdateCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback DeleteOperationCompleted;

		public event DeleteCompletedEventHandler DeleteCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "Delete", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void Delete(string MessageID)
		{
			this.Invoke("Delete", new object[] { MessageID });
		}

		public void DeleteAsync(string MessageID)
		{
			if ((this.DeleteOperationCompleted == null))
				this.DeleteOperationCompleted = new SendOrPostCallback(this.OnDeleteOperationCompleted);
			this.InvokeAsync("Delete", new object[] { MessageID }, this.DeleteOperationCompleted, null);
		}

		private void OnDeleteOperationCompleted(object arg)
		{
			if ((this.DeleteCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				this.DeleteCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback CreateReplyOperationCompleted;

		public event CreateReplyCompletedEventHandler CreateReplyCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "CreateReply", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateReply(string MessageID, string Subject, string Body, int AttachmentType, string[] Attachments)
		{
			// The wrapped response holds a single return element, which arrives as results[0] and
			// is cast to string.
			object[] results = this.Invoke("CreateReply", new object[] { MessageID, Subject, Body, AttachmentType, Attachments });
			return ((string)(results[0]));
		}

		public void CreateReplyAsync(string MessageID, string Subject, string Body, int AttachmentType, string[] Attachments)
		{
			if ((this.CreateReplyOperationCompleted == null))
				this.CreateReplyOperationCompleted = new SendOrPostCallback(this.OnCreateReplyOperationCompleted);
			// AttachmentType travels as a plain int, and the Attachments array is serialized as
			// repeated elements. A null array is sent as no elements at all.
			this.InvokeAsync("CreateReply", new object[] { MessageID, Subject, Body, AttachmentType, Attachments }, this.CreateReplyOperationCompleted, null);
		}

		private void OnCreateReplyOperationCompleted(object arg)
		{
			if ((this.CreateReplyCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// The whole Results array is kept so that the typed event args can extract the
				// string lazily when Result is read.
				this.CreateReplyCompleted(this, new CreateReplyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback CreateForwardOperationCompleted;

		public event CreateForwardCompletedEventHandler CreateForwardCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "CreateForward", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateForward(string MessageID, string Subject, string Body, int AttachmentType, string[] Attachments)
		{
			object[] results = this.Invoke("CreateForward", new object[] { MessageID, Subject, Body, AttachmentType, Attachments });
			return ((string)(results[0]));
		}

		public void CreateForwardAsync(string MessageID, string Subject, string Body, int AttachmentType, string[] Attachments)
		{
			if ((this.CreateForwardOperationCompleted == null))
				this.CreateForwardOperationCompleted = new SendOrPostCallback(this.OnCreateForwardOperationCompleted);
			this.InvokeAsync("CreateForward", new object[] { MessageID, Subject, Body, AttachmentType, Attachments }, this.CreateForwardOperationCompleted, null);
		}

		private void OnCreateForwardOperationCompleted(object arg)
		{
			if ((this.CreateForwardCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// This works like CreateReply: the new message's string result is available only
				// through CreateForwardCompletedEventArgs.Result.
				this.CreateForwardCompleted(this, new CreateForwardCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback ReadMessageOperationCompleted;

		public event ReadMessageCompletedEventHandler ReadMessageCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "ReadMessage", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public Message ReadMessage(string MessageID)
		{
			object[] results = this.Invoke("ReadMessage", new object[] { MessageID });
			// The response is deserialized into a Message with its Header and Content, and a
			// missing element yields null.
			return ((Message)(results[0]));
		}

		public void ReadMessageAsync(string MessageID)
		{
			if ((this.ReadMessageOperationCompleted == null))
				this.ReadMessageOperationCompleted = new SendOrPostCallback(this.OnReadMessageOperationCompleted);
			this.InvokeAsync("ReadMessage", new object[] { MessageID }, this.ReadMessageOperationCompleted, null);
		}

		private void OnReadMessageOperationCompleted(object arg)
		{
			if ((this.ReadMessageCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// This is the only path by which GrooveMessagesWS.ReadMessage returns the message
				// it read.
				this.ReadMessageCompleted(this, new ReadMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}
	}

	public delegate void UpdateUnreadMarkCompletedEventHandler(object sender, AsyncCompletedEventArgs e);

	public delegate void UpdateCompletedEventHandler(object sender, AsyncCompletedEventArgs e);

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	public class CreateReplyCompletedEventArgs : AsyncCompletedEventArgs
	{
		private object[] results;

		/// <summary>
		/// Because the constructor is internal, only the proxy in this assembly builds these args.
		/// </summary>
		internal CreateReplyCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
			: base(exception, cancelled, userState)
		{
			this.results = results;
		}

		public string Result
		{
			get
			{
				// If Error is set, RaiseExceptionIfNecessary throws a TargetInvocationException
				// that wraps it, and if the call was cancelled it throws
				// InvalidOperationException. In either case results[0] is never indexed on a
				// failed call.
				this.RaiseExceptionIfNecessary();
				return ((string)(this.results[0]));
			}
		}
	}

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	public class CreateForwardCompletedEventArgs : AsyncCompletedEventArgs
	{
		private object[] results;

		internal CreateForwardCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
			: base(exception, cancelled, userState)
		{
			this.results = results;
		}

		public string Result
		{
			get
			{
				// This check has the same role as in CreateReplyCompletedEventArgs and must stay
				// ahead of the array access.
				this.RaiseExceptionIfNecessary();
				return ((string)(this.results[0]));
			}
		}
	}

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	public class ReadMessageCompletedEventArgs : AsyncCompletedEventArgs
	{
		private object[] results;

		internal ReadMessageCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
			: base(exception, cancelled, userState)
		{
			this.results = results;
		}

		public Message Result
		{
			get
			{
				// The check runs before the cast, so a failed ReadMessage surfaces as an exception
				// and not as a null Message.
				this.RaiseExceptionIfNecessary();
				return ((Message)(this.results[0]));
			}
		}
	}
}
