using System.Linq;
using brideRia;
using syreTix;
using Xunit;

namespace GarbeNex.Tests
{
    [CollectionDefinition("host")]
    public class HostCollection : ICollectionFixture<HostFixture> { }

    [Collection("host")]
    public class HostTests
    {
        readonly HostFixture host;
        public HostTests(HostFixture host) { this.host = host; }

        /// <summary>
        /// The sample configuration lists no licence code, so the host offers no MDE plugin; loaded behind the
        /// check as the host does, the plugin reads its ini and shows the workshop view first.
        /// </summary>
        [Fact]
        public void LoadsBehindTheLicenceCheck()
        {
            Assert.DoesNotContain(host.Manager.GetAvailablePluginsInfos(), p => p.Contains("Mdenet"));
            Assert.True(host.Plugin.Loaded);
            Assert.IsType<MdeViewInterface>(host.Plugin.Instance.MainUserControl);
            host.Manager.MainEventOccurs(VIcamNetPlugin.REFRESH_F5);
        }
    }
}
