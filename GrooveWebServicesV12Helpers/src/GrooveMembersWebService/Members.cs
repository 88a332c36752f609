// SOAP proxy with the asynchronous calls of the wrappers, hand-written in the style of wsdl.exe
// output. Its namespace and SOAPAction prefix (.../MembersService/) are its own, apart from the sync proxies'.
namespace GrooveWebServicesV12Helpers.GrooveMembersWebService
{
	using System.ComponentModel;
	using System.Threading;
	using System.Web.Services;
	using System.Web.Services.Description;
	using System.Web.Services.Protocols;

	/// <summary>
	/// There is one callback field, one Completed event, one blocking method and one Async method
	/// for each of the six operations. GrooveMembersHelper starts calls only through the Async
	/// methods.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	[WebServiceBinding(Name = "MembersBinding", Namespace = Members.NS)]
	public class Members : SoapHttpClientProtocol
	{
		/// <summary>
		/// This is a const because attribute arguments must be compile-time constants. The Members
		/// GrooveRequestHeader writes the same namespace string separately in its XmlType and
		/// XmlRoot, so the two must be changed together.
		/// </summary>
		internal const string NS = "http://webservices.groove.net/Groove/2.0/MembersService/";

		/// <summary>
		/// SoapHeader attributes read this field by name on each call. Assigning a new header later
		/// changes the request key sent from then on.
		/// </summary>
		public GrooveRequestHeader GrooveRequestHeaderValue;

		/// <summary>Carries the request key of the client that Context finds, as the host requires.</summary>
		public Members()
		{
			// This runs before GrooveMembersHelper sets Url and Credentials, and it creates one
			// Context per proxy. GrooveIdentityURL is not set here.
			this.GrooveRequestHeaderValue = new GrooveRequestHeader { GrooveRequestKey = new Context().RequestKey };
		}

		/// <summary>
		/// This callback is created by the first CreateAsync and reused for every later one. All
		/// Create completions pass through OnCreateOperationCompleted.
		/// </summary>
		private SendOrPostCallback CreateOperationCompleted;

		/// <summary>
		/// This event is raised once for each finished CreateAsync. GrooveMembersHelper exposes the
		/// proxy through GetService so callers can subscribe to it.
		/// </summary>
		public event CreateCompletedEventHandler CreateCompleted;

		/// <summary>
		/// p1, p2 and p3 are the element names inside the wrapped Create request.
		/// GrooveMembersHelper.Create fills p1 with the member Guid string and the other two with
		/// empty strings.
		/// </summary>
		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "Create", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void Create(string p1, string p2, string p3)
		{
			// This is the blocking variant: it waits for the reply and throws a SoapException on a
			// server fault.
			this.Invoke("Create", new object[] { p1, p2, p3 });
		}

		/// <summary>
		/// This returns once the request is started. A fault from the host comes back as Error in
		/// CreateCompleted, not as an exception from this call.
		/// </summary>
		public void CreateAsync(string p1, string p2, string p3)
		{
			if ((this.CreateOperationCompleted == null))
				this.CreateOperationCompleted = new SendOrPostCallback(this.OnCreateOperationCompleted);
			// userState is null, so the event args' UserState is null and overlapping Create calls
			// cannot be told apart from the args alone.
			this.InvokeAsync("Create", new object[] { p1, p2, p3 }, this.CreateOperationCompleted, null);
		}

		/// <summary>
		/// InvokeAsync uses AsyncOperationManager, so this runs through the SynchronizationContext
		/// current when CreateAsync was called, which is the UI thread in a UI application.
		/// </summary>
		private void OnCreateOperationCompleted(object arg)
		{
			if ((this.CreateCompleted != null))
			{
				// The arg comes from InvokeAsync. Its Results are not passed on, because Create
				// returns nothing.
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// Handlers get Error, Cancelled and UserState only. They should check Error before
				// treating the member as created.
				this.CreateCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// This is filled on the first DeleteAsync and then reused, like the Create callback.
		/// </summary>
		private SendOrPostCallback DeleteOperationCompleted;

		public event DeleteCompletedEventHandler DeleteCompleted;

		/// <summary>
		/// MemberID is the element name the host reads. The helper sends Guid.ToString(), the
		/// 36-character hyphenated form.
		/// </summary>
		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "Delete", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void Delete(string MemberID)
		{
			this.Invoke("Delete", new object[] { MemberID });
		}

		public void DeleteAsync(string MemberID)
		{
			if ((this.DeleteOperationCompleted == null))
				this.DeleteOperationCompleted = new SendOrPostCallback(this.OnDeleteOperationCompleted);
			// The argument array holds only MemberID; it must stay in step with the signature.
			this.InvokeAsync("Delete", new object[] { MemberID }, this.DeleteOperationCompleted, null);
		}

		private void OnDeleteOperationCompleted(object arg)
		{
			if ((this.DeleteCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// With no DeleteCompleted subscriber, the outcome, including any Error, goes
				// unreported.
				this.DeleteCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback EnterSpaceOperationCompleted;

		public event EnterSpaceCompletedEventHandler EnterSpaceCompleted;

		/// <summary>
		/// MemberID comes before SpaceID in both the signature and the array. Swapping one order
		/// without the other sends each Guid under the other's element name.
		/// </summary>
		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "EnterSpace", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void EnterSpace(string MemberID, string SpaceID)
		{
			this.Invoke("EnterSpace", new object[] { MemberID, SpaceID });
		}

		public void EnterSpaceAsync(string MemberID, string SpaceID)
		{
			if ((this.EnterSpaceOperationCompleted == null))
				this.EnterSpaceOperationCompleted = new SendOrPostCallback(this.OnEnterSpaceOperationCompleted);
			// The helper calls this with the member Guid string first and the space Guid string
			// second.
			this.InvokeAsync("EnterSpace", new object[] { MemberID, SpaceID }, this.EnterSpaceOperationCompleted, null);
		}

		private void OnEnterSpaceOperationCompleted(object arg)
		{
			if ((this.EnterSpaceCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// Only Error, Cancelled and UserState reach handlers, because EnterSpace has no
				// return value.
				this.EnterSpaceCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback EnterToolOperationCompleted;

		public event EnterToolCompletedEventHandler EnterToolCompleted;

		/// <summary>
		/// ToolID replaces SpaceID as the second element name. Otherwise the request has the same
		/// shape as EnterSpace.
		/// </summary>
		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "EnterTool", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void EnterTool(string MemberID, string ToolID)
		{
			this.Invoke("EnterTool", new object[] { MemberID, ToolID });
		}

		public void EnterToolAsync(string MemberID, string ToolID)
		{
			if ((this.EnterToolOperationCompleted == null))
				this.EnterToolOperationCompleted = new SendOrPostCallback(this.OnEnterToolOperationCompleted);
			// This starts the call and returns at once, so the outcome arrives only through
			// EnterToolCompleted.
			this.InvokeAsync("EnterTool", new object[] { MemberID, ToolID }, this.EnterToolOperationCompleted, null);
		}

		private void OnEnterToolOperationCompleted(object arg)
		{
			if ((this.EnterToolCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				this.EnterToolCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback ExitSpaceOperationCompleted;

		public event ExitSpaceCompletedEventHandler ExitSpaceCompleted;

		/// <summary>
		/// ExitSpace takes the same two arguments, in the same order, as EnterSpace.
		/// </summary>
		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "ExitSpace", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void ExitSpace(string MemberID, string SpaceID)
		{
			this.Invoke("ExitSpace", new object[] { MemberID, SpaceID });
		}

		public void ExitSpaceAsync(string MemberID, string SpaceID)
		{
			if ((this.ExitSpaceOperationCompleted == null))
				this.ExitSpaceOperationCompleted = new SendOrPostCallback(this.OnExitSpaceOperationCompleted);
			// userState is again null, so overlapping ExitSpace calls cannot be matched to their
			// completions from the args.
			this.InvokeAsync("ExitSpace", new object[] { MemberID, SpaceID }, this.ExitSpaceOperationCompleted, null);
		}

		private void OnExitSpaceOperationCompleted(object arg)
		{
			if ((this.ExitSpaceCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				this.ExitSpaceCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback ExitToolOperationCompleted;

		public event ExitToolCompletedEventHandler ExitToolCompleted;

		/// <summary>
		/// ExitTool uses the same MemberID and ToolID element names as EnterTool.
		/// </summary>
		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "ExitTool", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void ExitTool(string MemberID, string ToolID)
		{
			this.Invoke("ExitTool", new object[] { MemberID, ToolID });
		}

		public void ExitToolAsync(string MemberID, string ToolID)
		{
			if ((this.ExitToolOperationCompleted == null))
				this.ExitToolOperationCompleted = new SendOrPostCallback(this.OnExitToolOperationCompleted);
			// The callback field is filled on first use, as in every other Async method here.
			this.InvokeAsync("ExitTool", new object[] { MemberID, ToolID }, this.ExitToolOperationCompleted, null);
		}

		/// <summary>
		/// This is the last of six identical completion bridges. Adding an operation means
		/// repeating the callback field, the event, the blocking and Async methods, and this
		/// bridge.
		/// </summary>
		private void OnExitToolOperationCompleted(object arg)
		{
			if ((this.ExitToolCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				this.ExitToolCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}
	}
}
