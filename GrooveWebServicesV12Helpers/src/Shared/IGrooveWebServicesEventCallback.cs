namespace Shared
{
	/// <summary>
	/// Receives the events of the subscriptions it was registered for with the EventManager.
	/// </summary>
	public interface IGrooveWebServicesEventCallback
	{
		void ProcessEvent(GrooveWebServicesV12Helpers.GrooveEventsWebService.Event i_Event);
	}
}
