/*
 * A regular-expression validation attribute that, unlike its base, may be applied several times to
 * one property or field to check several patterns.
 */
using System;
using System.ComponentModel.DataAnnotations;

namespace IpPbx.Script.Model.DataAnnotations
{
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field, AllowMultiple = true)]
    public class MultiRegularExpressionAttribute : RegularExpressionAttribute
    {
        public MultiRegularExpressionAttribute(string pattern)
            : base(pattern)
        {
        }
    }
}
