/*
 * Exception with a parameterless and a message constructor, both of which only forward to
 * Exception.
 */
using System;

namespace IpPbx.Script.Model.Components.Expressions
{
    public class ParserException : Exception
    {
        public ParserException()
        {
        }

        public ParserException(string message)
            : base(message)
        {
        }
    }
}
