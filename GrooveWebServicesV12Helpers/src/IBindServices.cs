namespace GrooveWebServicesV12Helpers
{
	/// <summary>
	/// An object that resolves the next part of a bindable URL ("Space#id", ...) to the object it names.
	/// </summary>
	public interface IBindServices
	{
		object BindToObject(ref string[] i_URLParts, int i_URLPartIndex);
	}
}
