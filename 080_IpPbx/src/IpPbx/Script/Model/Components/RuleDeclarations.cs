/*
 * An XML-serializable list of RuleDeclaration items whose Clone builds a new list, sized to Count
 * up front, holding a clone of each item.
 */
using System.Collections.Generic;
using System;

namespace IpPbx.Script.Model.Components
{
    [Serializable()]
    public class RuleDeclarations : List<RuleDeclaration>
    {
        public RuleDeclarations() { }

        internal RuleDeclarations(int count) : base(count) { }

        public RuleDeclarations Clone()
        {
            RuleDeclarations clone = new RuleDeclarations(Count);
            this.ForEach(item => { clone.Add((RuleDeclaration)item.Clone()); });
            return clone;
        }
    }
}
