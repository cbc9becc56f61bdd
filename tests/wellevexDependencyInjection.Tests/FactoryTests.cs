using System;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;
using wellevex.DependencyInjection;
using Xunit;

namespace wellevexDependencyInjection.Tests
{
    public class FactoryTests
    {
        public class TestContext : DbContext
        {
            public TestContext(DbContextOptions options) : base(options) { }
        }

        [Fact]
        public void FactoriesHandOutWhatWasRegistered()
        {
            var count = 0;
            var services = new ServiceCollection()
                .AddFactory<object>(() => ++count)
                .AddDbContextFactory<TestContext>(options => { });
            var provider = services.BuildServiceProvider();

            var factory = new ServiceFactory<Func<object>>(provider).GetInstance();
            Assert.Equal(1, factory());
            Assert.Equal(2, factory());

            var contextFactory = provider.GetService<Func<TestContext>>();
            using (var first = contextFactory())
            using (var second = contextFactory())
                Assert.NotSame(first, second);
            Assert.Null(new ServiceFactory<string>(provider).GetInstance());
        }
    }
}
