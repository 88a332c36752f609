// Stand-in for the collaboration client (Groove): command-line start of the stand-in host.
using System;
using System.Threading;

namespace GrooveHost
{
	static class Program
	{
		/// <summary>GrooveHost.exe &lt;data file&gt; [port]: serves until Enter (or forever without stdin).</summary>
		static int Main(string[] args)
		{
			if (args.Length < 1)
			{
				Console.Error.WriteLine("usage: GrooveHost.exe <data file> [port]");
				return 2;
			}
			Host host = Host.Start(args[0], args.Length > 1 ? int.Parse(args[1]) : 0);
			AppDomain.CurrentDomain.ProcessExit += (s, e) => host.Stop();
			Console.CancelKeyPress += (s, e) => host.Stop();
			Console.WriteLine("GrooveHost listening on http://127.0.0.1:" + host.Port + "/ (Enter stops it)");
			if (Console.ReadLine() == null)
				Thread.Sleep(Timeout.Infinite);
			host.Stop();
			return 0;
		}
	}
}
