/*
 * Defines the parameter tree used by script components: a base Param with a literal string value,
 * ParamCondition as a boolean switch over child Params, ParamConditionValues as a list of
 * condition entries, ParamType as a typed value or a Lua expression with range limits, and two
 * ParamType variants for pure expressions and variable assignments. Values enter through
 * ValidateAndSetValue, which trims, type-checks and only then stores them, while Validate
 * re-checks the stored value without changing it. Storing a changed value through a Value setter
 * turns off an enclosing ParamCondition and, once the param has joined a toggle group, reports the
 * new value to the ParamContext. ParentContext must be set before CreateParentContextRelations
 * runs, or toggle groups are not joined. The overridden Clone methods copy nested values, clear
 * DlgItemId and call CreateParentContextRelations(null) on the copy.
 */
using IpPbx.Script.Model.DataAnnotations;
using IpPbx.Script.Model.Properties;
using IpPbx.Script.Model.Validation;
using System.Collections.Generic;
using System.Linq;
using System;
using System.Xml.Serialization;

namespace IpPbx.Script.Model.Components.Parameters
{
    /// <summary>
    /// A param defines an arbitrary hierarchically order of parameters
    /// </summary>
    [XmlInclude(typeof(ParamCategory))]
    [XmlInclude(typeof(ParamExpression))]
    [XmlInclude(typeof(ParamType))]
    [XmlInclude(typeof(ParamCondition))]
    [XmlInclude(typeof(ParamVariableReference))]
    [XmlInclude(typeof(ParamConditionValues))]
    [XmlInclude(typeof(ParamVariableAssigment))]
    [Serializable]
    public class Param
    {
        /// <summary>
        /// Backing store for the base Value; ParamCondition and ParamType override Value and keep
        /// their state elsewhere.
        /// </summary>
        protected string _value;
        /// <summary>
        /// Group name as given, for example from XML, kept so CreateParentContextRelations can join
        /// the group later once ParentContext is known; the ToggleGroupName getter reports the
        /// joined group instead, so it returns null until then.
        /// </summary>
        private string _toggleGroupName = string.Empty;

        /// <summary>
        /// Defaults accept an empty value in every situation; the ParamType constructor, which runs
        /// for all typed params, tightens this to NeverAllowed.
        /// </summary>
        public Param()
        {
            Name = string.Empty;
            Order = 0;
            EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed;
        }

        /// <summary>
        /// Not serialized; while it is null, toggle groups are neither joined nor notified.
        /// </summary>
        [XmlIgnore]
        public ParamContext ParentContext { get; internal set; }
        /// <summary>
        /// Always sets Parent (null, as passed by Clone, detaches it); joins the context's
        /// exclusive set under Name only when both a context and a stored group name exist, and the
        /// ContainsKey check keeps an existing entry with the same Name, such as the original of a
        /// clone, in place.
        /// </summary>
        internal virtual void CreateParentContextRelations(Param parent)
        {
            Parent = parent;

            if ((ParentContext != null) && (!string.IsNullOrEmpty(_toggleGroupName)))
            {
                ToggleGroup = ParentContext.GetExclusiveSet(_toggleGroupName);
                if (!ToggleGroup.ContainsKey(Name))
                {
                    ToggleGroup.Add(Name, this);
                }
            }
        }

        /// <summary>
        /// Value setters use this to turn off an enclosing ParamCondition; IsEmptyAllowed and
        /// DisabledByParent inspect it as ParamCategory or ParamCondition.
        /// </summary>
        [XmlIgnore] internal Param Parent { get; set; }

        /// <summary>
        /// Param name (mandatory) .. should be unique within the context
        /// </summary>
        [XmlAttribute]
        [NoLuaKeyWord(ErrorMessageResourceType = typeof(Resources), ErrorMessageResourceName = "ERR_NoLuaKeyWordAllowed")]
        [System.ComponentModel.DataAnnotations.Required]
        [MultiRegularExpression("^[a-zA-Z_]{1,1}[a-zA-Z0-9_]{0,30}$")]//maximum length of param name is 31 chars -> Resources.ERR_InvalidParamName
        public virtual string Name { get; set; }

        /// <summary>
        /// Param display name (optional .. equal to name if not set)
        /// Must not contain any line break characters or any tower quotation mark characters ('|')
        /// </summary>
        [XmlAttribute("Disp")]
        public string Disp { get; set; }

        /// <summary>
        /// Param description text (optional .. displayed if not null or empty)
        /// Must not contain any line break characters or any tower quotation mark characters ('|')
        /// </summary>
        public string Desc { get; set; }

        /// <summary>
        /// Param order (can be used to force order of params). Can only be ordered within same level
        /// </summary>
        [XmlAttribute]
        public virtual int Order { get; set; }

        /// <summary>
        /// Returns true if the value of this param could be defined by code blocks
        /// Only Type=eString and Type=eFile params support Expressions
        /// Default false
        /// </summary>
        [XmlAttribute]
        public virtual bool ExpressionValueAllowed { get { return false; } set { } }

        /// <summary>
        /// Returns true if the value of this parameter could be defined by a lua expression 
        /// </summary>
        [XmlIgnore]
        public virtual bool IsExpressionValue { get { return false; } }


        /// <summary>
        /// The setter stores the name and joins the named exclusive set at once if ParentContext is
        /// already set; otherwise joining waits for CreateParentContextRelations.
        /// </summary>
        [XmlAttribute]
        public string ToggleGroupName
        {
            get { return (ToggleGroup != null) ? ToggleGroup.Name : null; }
            set
            {
                _toggleGroupName = value;
                if (ParentContext != null)
                {
                    ToggleGroup = ParentContext.GetExclusiveSet(value);
                    ToggleGroup.Add(Name, this);
                }
            }
        }

        /// <summary>
        /// Set of params keyed by Name, obtained from the ParamContext; not serialized.
        /// </summary>
        [XmlIgnore]
        public ParamToggleGroup ToggleGroup { get; set; }

        /// <summary>
        /// Cloes a new param based on this, the param value is not cloned
        /// </summary>
        /// <returns></returns>
        public virtual Param Clone()
        {
            // MemberwiseClone copies every field, so the copy shares Parent, ParentContext and
            // ToggleGroup with the original and is not itself added to the group; only DlgItemId
            // is reset.
            Param retVal = MemberwiseClone() as Param;

            retVal.DlgItemId = null;
            return retVal;
        }

        /// <summary>
        /// Gets the default value if set. Params with no default value return null
        /// Set is only intended for deserializers
        /// </summary>
        [XmlAttribute]
        public virtual string DefaultValue { get; set; }
        
        /// <summary>
        /// Parameter value of the node. This is null for category params
        /// Corresponds to the parameter type
        /// </summary>
        [XmlAttribute]
        public virtual string Value
        {
            get { return _value; }
            set
            {
                // Computed before the assignment because it compares with the old value; null
                // always counts as a change. Example: setting "5" when Value is already "5" leaves
                // the parent condition alone, setting "6" turns it off.
                bool disablePredecessorCondition = (value == null) || (!value.Equals(Value));
                _value = value;
                if (Parent != null)
                {
                    if (disablePredecessorCondition)
                    {
                        // Only a ParamCondition parent is affected; a ParamCategory or other
                        // parent is left unchanged.
                        var parent = Parent as ParamCondition;
                        if (parent != null)
                            parent.Enabled = false;
                    }
                }
                if (ParentContext != null)
                {
                    // ToggleGroupName is non-empty only after joining a group with a name, so a
                    // param whose group was never resolved sends no notification.
                    if (!string.IsNullOrEmpty(ToggleGroupName))
                    {
                        ParentContext.ToggleGroup(ToggleGroupName, Name, _value);
                    }
                }
            }
        }

        /// <summary>
        /// This methos assigns the DefaultValue to the current Value if Value is null
        /// </summary>
        public virtual void ApplyDefaultValueIfNull(IValidationContext context)
        {
            // An empty string counts as unset here too. The default goes through validation, so an
            // invalid default leaves the value unchanged and the failure result is discarded; a
            // valid one triggers the Value setter's side effects.
            if (string.IsNullOrEmpty(_value))
                ValidateAndSetValue(context, DefaultValue);
        }

        /// <summary>
        /// This map reset the current Value to a default value 
        /// </summary>
        public virtual void ResetToDefaultValue(IValidationContext context)
        {
            // Writes the field directly: no validation, no parent-condition change and no
            // toggle-group notification, unlike SetDefaultValue, which uses the Value setter.
            _value = DefaultValue;
        }

        /// <summary>
        /// Returns true if the value requires a predecessor
        /// </summary>
        [XmlIgnore]
        public virtual bool OutputLockedValue { get { return false; } }

        /// <summary>
        /// Parameter Type
        /// </summary>
        [XmlAttribute]
        public virtual EParamType Type { get { return EParamType.eUnknown; } set { } }

        /// <summary>
        /// Specifies if an empty value is a valid value for the parameter.
        /// If a non empty value is used this setting has no effect. 
        /// Plese operate with DisabledByParent to determine if the value is empty because it has just disabled.
        /// </summary>
        [XmlAttribute]
        public virtual EParamEmptyAllowed EmptyAllowed { get; set; }

        /// <summary>
        /// Returns the class for the parameter value Expression (Literal or Lua-Expression are possible)
        /// </summary>
        [XmlIgnore]
        public virtual EValueDefinitionClass ValueDefinitionClass
        {
            // The base class is always literal and ignores writes, so the assignment in
            // ValidateAndSetValue has no effect here.
            get { return EValueDefinitionClass.Literal; }
            set { }
        }

        /// <summary>
        /// Should handle toogle value
        /// </summary>
        /// <param name="toogleValue"></param>
        internal virtual void ToogleValue(string toogleValue)
        {
            // b stays false when the text is not a boolean. For bool params only a "true" toggle
            // value switches this param to "False"; for other types any non-empty toggle value
            // clears it to an empty string. Example: a bool param holding "True" with toggle value
            // "x" keeps "True". The field is written directly, so no further condition or group
            // effects follow.
            bool b = false;
            bool.TryParse(toogleValue, out b);
            if (Type == EParamType.eBool)
            {
                if (b) _value = false.ToString();
            }
            else if (!string.IsNullOrEmpty(toogleValue))
                _value = string.Empty;
        }

        /// <summary>
        /// Validates the value whether it corresponds to the param.
        /// </summary>
        /// <param name="context"></param>
        /// <param name="value"></param>
        /// <returns></returns>
        public virtual ValidationResult ValidateAndSetValue(IValidationContext context, bool value)
        {
            // bool.ToString gives "True" or "False", which then go through the string overload.
            return ValidateAndSetValue(context, value.ToString());
        }
        /// <summary>
        /// Validates the value whether it corresponds to the param. 
        /// The value is set on success
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public virtual ValidationResult ValidateAndSetValue(IValidationContext context, string value)
        {
            // Only non-empty text is trimmed; null and "" reach the type check unchanged.
            if (!string.IsNullOrEmpty(value))
                value = value.Trim();

            string innerTypeMismatchError;
            // The type's Validate check decides and may supply a specific message through
            // innerTypeMismatchError.
            if (Type.Validate(context, value, out innerTypeMismatchError))
            {
                // Assigned through the setter so parent-condition and toggle-group effects apply;
                // on failure Value is left untouched.
                Value = value;
                // In the base class this write is ignored; ParamType forwards it to ParamValue.
                ValueDefinitionClass = EValueDefinitionClass.Literal;
                return ValidationResult.CreateSucceded(this);
            }
            else if (string.IsNullOrEmpty(innerTypeMismatchError))
                return ValidationResult.CreateFailed(this, string.Format(Resources.ERR_ValueTypeMismatchWithType, Type));
            else return
                ValidationResult.CreateFailed(this, innerTypeMismatchError);
        }

        internal virtual IEnumerable<Param> GetAllPlainParams(int levelsFromTop = int.MaxValue)
        {
            // A leaf returns itself while any depth budget remains: called with 1 it yields
            // [this], with 0 or less nothing; the default int.MaxValue means unlimited.
            return (levelsFromTop <= 0) ? new Param[] { } : new Param[] { this };
        }

        internal virtual Param FindParam(string name)
        {
            // Exact, case-sensitive comparison; name must not be null because Equals is called on
            // it.
            return name.Equals(Name) ? this : null;
        }

        internal virtual void Clear()
        {
            // Detaches from the tree and context; ToggleGroup is kept.
            Parent = null;
            ParentContext = null;
        }

        internal virtual void SetDefaultValue()
        {
            // Uses the Value setter, so unlike ResetToDefaultValue it can turn off a parent
            // condition and notify the toggle group.
            Value = DefaultValue;
        }

        /// <summary>
        /// Validate this param
        /// </summary>
        /// <param name="validationContext"></param>
        public virtual ValidationResult Validate(IValidationContext validationContext)
        {
            string innerTypeMismatchError;
            // Checks the current Value as stored, without trimming or storing; the generic failure
            // text here omits the type name, unlike ValidateAndSetValue.
            if (Type.Validate(validationContext, Value, out innerTypeMismatchError))
            {
                return ValidationResult.CreateSucceded(this);
            }
            else if (string.IsNullOrEmpty(innerTypeMismatchError))
                return ValidationResult.CreateFailed(this, Resources.ERR_ValueTypeMismatch);
            else return
                ValidationResult.CreateFailed(this, innerTypeMismatchError);
        }

        public bool TryGetBoolValue(out bool value)
        {
            value = false;
            // Non-bool types return false with value false, even when the text would parse.
            if (Type != EParamType.eBool)
                return false;
            else
                return bool.TryParse(Value, out value);
        }
        public bool TryGetDateTimeValue(out DateTime value)
        {
            value = DateTime.MinValue;
            // Each date or time type is parsed with its own exact format in the invariant culture;
            // other types or non-matching text return false with value left at DateTime.MinValue.
            switch (Type)
            {
                case EParamType.eDate:
                    return DateTime.TryParseExact(Value, EParamTypeExt.DateFormat, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, out value);
                case EParamType.eDateTime:
                    return DateTime.TryParseExact(Value, EParamTypeExt.DateTimeFormat, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, out value);
                case EParamType.eTime:
                    return DateTime.TryParseExact(Value, EParamTypeExt.TimeFormat, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, out value);
                default: return false;
            }
        }

        public bool IsEmptyAllowed()
        {
            var parentCategory = Parent as ParamCategory;
            return EmptyAllowed == EParamEmptyAllowed.NeverAllowed ||
               (parentCategory != null && parentCategory.Enabled && EmptyAllowed == EParamEmptyAllowed.IfParentCategoryUnchecked);
        }

        public bool DisabledByParent()
        {
            var parentCategory = Parent as ParamCategory;
            if (parentCategory == null)
            {
                var parentCondition = Parent as ParamCondition;
                if (parentCondition == null)
                    return false;
                else return parentCondition.Enabled;
            }
            else return !parentCategory.Enabled;
        }

        /// <summary>
        /// Not serialized; reset to null on every Clone.
        /// </summary>
        [XmlIgnore] public int? DlgItemId { get; set; }

    }
    /// <summary>
    /// A boolean switch owning child params: its Value is Enabled as "True" or "False", switching
    /// it on resets each child to its default, and a changed child value switches it off.
    /// </summary>
    [Serializable]
    public class ParamCondition : Param
    {
        /// <summary>
        /// Null means no explicit state; Enabled then follows DefaultEnabled.
        /// </summary>
        internal bool? _enabled;
        Params _params = new Params();

        public ParamCondition()
        {
            Name = string.Empty;
        }

        /// <summary>
        /// Indicates wether this block should be serialized
        /// </summary>
        [XmlAttribute]
        public bool DefaultEnabled { get; set; }

        [XmlAttribute]
        public bool Enabled
        {
            get { return (_enabled == null) ? DefaultEnabled : _enabled.Value; }
            set
            {
                // Children are reset before _enabled is stored, so a child whose reset goes
                // through its Value setter and turns this condition off is overridden by the
                // assignment below; the condition still ends up enabled.
                if (value)
                {
                    foreach (var param in Params)
                    {
                        param.SetDefaultValue();
                    }
                }
                _enabled = value;

                // Enabling a nested condition turns off a ParamCondition parent; disabling leaves
                // the parent alone.
                if ((Parent != null) && Enabled)
                {
                    var parent = Parent as ParamCondition;
                    if (parent != null)
                        parent.Enabled = false;
                }
                if (ParentContext != null)
                {
                    if (!string.IsNullOrEmpty(ToggleGroupName))
                    {
                        // Value here is Enabled rendered as "True" or "False".
                        ParentContext.ToggleGroup(ToggleGroupName, Name, Value);
                    }
                }
            }
        }

        internal override void ToogleValue(string toogleValue)
        {
            bool b = false;
            bool.TryParse(toogleValue, out b);
            // A "true" toggle value turns this off by writing _enabled directly, skipping child
            // resets and group notification.
            if (b) _enabled = false;

            // If the condition is still enabled afterwards, for example with toggle value "false",
            // the enclosing condition is turned off instead.
            if ((Parent != null) && Enabled)
            {
                var parent = Parent as ParamCondition;
                if (parent != null)
                    parent.Enabled = false;
            }
        }

        /// <summary>
        /// Gets the default value if set. Params with no default value return null
        /// </summary>
        [XmlIgnore]
        public override string DefaultValue
        {
            get { return DefaultEnabled.ToString(); }
            // bool.Parse accepts only "true" or "false" in any letter case, with surrounding
            // whitespace, and throws for null or other text.
            set { DefaultEnabled = bool.Parse(value); }
        }

        internal override void SetDefaultValue()
        {
            // Drops the explicit state so Enabled follows DefaultEnabled again, with no child
            // resets or parent effects.
            _enabled = null;
        }

        public override void ApplyDefaultValueIfNull(IValidationContext context)
        {
            // Fixes the current default as explicit state, so later changes to DefaultEnabled no
            // longer change Enabled.
            if (_enabled == null)
                _enabled = DefaultEnabled;
        }

        public override void ResetToDefaultValue(IValidationContext context)
        {
            _enabled = null;
        }

        /// <summary>
        /// Parameter value of the node. This is null for category params
        /// </summary>
        [XmlIgnore]
        public override string Value
        {
            get { return Enabled.ToString(); }
            // Parses with bool.Parse and runs the Enabled setter with all its side effects; Value
            // is XmlIgnore, so the state is serialized through the Enabled attribute.
            set { Enabled = bool.Parse(value); }
        }

        /// <summary>
        /// Returns true if the output of any of the sub-params is ignored
        /// </summary>
        [XmlIgnore]
        public override bool OutputLockedValue
        {
            // Locked whenever the condition is enabled.
            get { return Enabled; }
        }

        /// <summary>
        /// Enabled params are always bool
        /// </summary>
        [XmlAttribute]
        public override EParamType Type { get { return EParamType.eBool; } set { } }

        /// <summary>
        /// Values (sub-params) of this value param
        /// </summary>
        [XmlArray("Params")]
        public Params Params
        {
            get { return _params; }
            set { _params = value; }
        }

        internal override void CreateParentContextRelations(Param parent)
        {
            // Children are linked first with this condition as their parent, then this node's own
            // Parent is set.
            Params.CreateParentContextRelations(this);
            base.CreateParentContextRelations(parent);
        }

        public override Param Clone()
        {
            ParamCondition retVal = MemberwiseClone() as ParamCondition;
            if (retVal != null)
            {
                // MemberwiseClone copied the _params reference, so the list is replaced by a clone
                // to keep the copy's children separate from the original's.
                retVal.Params = Params.Clone();
                retVal.DlgItemId = null;
                // Points the cloned children at the copy and clears the copy's Parent.
                retVal.CreateParentContextRelations(null);
            }
            return retVal;
        }

        internal override IEnumerable<Param> GetAllPlainParams(int levelsFromTop = int.MaxValue)
        {
            var ret = new List<Param>();
            // The condition is included whatever levelsFromTop is; its children get one level
            // less.
            ret.Add(this);
            ret.AddRange(Params.GetAllPlainParams(levelsFromTop - 1));
            return ret;
        }
        public List<Param> GetTopLevelParams()
        {
            // Depth 2 gives the condition itself plus what Params returns at depth 1.
            return GetAllPlainParams(2).ToList();
        }

        internal override Param FindParam(string name)
        {
            // name must not be null; comparison is exact and case-sensitive, then the children are
            // searched.
            if (name.Equals(Name))
                return this;

            return Params.FindParam(name);
        }

        internal override void Clear()
        {
            base.Clear();
            // Detaches this node first, then clears the children.
            Params.Clear();
        }
    }

    /// <summary>
    /// Holds a list of condition entries plus a default param list; it validates only with at least
    /// MinCountConditions entries, each of which validates.
    /// </summary>
    public class ParamConditionValues : Param
    {
        public ParamConditionValues()
        {
            ConditionParamList = new List<ConditionParamList>();
            DefaultParamList = new Params();
            // By default at least one condition entry is required.
            MinCountConditions = 1;
        }

        public List<ConditionParamList> ConditionParamList { get; set; }
        public int MinCountConditions { get; set; }
        public Params DefaultParamList { get; set; }


        internal override void CreateParentContextRelations(Param parent)
        {
            // Base linking first, then each condition entry gets this node as parent.
            base.CreateParentContextRelations(parent);
            foreach (var item in ConditionParamList)
                item.CreateParentContextRelations(this);
        }

        public override Param Clone()
        {
            var retVal = MemberwiseClone() as ParamConditionValues;
            if (retVal != null)
            {
                // Entries and the default list are cloned so the copy shares neither with the
                // original.
                retVal.ConditionParamList = ConditionParamList.Select(x => x.Clone()).ToList();
                retVal.DefaultParamList = DefaultParamList.Clone();
                retVal.DlgItemId = null;
                retVal.CreateParentContextRelations(null);
            }
            return retVal;
        }
        public override ValidationResult Validate(IValidationContext validationContext)
        {
            // A null list or too few entries fails before any entry is checked; example:
            // MinCountConditions 1 with an empty list fails, with 1 in the message.
            if (ConditionParamList == null || ConditionParamList.Count < MinCountConditions)
                return ValidationResult.CreateFailed(null, this, string.Format(Resources.IDS_ERR_Minimum_Condition, MinCountConditions));

            foreach (var item in ConditionParamList)
            {
                // The first failing entry's result is returned as is, and later entries are not
                // checked.
                var ret = item.Validate(validationContext);
                if (!ret.Succeeded)
                    return ret;
            }

            return ValidationResult.CreateSucceded(this);
        }
    }

    /// <summary>
    /// A typed param whose state lives in ParamValue, holding either a literal string or a parsed
    /// expression, with optional ValueMin and ValueMax limits.
    /// </summary>
    [Serializable]
    public class ParamType : Param
    {
        public ParamType()
        {
            Name = string.Empty;
            ValueMin = null;
            ValueMax = null;
            // ParamValue must exist before DefaultValue and Type are set, because both properties
            // forward to it.
            ParamValue = new ParamValue();
            DefaultValue = string.Empty;
            Type = EParamType.eUnknown;
            ExpressionValueAllowed = true;
            EmptyAllowed = EParamEmptyAllowed.NeverAllowed;
        }

        /// <summary>
        /// Gets the default value if set. Params with no default value return null
        /// </summary>
        [XmlIgnore]
        public override string DefaultValue
        {
            get { return ParamValue.DefaultValue; }
            set { ParamValue.DefaultValue = value; }
        }

        internal override void SetDefaultValue()
        {
            // Writes ParamValue directly, so unlike the base class no parent condition or toggle
            // group is touched.
            ParamValue.Value = ParamValue.DefaultValue;
        }

        /// <summary>
        /// Parameter value of the node. This is null for category params
        /// </summary>
        [XmlIgnore]
        public override string Value
        {
            get
            {
                // An expression wins and is returned as "=" plus code generated with the static
                // default context, the same prefix ValidateValue recognizes, so Validate re-parses
                // it.
                if (IsExpressionValue)
                    return "=" + ParamValue.Expression.GetGeneratedCode(ValidationContext.StaticDefaultValidationContext);

                // A never-set literal reads as the default; an empty string is returned as is.
                if (ParamValue.Value == null)
                    return ParamValue.DefaultValue;

                return ParamValue.Value;
            }
            set
            {
                // The change test uses the raw stored literal; any active expression is not
                // compared and is then dropped.
                bool disablePredecessorCondition = (value == null) || (!value.Equals(ParamValue.Value));
                ParamValue.Value = value;
                // Every literal assignment drops the expression, which is why ValidateValue
                // assigns Expression only after Value.
                ParamValue.Expression = null;
                if (Parent != null)
                {
                    if (disablePredecessorCondition)
                    {
                        var parent = Parent as ParamCondition;
                        if (parent != null)
                            parent.Enabled = false;
                    }
                }
                if (ParentContext != null)
                {
                    if (!string.IsNullOrEmpty(ToggleGroupName))
                    {
                        // The notification carries the raw stored value, not the getter's fallback
                        // to the default.
                        ParentContext.ToggleGroup(ToggleGroupName, Name, ParamValue.Value);
                    }
                }
            }
        }

        /// <summary>
        /// Returns true if the output of any of the sub-params is ignored
        /// </summary>
        [XmlIgnore]
        public override bool OutputLockedValue
        {
            get
            {
                if (IsExpressionValue)
                    return false;

                // An empty or malformed value of a bool or integer param does not lock the
                // output.
                bool boolValue;
                // Example: an integer "3" locks while "0" or "-1" does not; a string-like param
                // locks when Value is non-empty, which includes a non-empty default on a never-set
                // param.
                if (Type == EParamType.eBool)
                    return bool.TryParse(Value, out boolValue) && boolValue;

                int intValue;
                if (Type == EParamType.eInteger)
                    return int.TryParse(Value, out intValue) && intValue > 0;

                if (EParamTypeExt.EquivalentMatch(Type, EParamType.eString))
                    return !string.IsNullOrEmpty(Value);

                return false;
            }
        }

        [XmlIgnore]
        public Expressions.Expression Expression { get { return ParamValue.Expression; } }

        /// <summary>
        /// Same rule as the base ToogleValue but applied to ParamValue.Value, written directly
        /// without side effects.
        /// </summary>
        internal override void ToogleValue(string toogleValue)
        {
            bool b = false;
            bool.TryParse(toogleValue, out b);

            var t = Type;
            if (t == EParamType.eBool)
            {
                if (b) ParamValue.Value = false.ToString();
            }
            else if (!string.IsNullOrEmpty(toogleValue))
                ParamValue.Value = string.Empty;
        }

        /// <summary>
        /// Parameter Type
        /// </summary>
        [XmlIgnore]
        public override EParamType Type
        {
            // The type is stored in ParamValue, not in this object.
            get { return ParamValue.Type; }
            set
            {
                ParamValue.Type = value;
            }
        }

        [XmlIgnore]
        internal EScriptEnum EnumType
        {
            set
            {
                // Write-only: switches the type to eEnumType and records which enum.
                ParamValue.Type = EParamType.eEnumType;
                ParamValue.EnumType = value;
            }
        }

        [XmlElement("ParamValue")]
        public ParamValue ParamValue { get; set; }

        /// <summary>
        /// Returns the class for the parameter value Expression (Literal or Lua-Expression are possible)
        /// </summary>
        [XmlIgnore]
        public override EValueDefinitionClass ValueDefinitionClass
        {
            get
            {
                // Forwarded to ParamValue; without one it reads as Literal and writes are ignored.
                if (ParamValue != null)
                    return ParamValue.ValueDefinitionClass;
                else return base.ValueDefinitionClass;
            }
            set
            {
                if (ParamValue != null)
                    ParamValue.ValueDefinitionClass = value;
            }
        }

        /// <summary>
        /// Minimum value allowed for scalar params.
        /// </summary>
        [XmlAttribute]
        public string ValueMin { get; set; }

        /// <summary>
        /// Maximum value allowed for scalar params.
        /// </summary>
        [XmlAttribute]
        public string ValueMax { get; set; }

        public override Param Clone()
        {
            ParamType retVal = MemberwiseClone() as ParamType;
            // ParamValue is cloned so the copy does not share it;
            // CreateParentContextRelations(null) then clears the copy's Parent.
            retVal.ParamValue = ParamValue.Clone();
            retVal.DlgItemId = null;
            retVal.CreateParentContextRelations(null);
            return retVal;
        }

        public static IEnumerable<EParamType> ExpandTypesWithEquivalentTypes(IEnumerable<EParamType> typelist)
        {
            List<EParamType> ret = new List<EParamType>();
            foreach (var p in typelist)
            {
                // Collects the match base types of every input type.
                ret.AddRange(EParamTypeExt.GetBaseTypesForVariableMatch(p));
            }
            // Duplicates are removed lazily, keeping first-occurrence order.
            return ret.Distinct();
        }


        public override ValidationResult ValidateAndSetValue(IValidationContext context, string value)
        {
            // Both entry points share ValidateValue and differ only in whether the checked value
            // is stored.
            return ValidateValue(context, value, true);
        }

        public override ValidationResult Validate(IValidationContext validationContext)
        {
            // Passes the Value getter, so an expression is checked in its "=code" form.
            return ValidateValue(validationContext, Value, false);
        }

        private ValidationResult ValidateValue(IValidationContext context, string value, bool applyValue)
        {
            if (string.IsNullOrEmpty(value))
            {
                var parentCategory = Parent as ParamCategory;
                // Empty input fails if NeverAllowed, or if IfParentCategoryUnchecked while a
                // ParamCategory parent is Enabled; with no category parent,
                // IfParentCategoryUnchecked accepts it.
                if (EmptyAllowed == EParamEmptyAllowed.NeverAllowed ||
                   (parentCategory != null && parentCategory.Enabled && EmptyAllowed == EParamEmptyAllowed.IfParentCategoryUnchecked))
                    return ValidationResult.CreateFailed(this, string.Format(Resources.ERR_ValueEmptyNotAllowed, Name));
                else
                {
                    // Storing through the setter also drops any expression.
                    if (applyValue)
                        Value = value;
                    return ValidationResult.CreateSucceded(this);
                }
            }
            // Whitespace-only input trims to "" and continues down the literal path, where the
            // base check sees it trimmed.
            var trimmedValue = value.Trim();

            string errorMessage;
            Expressions.Expression expr;

            // A leading "=" marks an expression and is removed before parsing, so "=a+1" parses
            // "a+1".
            if (trimmedValue.StartsWith("="))
            {
                if (!ExpressionValueAllowed)
                    return ValidationResult.CreateFailed(this, Resources.ERR_ExpressionNotAllowed);
                trimmedValue = trimmedValue.Substring(1);
                if (!Expressions.ExpressionParser.TryParse(context, trimmedValue, IsEmptyAllowed(), out expr, out errorMessage))
                {
                    return ValidationResult.CreateFailed(this, errorMessage);
                }
                // Bool params require a condition expression and get their own message before the
                // general type match.
                if (Type == EParamType.eBool)
                {//check for condition expression
                    if (expr.GetExpressionResultParamType(context) != EParamType.eBool)
                        return ValidationResult.CreateFailed(this, Resources.ERR_OnlyConditionExpressionsAllowed);
                }

                // The declared type and the expression's result type must be equivalent under
                // EquivalentMatch.
                if (!EParamTypeExt.EquivalentMatch(Type, expr.GetExpressionResultParamType(context)))
                {
                    return ValidationResult.CreateFailed(this, string.Format(Resources.ERR_ExpressionRetTypeMismatch,
                                                                                            Type,
                                                                                            expr.GetExpressionResultParamType(context)));
                }

                if (applyValue)
                {
                    // Value must be cleared first because its setter nulls Expression; the reverse
                    // order would lose the parsed expression.
                    Value = string.Empty;
                    ParamValue.Expression = expr;
                }

                return ValidationResult.CreateSucceded(this);
            }
            else
            {
                var backUpExpression = ParamValue.Expression;
                // With an active expression the literal to restore is "", since Value would
                // otherwise read as "=code".
                var backUp = (backUpExpression != null) ? string.Empty : Value;
                // The base path trims, type-checks and, when applying, stores through the Value
                // setter and marks the value Literal, dropping any expression.
                var ret = (applyValue) ? base.ValidateAndSetValue(context, value) : base.Validate(context);
                
                if (!ret.Succeeded) return ret;

                // Range check runs only after the type check has passed, using ValueMin and
                // ValueMax.
                if (!EParamTypeExt.ValidateRange(Type, context, false, value, ValueMin, ValueMax))
                {
                    if(applyValue)
                    {
                        // The value is already stored by now, so it is restored: literal first,
                        // then expression, since the Value setter clears Expression; the setter's
                        // side effects run again.
                        Value = backUp;//Restore value
                        ParamValue.Expression = backUpExpression;
                    }
                    return ValidationResult.CreateFailed(
                        this, 
                        string.Format(Resources.ERR_ValueOutOfRange, ValueMin, ValueMax));
                }

                return ret;
            }
        }



        /// <summary>
        /// Unlike the base property, this one stores writes and is serialized as an attribute.
        /// </summary>
        [XmlAttribute]
        public override bool ExpressionValueAllowed { get; set; }

        /// <summary>
        /// Returns true if the value of this parameter could be defined by a lua expression 
        /// </summary>
        [XmlIgnore]
        public override bool IsExpressionValue { get { return ParamValue.Expression != null; } }

        /// <summary>
        /// This methos assigns the DefaultValue to the current Value if Value is null
        /// </summary>
        public override void ApplyDefaultValueIfNull(IValidationContext context)
        {
            // Only null counts as unset here, so an explicitly empty value is kept.
            if (ParamValue.Value == null)
                ValidateAndSetValue(context, ParamValue.DefaultValue);
        }

        /// <summary>
        /// This map reset the current Value to a default value 
        /// </summary>
        public override void ResetToDefaultValue(IValidationContext context)
        {
            // Resets only once a literal has been stored; written directly with the expression
            // cleared and no side effects.
            if (ParamValue.Value != null)
            {
                ParamValue.Value = ParamValue.DefaultValue;
                ParamValue.Expression = null;
            }
        }
    }

    /// <summary>
    /// A ParamType whose whole value is an expression without the "=" prefix; EmptyAllowed stays
    /// NeverAllowed from the ParamType constructor, which runs first.
    /// </summary>
    public class ParamExpression : ParamType
    {
        public ParamExpression()
        {
            Name = string.Empty;
            ValueMin = null;
            ValueMax = null;
            // Replaces the ParamValue created by the ParamType constructor with a fresh one.
            ParamValue = new ParamValue();
            DefaultValue = string.Empty;
            Type = EParamType.eUnknown;
            ExpressionValueAllowed = true;
        }

        /// <summary>
        /// Parameter value of the node. This is null for category params
        /// </summary>
        [XmlIgnore]
        public override string Value
        {
            get
            {
                if (IsExpressionValue)
                    return ParamValue.Expression.GetGeneratedCode(ValidationContext.StaticDefaultValidationContext);

                // Without an expression the value reads as empty, never as a literal or default.
                return string.Empty;
            }
            // Assignments through Value are discarded; the expression changes only through
            // ValidateAndSetValue.
            set
            {
            }
        }

        public override ValidationResult ValidateAndSetValue(IValidationContext context, string value)
        {
            Expressions.Expression expr;
            ValidationResult ret;
            ret = ValidateValue(context, value, out expr);
            if (ret.Succeeded)
            {
                // Stored directly on ParamValue, so no parent-condition or group effects; for
                // accepted empty input expr is null, which clears the stored expression.
                ParamValue.Value = string.Empty;
                ParamValue.Expression = expr;
            }
            return ret;
        }
        public override ValidationResult Validate(IValidationContext validationContext)
        {
            Expressions.Expression expr;
            // Re-parses the code generated from the stored expression.
            return ValidateValue(validationContext, Value, out expr);
        }
        
        private ValidationResult ValidateValue(IValidationContext context, string value, out Expressions.Expression expression)
        {
            expression = null;

            // Same empty-value rule as ParamType.
            if (string.IsNullOrEmpty(value))
            {
                var parentCategory = Parent as ParamCategory;
                if (EmptyAllowed == EParamEmptyAllowed.NeverAllowed ||
                   (parentCategory != null && parentCategory.Enabled && EmptyAllowed == EParamEmptyAllowed.IfParentCategoryUnchecked))
                    return ValidationResult.CreateFailed(this, string.Format(Resources.ERR_ValueEmptyNotAllowed, Name));
                else
                    return ValidationResult.CreateSucceded(this);
            }

            value = value.Trim();
            string errorMessage;
            // The whole trimmed text is parsed, with no "=" stripping, so "a+1" is taken as is.
            if (!Expressions.ExpressionParser.TryParse(context, value, IsEmptyAllowed(), out expression, out errorMessage))
            {
                return ValidationResult.CreateFailed(this, errorMessage);
            }
            if (Type == EParamType.eBool)
            {//check for condition expression
                if (expression.GetExpressionResultParamType(context) != EParamType.eBool)
                    return ValidationResult.CreateFailed(this, Resources.ERR_OnlyConditionExpressionsAllowed);
            }

            if (!EParamTypeExt.EquivalentMatch(Type, expression.GetExpressionResultParamType(context)))
            {
                return ValidationResult.CreateFailed(this, string.Format(Resources.ERR_ExpressionRetTypeMismatch,
                                                                                        Type,
                                                                                        expression.GetExpressionResultParamType(context)));
            }

            return ValidationResult.CreateSucceded(this);
        }
    }
    /// <summary>
    /// A ParamType bound to a declared variable: its Name and Type come from the matching entry in
    /// the validation context.
    /// </summary>
    public class ParamVariableAssigment : ParamType
    {
        public ValidationResult ValidateAndSetValue(IValidationContext context, string name, string expressionCode)
        {
            // Takes the first variable whose name matches ignoring case in the invariant culture;
            // with no match it fails before anything is changed.
            var variable = context.Variables.FirstOrDefault((x) => string.Compare(x.Name, name, StringComparison.InvariantCultureIgnoreCase) == 0);

            if (variable == null)
                return ValidationResult.CreateFailed(this, Resources.ERR_VariabeNotDeclared);

            // Adopts the declared spelling, so "myvar" matched to "MyVar" becomes "MyVar", then
            // validates expressionCode through the ParamType path: "=" for an expression,
            // otherwise a literal.
            Name = variable.Name;
            Type = variable.Type;
            EmptyAllowed = EParamEmptyAllowed.NeverAllowed;
            return ValidateAndSetValue(context, expressionCode);
        }
        public override ValidationResult Validate(IValidationContext validationContext)
        {
            // Resolves the variable again on every validation, so Name and Type are updated from
            // the current declarations before the base check.
            var variable = validationContext.Variables.FirstOrDefault((x) => string.Compare(x.Name, Name, StringComparison.InvariantCultureIgnoreCase) == 0);

            if (variable == null)
                return ValidationResult.CreateFailed(this, Resources.ERR_VariabeNotDeclared);

            Name = variable.Name;
            Type = variable.Type;
            EmptyAllowed = EParamEmptyAllowed.NeverAllowed;
            return base.Validate(validationContext);
        }
    }
}
