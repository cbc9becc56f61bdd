/*
 * Provides the base for all message classes: subclasses must override ToString to produce their
 * text form. It also gives shared parsing helpers. GetMessageParameters splits the part after the
 * identifier into parameters, and GetParameterIdentifier reads a parameter's two-character name.
 * The TryParseParameter overloads convert the rest of a parameter into a field. They swallow all
 * errors, so a bad value leaves the field unchanged.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public abstract class NipoMessageBase
    {
        public abstract override string ToString();

        /// <summary>
        /// Gets all parameters of a message.
        /// </summary>
        /// <param name="message">The nipo message.</param>
        /// <returns>A list of parameters.</returns>
        public List<string> GetMessageParameters(string message)
        {
            // The regex splits on ! only where an even number of quotes follows to the end of the
            // string, so ! inside quotes is kept. For example, "CC!CNx!DL\"a!b\"!ID5" gives CNx,
            // DL"a!b" and ID5.
            string[] parameters = System.Text.RegularExpressions.Regex.Split(message.Substring(3), @"!(?=(?:[^""]*""[^""]*"")*[^""]*$)");

            // Walk through the parameter-array and delete the first and last quot
            for (int idx = 0; idx < parameters.Length; idx++)
            {
                int startQuot = parameters[idx].IndexOf(@"""");
                // Quotes are only stripped when the first one comes after the identifier. Then the
                // first and the last quote are removed, so DL"a!b" becomes DLa!b.
                if (startQuot > 0)
                {
                    parameters[idx] = parameters[idx].Remove(startQuot, 1);
                    parameters[idx] = parameters[idx].Remove(parameters[idx].LastIndexOf(@""""), 1);
                }
            }

            return new List<string>(parameters);
        }

        internal string GetParameterIdentifier(string parameter)
        {
            return parameter.Substring(0, 2);
        }

        /// <summary>
        /// Boolean parameters are sent as numbers, which the generic overload's converter would
        /// reject. Here any non-zero integer gives true: "KA1" is true, "KA0" is false, and "KAx"
        /// leaves the value unchanged.
        /// </summary>
        internal void TryParseParameter(string parameter, ref bool result)
        {
            try
            {
                int enumeratedBool = Convert.ToInt32(parameter.Substring(2));
                result = Convert.ToBoolean(enumeratedBool);
            }
            catch
            {
                //Don't do anything on error
            }
        }

        /// <summary>
        /// Appends each value rather than replacing the list, so repeated parameters with the same
        /// identifier collect into one list.
        /// </summary>
        internal void TryParseParameter(string parameter, ref List<string> result)
        {
            try
            {
                result.Add((string)System.ComponentModel.TypeDescriptor.GetConverter(typeof(string)).ConvertFromString(parameter.Substring(2)));
            }
            catch
            {
                //Don't do anything on error
            }
        }

        /// <summary>
        /// Uses the TypeDescriptor converter for T. For an enum this accepts a name or a numeric
        /// string, so "TP2" gives NipoDialType.Power.
        /// </summary>
        internal void TryParseParameter<T>(string parameter, ref T result)
        {
            try
            {
                result = (T)System.ComponentModel.TypeDescriptor.GetConverter(typeof(T)).ConvertFromString(parameter.Substring(2));
            }
            catch
            {
                //Don't do anything on error
            }
        }

        internal void TryParseParameter(string parameter, ref bool? result)
        {
            try
            {
                int enumeratedBool = Convert.ToInt32(parameter.Substring(2));
                result = Convert.ToBoolean(enumeratedBool);
            }
            catch
            {
                //Don't do anything on error
            }
        }
    }
}
