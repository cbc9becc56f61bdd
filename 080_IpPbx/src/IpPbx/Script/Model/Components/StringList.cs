using System.Collections.Generic;

namespace IpPbx.Script.Model.Components
{
    /// <summary>
    /// define a parameter list including strings
    /// </summary>
    public class StringList : List<string>
    {
        /// <summary>
        /// XML-serializable list of strings.
        /// </summary>
        public StringList()
        {
        }

        internal StringList(IEnumerable<string> list)
            : base(list)
        {

        }

     }
}
