/*
 * Models a boolean parameter that switches a group of child parameters on or off; its Value and
 * DefaultValue are the text forms of Enabled and DefaultEnabled. Turning it off resets every
 * direct child to its default. Turning it on switches off a ParamCondition parent. Either change
 * is reported to the parent context's toggle group, so other members can react. The category's
 * ParentContext is assigned by its containing Params list, and until then no toggle group is
 * notified. Children live in the nested Params list, which owns the context they share. Searches
 * and flattening visit the category first, then its children depth-first.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Xml.Serialization;

#endregion

namespace IpPbx.Script.Model.Components.Parameters
{
    [Serializable]
    public class ParamCategory : Param
    {
        /// <summary>
        /// Null means no explicit state has been set, so Enabled falls back to DefaultEnabled;
        /// SetDefaultValue puts it back to null.
        /// </summary>
        private bool? _enabled;

        #region Ctors and Initializers

        public ParamCategory()
        {
            Name = string.Empty;
            Params = new Params();
        }

        #endregion Ctors and Initializers

        #region Deklarationen

        [XmlAttribute]
        public bool DefaultEnabled { get; set; }

        [XmlAttribute]
        public bool Enabled
        {
            get { return _enabled.HasValue ? _enabled.Value : DefaultEnabled; }
            set
            {
                // Disabling resets each direct child to its DefaultValue before the new state is
                // stored; enabling leaves child values as they are.
                if (value == false)
                    foreach (Param param in Params)
                        param.Value = param.DefaultValue;

                _enabled = value;

                // Enabled is read after _enabled was set, so this fires only when the new value is
                // true.
                if (Parent != null && Enabled && Parent is ParamCondition)
                    ((ParamCondition)Parent).Enabled = false;

                // The state is sent as "True" or "False", since _enabled is no longer null,
                // together with this category's Name, so the group can skip the member that was
                // edited.
                if (this.ParentContext != null && !string.IsNullOrEmpty(ToggleGroupName))
                    this.ParentContext.ToggleGroup(ToggleGroupName, Name, _enabled.ToString());
            }
        }

        [XmlIgnore]
        public override string DefaultValue
        {
            get { return DefaultEnabled.ToString(); }
            // bool.Parse accepts "True" or "False" in any case and throws on any other text,
            // including null.
            set { DefaultEnabled = bool.Parse(value); }
        }

        [XmlIgnore]
        public override string Value
        {
            get { return Enabled.ToString(); }
            set { Enabled = bool.Parse(value); }
        }

        [XmlIgnore]
        public override bool OutputLockedValue { get { return Enabled; } }

        [XmlAttribute]
        public override EParamType Type
        {
            get { return EParamType.eBool; }
            // The setter discards its input, so the type stays eBool even when XML supplies
            // another value.
            set { }
        }

        [XmlArray("Params")]
        public Params Params { get; set; }

        #endregion Deklarationen

        #region Member Functions

        /// <summary>
        /// Children are linked first: each receives the context owned by this category's Params
        /// list and this category as parent. Then the base class links the category itself.
        /// </summary>
        internal override void CreateParentContextRelations(Param parent)
        {
            // Hänge den Eltern-Kontext in alle direkten Parameter ein
            if (Params != null)
                Params.CreateParentContextRelations(this);

            base.CreateParentContextRelations(parent);
        }

        /// <summary>
        /// Clearing _enabled makes Enabled follow DefaultEnabled again; when that default is false,
        /// the children are reset too, as the Enabled setter does on disable.
        /// </summary>
        internal override void SetDefaultValue()
        {
            _enabled = null;
            if (DefaultEnabled != true)
                foreach (Param param in Params)
                    param.Value = param.DefaultValue;
        }

        /// <summary>
        /// Reacts to another group member's edit. Text that parses as true, such as "True",
        /// disables this category and resets its children; "False", null or unparsable text leaves
        /// _enabled unchanged. _enabled is written directly, not through Enabled, so the toggle
        /// group is not notified again.
        /// </summary>
        internal override void ToogleValue(string toogleValue)
        {
            bool enabled = false;
            bool.TryParse(toogleValue, out enabled);
            if (enabled)
            {
                _enabled = false;
                foreach (Param param in Params)
                    param.Value = param.DefaultValue;
            }
            // Runs on every call: if the category is still enabled after the step above, a
            // ParamCondition parent is switched off.
            if (Parent != null && Enabled && Parent is ParamCondition)
                ((ParamCondition)Parent).Enabled = false;
        }

        public override Param Clone()
        {
            // MemberwiseClone copies fields shallowly, so the child list is replaced with its own
            // deep clone and DlgItemId is cleared on the copy.
            var clone = MemberwiseClone() as ParamCategory;
            if (null != clone)
            {
                clone.Params = Params.Clone();
                clone.DlgItemId = null;
            }

            // Relinks the copy's children to the cloned list's context with the copy as their
            // parent; the copy itself is passed null as its parent.
            clone.CreateParentContextRelations(null);

            return clone;
        }

        /// <summary>
        /// Returns this category followed by its flattened children. levelsFromTop is not checked
        /// here, but it drops by one before reaching the children; for example, 2 at this level
        /// reaches them as 1.
        /// </summary>
        internal override IEnumerable<Param> GetAllPlainParams(int levelsFromTop = Int32.MaxValue)
        {
            var vars = new List<Param>();

            vars.Add(this);

            vars.AddRange(Params.GetAllPlainParams(levelsFromTop - 1));

            return vars;
        }

        internal override Param FindParam(string name)
        {

            // Matches this category by exact, case-sensitive Name first, then searches the
            // children depth-first and returns the first hit or null.
            if (name.Equals(Name))
                return this;

            return Params.FindParam(name);
        }

        internal override void Clear()
        {
            // Clears the category's own data through the base class, then every nested child and
            // the child list itself.
            base.Clear();
            Params.Clear();
        }

        #endregion Member Functions
    }
}
