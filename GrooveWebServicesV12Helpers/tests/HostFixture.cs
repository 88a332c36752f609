using System;
using System.IO;
using GrooveWebServicesV12Helpers;
using Xunit;

namespace GrooveWebServicesV12Helpers.Tests
{
	/// <summary>
	/// The stand-in host, started in-process on a free loopback port with the shipped sample data
	/// and shared by every test class of the "Host" collection (what one test changes, the next
	/// sees: use fresh names).
	/// </summary>
	public class HostFixture : IDisposable
	{
		public GrooveHost.Host Host { get; private set; }

		public HostFixture()
		{
			string data = Path.Combine(Path.GetDirectoryName(typeof(HostFixture).Assembly.Location), "sample-data.xml");
			Host = GrooveHost.Host.Start(data, 0);
		}

		/// <summary>The sample data's first account ("Alice Archer", two identities).</summary>
		public Account Alice { get { return Account.GetAccounts(new Context())[0]; } }

		/// <summary>The sample data's second account ("Bob Baker", one identity).</summary>
		public Account Bob { get { return Account.GetAccounts(new Context())[1]; } }

		public void Dispose()
		{
			Host.Stop();
		}
	}

	[CollectionDefinition("Host")]
	public class HostCollection : ICollectionFixture<HostFixture>
	{
	}
}
