using DorriNo.CdsApi;
using Xunit;

namespace DorriNo.Tests
{
    public class CdsRestApiAccessTests
    {
        [Fact]
        public void WithoutTheLineManagerThereIsNoToken()
        {
            using (var access = new CdsRestApiAccess(new CdsRestApiConfiguration()))
            {
                Assert.Null(access.RetrieveToken());
                Assert.Equal(0, access.RetrieveMessagingSystemVersion());
            }
        }
    }
}
