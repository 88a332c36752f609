namespace GrooveWebServicesV12Helpers.GrooveLocalWebService
{
	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")]
	public delegate void SendInvitationToChatCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")]
	public delegate void ViewCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);
}
