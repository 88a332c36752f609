// SOAP proxy with the asynchronous calls of the wrappers, hand-written in the style of wsdl.exe
// output. Its namespace and SOAPAction prefix (.../SpacesService/) are its own, apart from the sync proxies'.
namespace GrooveWebServicesV12Helpers.GrooveSpacesWebService
{
	using System.ComponentModel;
	using System.Threading;
	using System.Web.Services;
	using System.Web.Services.Description;
	using System.Web.Services.Protocols;

	/// <summary>
	/// Each operation comes as a pair of methods. The sync method carries the SOAP attributes and
	/// calls Invoke. Its Async twin passes the same name and argument array to InvokeAsync, which
	/// finds those attributes by that name. The matching On...OperationCompleted method then turns
	/// the library's InvokeCompletedEventArgs into the public ...Completed event. Nothing here sets
	/// Url or Credentials, so the caller must set them before the first call, as the helper classes
	/// do for their proxies.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	[WebServiceBinding(Name = "SpacesBinding", Namespace = Spaces.NS)]
	public class Spaces : SoapHttpClientProtocol
	{
		/// <summary>
		/// A const so that it can appear inside the attributes. It is both the SOAPAction prefix
		/// and the namespace of the request and response wrapper elements. For example, ReadSpace
		/// is sent with SOAPAction NS + "ReadSpace" and a ReadSpace element in NS, so changing NS
		/// changes every message this proxy sends.
		/// </summary>
		internal const string NS = "http://webservices.groove.net/Groove/2.0/SpacesService/";

		/// <summary>
		/// Sent as a SOAP header by every method marked [SoapHeader("GrooveRequestHeaderValue")].
		/// The attribute names this field by string, so renaming the field breaks the link. Each
		/// call sends whatever object the field holds at that moment.
		/// </summary>
		public GrooveRequestHeader GrooveRequestHeaderValue;

		/// <summary>Carries the request key of the client that Context finds, as the host requires.</summary>
		public Spaces()
		{
			// The key is read once, when the proxy is built, and this one header object goes out
			// with every later call. A key obtained afterwards is only used if this field is
			// replaced.
			this.GrooveRequestHeaderValue = new GrooveRequestHeader { GrooveRequestKey = new Context().RequestKey };
		}

		/// <summary>
		/// Created on the first ExportAsArchiveAsync call and then reused, so repeated calls share
		/// one delegate. Every ...OperationCompleted field below follows the same pattern.
		/// </summary>
		private SendOrPostCallback ExportAsArchiveOperationCompleted;

		/// <summary>
		/// Raised when ExportAsArchiveAsync finishes. With no subscriber, the outcome, including
		/// any error, is silently dropped by the check in the completion method.
		/// </summary>
		public event ExportAsArchiveCompletedEventHandler ExportAsArchiveCompleted;

		/// <summary>
		/// Wrapped literal style puts the arguments inside an ExportAsArchive element, each named
		/// after its C# parameter. Renaming SpaceID or ArchivePath therefore changes the XML that
		/// is sent.
		/// </summary>
		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "ExportAsArchive", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void ExportAsArchive(string SpaceID, string ArchivePath)
		{
			// The string must equal this method's name, because Invoke looks up the SOAP metadata
			// by it. A SOAP fault comes back as an exception thrown from this call.
			this.Invoke("ExportAsArchive", new object[] { SpaceID, ArchivePath });
		}

		public void ExportAsArchiveAsync(string SpaceID, string ArchivePath)
		{
			if ((this.ExportAsArchiveOperationCompleted == null))
				this.ExportAsArchiveOperationCompleted = new SendOrPostCallback(this.OnExportAsArchiveOperationCompleted);
			// The user state is null, so handlers see UserState as null and cannot tell
			// overlapping calls of this operation apart.
			this.InvokeAsync("ExportAsArchive", new object[] { SpaceID, ArchivePath }, this.ExportAsArchiveOperationCompleted, null);
		}

		/// <summary>
		/// Called through the delegate given to InvokeAsync. The library posts it to the
		/// synchronization context captured when the call began, so in a UI application the event
		/// handlers run on that thread.
		/// </summary>
		private void OnExportAsArchiveOperationCompleted(object arg)
		{
			if ((this.ExportAsArchiveCompleted != null))
			{
				// The cast holds because InvokeAsync hands its callback an
				// InvokeCompletedEventArgs. Its Results are not passed on, since ExportAsArchive
				// returns nothing.
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				this.ExportAsArchiveCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback UpdateUnreadMarkOperationCompleted;

		public event UpdateUnreadMarkCompletedEventHandler UpdateUnreadMarkCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "UpdateUnreadMark", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void UpdateUnreadMark(string SpaceID)
		{
			// Only the space ID is sent. The returned array is discarded because the operation has
			// no return value.
			this.Invoke("UpdateUnreadMark", new object[] { SpaceID });
		}

		public void UpdateUnreadMarkAsync(string SpaceID)
		{
			if ((this.UpdateUnreadMarkOperationCompleted == null))
				this.UpdateUnreadMarkOperationCompleted = new SendOrPostCallback(this.OnUpdateUnreadMarkOperationCompleted);
			// Reuses the same "UpdateUnreadMark" name and one-element array as the sync method, so
			// both send identical messages.
			this.InvokeAsync("UpdateUnreadMark", new object[] { SpaceID }, this.UpdateUnreadMarkOperationCompleted, null);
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
		public void Update(string SpaceID, string Name)
		{
			// SpaceID and Name are sent in this order, as elements named SpaceID and Name.
			this.Invoke("Update", new object[] { SpaceID, Name });
		}

		public void UpdateAsync(string SpaceID, string Name)
		{
			if ((this.UpdateOperationCompleted == null))
				this.UpdateOperationCompleted = new SendOrPostCallback(this.OnUpdateOperationCompleted);
			// Success and failure both arrive only through UpdateCompleted; the exception from a
			// fault is not thrown here.
			this.InvokeAsync("Update", new object[] { SpaceID, Name }, this.UpdateOperationCompleted, null);
		}

		private void OnUpdateOperationCompleted(object arg)
		{
			if ((this.UpdateCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				this.UpdateCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback CreateOperationCompleted;

		public event CreateCompletedEventHandler CreateCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "Create", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string Create(string IdentityID, string SpaceID, string Name, string Description)
		{
			// The array follows the parameter order; the service's single return value comes back
			// as results[0].
			object[] results = this.Invoke("Create", new object[] { IdentityID, SpaceID, Name, Description });
			// The cast assumes the reply holds a string, which is the ID Create returns.
			return ((string)(results[0]));
		}

		public void CreateAsync(string IdentityID, string SpaceID, string Name, string Description)
		{
			if ((this.CreateOperationCompleted == null))
				this.CreateOperationCompleted = new SendOrPostCallback(this.OnCreateOperationCompleted);
			this.InvokeAsync("Create", new object[] { IdentityID, SpaceID, Name, Description }, this.CreateOperationCompleted, null);
		}

		private void OnCreateOperationCompleted(object arg)
		{
			if ((this.CreateCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// Unlike the void operations, the raw Results array is passed on, so
				// CreateCompletedEventArgs.Result can read element 0 later.
				this.CreateCompleted(this, new CreateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback ReadSpaceOperationCompleted;

		public event ReadSpaceCompletedEventHandler ReadSpaceCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "ReadSpace", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public Space ReadSpace(string SpaceID)
		{
			// XmlSerializer builds results[0] as a Space. Its URI, Name, Description and ToolsURI
			// properties are filled from child elements of the same names.
			object[] results = this.Invoke("ReadSpace", new object[] { SpaceID });
			return ((Space)(results[0]));
		}

		public void ReadSpaceAsync(string SpaceID)
		{
			if ((this.ReadSpaceOperationCompleted == null))
				this.ReadSpaceOperationCompleted = new SendOrPostCallback(this.OnReadSpaceOperationCompleted);
			this.InvokeAsync("ReadSpace", new object[] { SpaceID }, this.ReadSpaceOperationCompleted, null);
		}

		private void OnReadSpaceOperationCompleted(object arg)
		{
			if ((this.ReadSpaceCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// ReadSpaceCompletedEventArgs keeps the array, and its Result property casts
				// element 0 to Space once the call has succeeded.
				this.ReadSpaceCompleted(this, new ReadSpaceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback DeleteOperationCompleted;

		public event DeleteCompletedEventHandler DeleteCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "Delete", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void Delete(string SpaceID)
		{
			// Sends only the space ID and expects no return value.
			this.Invoke("Delete", new object[] { SpaceID });
		}

		public void DeleteAsync(string SpaceID)
		{
			if ((this.DeleteOperationCompleted == null))
				this.DeleteOperationCompleted = new SendOrPostCallback(this.OnDeleteOperationCompleted);
			this.InvokeAsync("Delete", new object[] { SpaceID }, this.DeleteOperationCompleted, null);
		}

		private void OnDeleteOperationCompleted(object arg)
		{
			if ((this.DeleteCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				this.DeleteCompleted(this, new AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback CreateFromGSAByRefOperationCompleted;

		public event CreateFromGSAByRefCompletedEventHandler CreateFromGSAByRefCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "CreateFromGSAByRef", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateFromGSAByRef(string IdentityID, string GSAPath, string Name, string p1, string p2, string p3, string p4, string p5, string p6, string p7, string p8, string p9, string p10, string p11, string p12, string p13)
		{
			// Sixteen values go out in the same order as the parameters: IdentityID, GSAPath,
			// Name, then p1 to p13. Each value is written under its parameter's name, so the array
			// and the parameter list must change together.
			object[] results = this.Invoke("CreateFromGSAByRef", new object[] { IdentityID, GSAPath, Name, p1, p2, p3, p4, p5, p6, p7, p8, p9, p10, p11, p12, p13 });
			return ((string)(results[0]));
		}

		public void CreateFromGSAByRefAsync(string IdentityID, string GSAPath, string Name, string p1, string p2, string p3, string p4, string p5, string p6, string p7, string p8, string p9, string p10, string p11, string p12, string p13)
		{
			if ((this.CreateFromGSAByRefOperationCompleted == null))
				this.CreateFromGSAByRefOperationCompleted = new SendOrPostCallback(this.OnCreateFromGSAByRefOperationCompleted);
			// The array must match the one in CreateFromGSAByRef exactly, since InvokeAsync
			// serializes it with that method's parameter names.
			this.InvokeAsync("CreateFromGSAByRef", new object[] { IdentityID, GSAPath, Name, p1, p2, p3, p4, p5, p6, p7, p8, p9, p10, p11, p12, p13 }, this.CreateFromGSAByRefOperationCompleted, null);
		}

		private void OnCreateFromGSAByRefOperationCompleted(object arg)
		{
			if ((this.CreateFromGSAByRefCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				this.CreateFromGSAByRefCompleted(this, new CreateFromGSAByRefCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback CreateFromGSAOperationCompleted;

		public event CreateFromGSACompletedEventHandler CreateFromGSACompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "CreateFromGSA", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateFromGSA(string IdentityID, string GSAContents, string Name, string p1, string p2, string p3, string p4, string p5, string SpaceID, string p6, string p7, string p8, string p9, string p10, string p11)
		{
			// SpaceID sits ninth, between p5 and p6, in both the parameter list and this array.
			// Moving it in one but not the other would send values under the wrong element names.
			// Fifteen values are sent in all.
			object[] results = this.Invoke("CreateFromGSA", new object[] { IdentityID, GSAContents, Name, p1, p2, p3, p4, p5, SpaceID, p6, p7, p8, p9, p10, p11 });
			return ((string)(results[0]));
		}

		public void CreateFromGSAAsync(string IdentityID, string GSAContents, string Name, string p1, string p2, string p3, string p4, string p5, string SpaceID, string p6, string p7, string p8, string p9, string p10, string p11)
		{
			if ((this.CreateFromGSAOperationCompleted == null))
				this.CreateFromGSAOperationCompleted = new SendOrPostCallback(this.OnCreateFromGSAOperationCompleted);
			// A copy of the CreateFromGSA array, with SpaceID again in ninth place.
			this.InvokeAsync("CreateFromGSA", new object[] { IdentityID, GSAContents, Name, p1, p2, p3, p4, p5, SpaceID, p6, p7, p8, p9, p10, p11 }, this.CreateFromGSAOperationCompleted, null);
		}

		private void OnCreateFromGSAOperationCompleted(object arg)
		{
			if ((this.CreateFromGSACompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				this.CreateFromGSACompleted(this, new CreateFromGSACompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback CreateGrooveFileSharingSpaceOperationCompleted;

		public event CreateGrooveFileSharingSpaceCompletedEventHandler CreateGrooveFileSharingSpaceCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "CreateGrooveFileSharingSpace", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateGrooveFileSharingSpace(string IdentityID, string FolderPath, string Name, string p3, string p4)
		{
			// Five values are sent. The parameters p3 and p4 go out under the element names p3 and
			// p4, exactly as they stand.
			object[] results = this.Invoke("CreateGrooveFileSharingSpace", new object[] { IdentityID, FolderPath, Name, p3, p4 });
			return ((string)(results[0]));
		}

		public void CreateGrooveFileSharingSpaceAsync(string IdentityID, string FolderPath, string Name, string p3, string p4)
		{
			if ((this.CreateGrooveFileSharingSpaceOperationCompleted == null))
				this.CreateGrooveFileSharingSpaceOperationCompleted = new SendOrPostCallback(this.OnCreateGrooveFileSharingSpaceOperationCompleted);
			this.InvokeAsync("CreateGrooveFileSharingSpace", new object[] { IdentityID, FolderPath, Name, p3, p4 }, this.CreateGrooveFileSharingSpaceOperationCompleted, null);
		}

		private void OnCreateGrooveFileSharingSpaceOperationCompleted(object arg)
		{
			if ((this.CreateGrooveFileSharingSpaceCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// The returned string reaches handlers through
				// CreateGrooveFileSharingSpaceCompletedEventArgs.Result.
				this.CreateGrooveFileSharingSpaceCompleted(this, new CreateGrooveFileSharingSpaceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		private SendOrPostCallback CreateInvitationFileOperationCompleted;

		public event CreateInvitationFileCompletedEventHandler CreateInvitationFileCompleted;

		[SoapHeader("GrooveRequestHeaderValue")]
		[SoapDocumentMethod(NS + "CreateInvitationFile", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateInvitationFile(string SpaceID, string Path, string p1, string p2, string p3, string p4)
		{
			// Six values are sent: SpaceID, Path, then p1 to p4. The string reply is results[0].
			object[] results = this.Invoke("CreateInvitationFile", new object[] { SpaceID, Path, p1, p2, p3, p4 });
			return ((string)(results[0]));
		}

		public void CreateInvitationFileAsync(string SpaceID, string Path, string p1, string p2, string p3, string p4)
		{
			if ((this.CreateInvitationFileOperationCompleted == null))
				this.CreateInvitationFileOperationCompleted = new SendOrPostCallback(this.OnCreateInvitationFileOperationCompleted);
			this.InvokeAsync("CreateInvitationFile", new object[] { SpaceID, Path, p1, p2, p3, p4 }, this.CreateInvitationFileOperationCompleted, null);
		}

		private void OnCreateInvitationFileOperationCompleted(object arg)
		{
			if ((this.CreateInvitationFileCompleted != null))
			{
				InvokeCompletedEventArgs invokeArgs = ((InvokeCompletedEventArgs)(arg));
				// Results are passed on so that Result can read the returned string once the call
				// has succeeded.
				this.CreateInvitationFileCompleted(this, new CreateInvitationFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}
	}

	/// <summary>
	/// Handler type for CreateCompleted; e.Result yields the string Create returned.
	/// </summary>
	public delegate void CreateCompletedEventHandler(object sender, CreateCompletedEventArgs e);

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	public class CreateCompletedEventArgs : AsyncCompletedEventArgs
	{
		/// <summary>
		/// The whole Results array from InvokeAsync, stored as given. Result never reads it without
		/// first checking Error and Cancelled.
		/// </summary>
		private object[] results;

		internal CreateCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
			: base(exception, cancelled, userState)
		{
			this.results = results;
		}

		public string Result
		{
			get
			{
				// Throws a TargetInvocationException wrapping Error if the call failed, or an
				// InvalidOperationException if it was cancelled. The cast below therefore runs
				// only after a successful reply.
				this.RaiseExceptionIfNecessary();
				return ((string)(this.results[0]));
			}
		}
	}

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	public class ReadSpaceCompletedEventArgs : AsyncCompletedEventArgs
	{
		private object[] results;

		internal ReadSpaceCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
			: base(exception, cancelled, userState)
		{
			this.results = results;
		}

		public Space Result
		{
			get
			{
				this.RaiseExceptionIfNecessary();
				// Same guard as the other Result properties; element 0 holds the Space
				// deserialized from the reply.
				return ((Space)(this.results[0]));
			}
		}
	}

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	public class CreateFromGSAByRefCompletedEventArgs : AsyncCompletedEventArgs
	{
		private object[] results;

		internal CreateFromGSAByRefCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
			: base(exception, cancelled, userState)
		{
			this.results = results;
		}

		public string Result
		{
			get
			{
				this.RaiseExceptionIfNecessary();
				// Element 0 holds the string returned by CreateFromGSAByRef.
				return ((string)(this.results[0]));
			}
		}
	}

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	public class CreateFromGSACompletedEventArgs : AsyncCompletedEventArgs
	{
		private object[] results;

		internal CreateFromGSACompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
			: base(exception, cancelled, userState)
		{
			this.results = results;
		}

		public string Result
		{
			get
			{
				this.RaiseExceptionIfNecessary();
				// Element 0 holds the string returned by CreateFromGSA.
				return ((string)(this.results[0]));
			}
		}
	}

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	public class CreateGrooveFileSharingSpaceCompletedEventArgs : AsyncCompletedEventArgs
	{
		private object[] results;

		internal CreateGrooveFileSharingSpaceCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
			: base(exception, cancelled, userState)
		{
			this.results = results;
		}

		public string Result
		{
			get
			{
				this.RaiseExceptionIfNecessary();
				// Element 0 holds the string returned by CreateGrooveFileSharingSpace.
				return ((string)(this.results[0]));
			}
		}
	}

	[System.Diagnostics.DebuggerStepThrough]
	[DesignerCategory("code")]
	public class CreateInvitationFileCompletedEventArgs : AsyncCompletedEventArgs
	{
		private object[] results;

		internal CreateInvitationFileCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
			: base(exception, cancelled, userState)
		{
			this.results = results;
		}

		public string Result
		{
			get
			{
				// Reading Result after a failed or cancelled CreateInvitationFile throws here
				// instead of returning a value.
				this.RaiseExceptionIfNecessary();
				return ((string)(this.results[0]));
			}
		}
	}
}
