/*
 * Holds Output items; Clone returns a plain List<Output>, not an OutputList, built from each
 * element's own Clone in the same order.
 */
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;

namespace IpPbx.Script.Model.Components.GseBlocks
{
    public class OutputList : List<Output>
    {
        public OutputList()
        {
        }

        internal OutputList(IEnumerable<Output> list)
            : base(list)
        {
           
        }

        internal OutputList(params Output[] list)
            : base(list)
        {
        }

        public List<Output> Clone()   
        { 
            return (from output in this select output.Clone()).ToList(); 
        } 
    }
}
