// Stand-in for the collaboration client (Groove): the Local service of the stand-in host. Showing
// an item or opening a file is only logged (with its URI) by the dispatch.
namespace GrooveHost
{
	public partial class Host
	{
		[Registers]
		void RegisterLocal()
		{
			Register(Ns("Local") + "View", request => null);
			Register(Ns("Local") + "LaunchFile", request => null);
		}
	}
}
