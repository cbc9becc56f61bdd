/*
 * Converts server-side ACD, agent and campaign objects into their Display wrappers, either for a
 * single object, a List, or the values of a Dictionary. Every overload returns null for null input
 * rather than an empty sequence or an exception. The collection overloads use LINQ Select, so the
 * wrappers are built lazily during enumeration, and again on every enumeration.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using wellevex.Client.GeneralDefinitions;
using VellaTo.GeneralDefinitions;

namespace wellevex.Client
{
    public static class Extensions
    {
        /// <summary>
        /// Only the dictionary's values are wrapped; the keys are dropped and the order is the
        /// dictionary's enumeration order. The source is read when the result is enumerated, so
        /// changes made before then show up in the result.
        /// </summary>
        public static IEnumerable<DisplayACD> ToDisplay(this Dictionary<int, Struct_ACD> Value)
        {
            if (Value != null)
                return Value.Values.Select(V => new DisplayACD(V));
            else
                return null;
        }
        public static IEnumerable<DisplayACD> ToDisplay(this List<Struct_ACD> Value)
        {
            if (Value != null)
                return Value.Select(V => new DisplayACD(V));
            else
                return null;
        }
        /// <summary>
        /// Create a new DisplayACD Object
        /// </summary>
        /// <param name="Value">the parent Struct_ACD</param>
        /// <returns>A new DisplayACD Object</returns>
        public static DisplayACD ToDisplay(this Struct_ACD Value)
        {
            if (Value != null)
                return new DisplayACD(Value);
            else
                return null;
        }

        /// <summary>
        /// There are two agent dictionary overloads because the key type differs, long here and int
        /// below; both ignore the keys.
        /// </summary>
        public static IEnumerable<DisplayAgent> ToDisplay(this Dictionary<long, Struct_Agent> Value)
        {
            if (Value != null)
                return Value.Values.Select(V => new DisplayAgent(V));
            else
                return null;
        }
        public static IEnumerable<DisplayAgent> ToDisplay(this Dictionary<int, Struct_Agent> Value)
        {
            if (Value != null)
                return Value.Values.Select(V => new DisplayAgent(V));
            else
                return null;
        }
        public static IEnumerable<DisplayAgent> ToDisplay(this List<Struct_Agent> Value)
        {
            if (Value != null)
                return Value.Select(V => new DisplayAgent(V));
            else
                return null;
        }
        /// <summary>
        /// Create a new DisplayAgent Object
        /// </summary>
        /// <param name="Value">the parent Struct_Agent</param>
        /// <returns>A new DisplayAgent Object</returns>
        public static DisplayAgent ToDisplay(this Struct_Agent Value)
        {
            // Each call creates a new DisplayAgent, so converting the same agent twice gives two
            // distinct wrappers.
            if (Value != null)
                return new DisplayAgent(Value);
            else
                return null;
        }
        public static IEnumerable<DisplayCampaign> ToDisplay(this Dictionary<int, Struct_Campaign> Value)
        {
            if (Value != null)
                return Value.Values.Select(V => new DisplayCampaign(V));
            else
                return null;
        }
        public static IEnumerable<DisplayCampaign> ToDisplay(this List<Struct_Campaign> Value)
        {
            if (Value != null)
                return Value.Select(V => new DisplayCampaign(V));
            else
                return null;
        }
        /// <summary>
        /// Create a new DisplayCampaign Object
        /// </summary>
        /// <param name="Value">the parent Struct_Campaign</param>
        /// <returns>A new DisplayCampaign Object</returns>
        public static DisplayCampaign ToDisplay(this Struct_Campaign Value)
        {
            if (Value != null)
                return new DisplayCampaign(Value);
            else
                return null;
        }
    }
}
