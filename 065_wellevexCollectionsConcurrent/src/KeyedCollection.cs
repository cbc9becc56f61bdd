/*
 * Stores values in a concurrent dictionary under each value's own Key property, so callers add and
 * remove whole values, and enumeration yields only the stored values.
 */
using System.Collections;
using System.Collections.Generic;

namespace wellevex.Collections.Concurrent
{
    class KeyedCollection<TKey, TValue> : IEnumerable<TValue> where TValue: IHasKey<TKey>
    {
        private readonly System.Collections.Concurrent.ConcurrentDictionary<TKey, TValue> _dictionary;

        private KeyedCollection()
        {
            _dictionary = new System.Collections.Concurrent.ConcurrentDictionary<TKey, TValue>();
        }

        public bool TryAdd(TValue value)
        {
            return _dictionary.TryAdd(value.Key, value);
        }

        public bool TryGetValue(TKey key, out TValue value)
        {
            return _dictionary.TryGetValue(key, out value);
        }

        public bool TryRemove(TValue value)
        {
            // Removes whatever entry holds this value's key, even if the stored value is a
            // different object with the same key.
            return _dictionary.TryRemove(value.Key, out _);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return _dictionary.Values.GetEnumerator();
        }

        public IEnumerator<TValue> GetEnumerator()
        {
            return _dictionary.Values.GetEnumerator();
        }
    }
}
