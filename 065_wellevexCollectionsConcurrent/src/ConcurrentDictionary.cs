/*
 * Wraps the framework concurrent dictionary so that adding, looking up and removing entries each
 * write a trace line naming the dictionary and the key. Only these three methods are hidden with
 * new, so calls through a base-class reference skip the logging. Exceptions from the base calls
 * are traced and returned as false.
 */
using wellevex.Tracing;
using System;

namespace wellevex.Collections.Concurrent
{
	public class ConcurrentDictionary<Tkey, TValue> : System.Collections.Concurrent.ConcurrentDictionary<Tkey, TValue>
    {
		private Trace trace;

		private string _name;

		/// <summary>
		/// Both arguments are required, and the base dictionary starts empty with its default
		/// settings.
		/// </summary>
		public ConcurrentDictionary(string name, Trace trace)
		{
			this.trace = trace ?? throw new ArgumentNullException(nameof(trace));
            _name = name ?? throw new ArgumentNullException(nameof(name));
		}

		public new bool TryAdd(Tkey key, TValue value)
		{
			try
			{
				var success = base.TryAdd(key, value);
				if (success) trace.Info("Added (", key, ", ", value, ") to ", _name);
				else trace.Info("Try add (", key, ", ", value, ") to ", _name, " failed. Key already exists.");
				return success;
			}
			catch (Exception e)
			{
                // Any exception from the base call, such as one for a null key, is traced here and
                // not rethrown, so the method returns false.
                trace.Info("Try add (", key, ", ", value, ") to ", _name, " failed");
                trace.Error(e);
			}
			return false;
		}

        public new bool TryGetValue(Tkey key, out TValue value)
		{
			try
			{
				var success = base.TryGetValue(key, out value);
				// A missing key is traced at error level here, while a failed add or remove is
				// traced at info level.
				if(success) trace.Info("Value with key ", key, " was found in ", _name, ": ", value);
				else trace.Error("Try get value for key ", key, " in ", _name, " failed. No value with key found.");
				return success;
			}
			catch (Exception e)
			{
				trace.Error("Try get value for key ", key, " in ", _name, " failed");
                trace.Error(e);
			}
			// The out parameter must be assigned on the exception path, so it gets the default
			// value along with false.
			value = default(TValue);
			return false;
		}

        public new bool TryRemove(Tkey key, out TValue value)
        {
            try
            {
                var success = base.TryRemove(key, out value);
                if (success) trace.Info("Key ", key, " was removed from ", _name);
                else trace.Info("Unable to remove key value pair from ", _name, ". Key ", key, " does not exist.");
                return success;
            }
            catch (Exception e)
            {
                trace.Error("Try remove key ", key, " from ", _name, " failed");
                trace.Error(e);
            }
            value = default(TValue);
            return false;
        }
    }
}
