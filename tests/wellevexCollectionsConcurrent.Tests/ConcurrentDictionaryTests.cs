using wellevex.Collections.Concurrent;
using wellevex.Tracing;
using Xunit;

namespace wellevexCollectionsConcurrent.Tests
{
    public class ConcurrentDictionaryTests
    {
        [Fact]
        public void AddGetRemoveAndDuplicateKey()
        {
            var dictionary = new ConcurrentDictionary<int, string>("test", TraceObjects.DefaultTrace);
            Assert.True(dictionary.TryAdd(1, "one"));
            Assert.False(dictionary.TryAdd(1, "uno"));
            Assert.True(dictionary.TryGetValue(1, out var value));
            Assert.Equal("one", value);
            Assert.True(dictionary.TryRemove(1, out value));
            Assert.False(dictionary.TryGetValue(1, out value));
        }
    }
}
