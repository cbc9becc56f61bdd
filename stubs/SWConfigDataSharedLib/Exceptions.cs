// Stands in for SWConfigDataSharedLib.Exceptions: the PBX configuration client's exceptions that callers catch or throw.
using System;

namespace SWConfigDataSharedLib.Exceptions
{
    /// <summary>The signed-in user lacks the rights for a request.</summary>
    public class SSecurityAccessException : Exception
    {
        public SSecurityAccessException(string message) : base(message)
        {
        }
    }

    /// <summary>A request to the PBX timed out.</summary>
    public class STimeoutException : Exception
    {
        public STimeoutException(string message) : base(message)
        {
        }
    }

    /// <summary>The PBX's user database refused a request.</summary>
    public class UserDbException : Exception
    {
        public UserDbException(string message) : base(message)
        {
        }
    }
}
