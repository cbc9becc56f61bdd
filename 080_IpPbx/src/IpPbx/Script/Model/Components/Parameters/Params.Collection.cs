/*
 * A list of parameters, nestable through categories, that supports depth-first search, flattening,
 * typed reads and validated writes of values by name. Each list owns one ParamContext and hands it
 * to its direct items through the IEnumerable constructor or CreateParentContextRelations. Items
 * added with Add, as XmlSerializer does, get no context until CreateParentContextRelations runs.
 * Every by-name lookup goes through FindParam, which descends into each item before moving to the
 * next and returns the first match. When the name is unknown, the setters return a
 * ValidationResult instead of throwing.
 */
#region

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.Serialization;
using System.Xml.Schema;
using System.Xml.Serialization;
using IpPbx.Script.Model.Validation;

#endregion

namespace IpPbx.Script.Model.Components.Parameters
{
    [XmlRoot(ElementName = "Param")]
    public class Params : List<Param>
    {
        /// <summary>
        /// Shared by every direct item of this list; each nested category has its own list and
        /// therefore its own context.
        /// </summary>
        private readonly ParamContext _paramContext = new ParamContext();

        public Params()
        {
        }

        /// <summary>
        /// Gives each item this list's context but sets no parent and does not link nested
        /// children.
        /// </summary>
        public Params(IEnumerable<Param> list) : base(list)
        {
            foreach (Param param in list) param.ParentContext = _paramContext;
        }

        public Params(params Param[] list) : this((IEnumerable<Param>)list)
        {
        }

        /// <summary>
        /// Assigns this list's context to each item, then lets the item link its own children with
        /// the given parent.
        /// </summary>
        internal void CreateParentContextRelations(Param parent)
        {
            foreach (Param param in this)
            {
                param.ParentContext = _paramContext;
                param.CreateParentContextRelations(parent);
            }
        }

        //////////////////////////////
        // Find parameter operations
        //////////////////////////////

        public List<Param> GetAllPlainParams()
        {
            var vars = new List<Param>();
            // Without a depth argument each item flattens fully; a category then uses its
            // Int32.MaxValue default.
            foreach (Param param in this) vars.AddRange(param.GetAllPlainParams());
            return vars;
        }

        public List<Param> GetAllPlainParams(int levelsFromTop)
        {
            var vars = new List<Param>();
            // The same depth goes to every item; only categories reduce it for their children.
            foreach (Param param in this) vars.AddRange(param.GetAllPlainParams(levelsFromTop));
            return vars;
        }

        public List<Param> GetAllOrderdParams()
        {
            // Keeps only parameters with a positive Order, sorted ascending; OrderBy is stable, so
            // equal Orders keep flattening order.
            return (from x in GetAllPlainParams() where x.Order > 0 orderby x.Order ascending select x).ToList();
        }

        public Param FindParam(string name)
        {
            foreach (Param param in this)
            {
                // Each item searches itself and its descendants first, so a match inside an
                // earlier category wins over a later top-level item with the same name.
                Param p = param.FindParam(name);
                if (p != null) return p;
            }
            return null;
        }

        public Param FindParamByDisplayName(string displayName, int depth)
        {
            // Compares Disp with exact, case-sensitive string equality and returns the first match
            // in flattening order within depth, or null.
            return (from x in GetAllPlainParams(depth) where x.Disp == displayName select x).FirstOrDefault();
        }

        public Params Clone()
        {
            var p = new Params();
            foreach (Param param in this) p.Add(param.Clone());
            // Relinks the clones, so they carry the new list's context and a null parent rather
            // than the original's.
            p.CreateParentContextRelations(null);
            return p;
        }

        public void Clear()
        {
            // Every nested parameter is cleared first; then the top-level items are removed from
            // this list.
            foreach (Param item in GetAllPlainParams()) item.Clear();
            base.Clear();
        }

        public bool GetParamValue(string name, out string value)
        {
            Param param = FindParam(name);
            if (param != null)
            {
                // Falls back to DefaultValue when Value is null or empty. It still returns true
                // when both are empty, leaving value null or empty.
                value = string.IsNullOrEmpty(param.Value) ? param.DefaultValue : param.Value;
                return true;
            }

            value = string.Empty;
            return false;
        }

        public bool GetParamValue(string name, out int value)
        {
            Param param = FindParam(name);
            if (param != null)
            {
                // Boolean parameters give 1 for "True" and 0 for "False"; for example, an empty
                // Value with DefaultValue "true" gives 1. Other types go through int.Parse, which
                // throws on text that is not an integer.
                if (param.Type == EParamType.eBool)
                    value = string.IsNullOrEmpty(param.Value)
                        ? (bool.Parse(param.DefaultValue) ? 1 : 0)
                        : (bool.Parse(param.Value) ? 1 : 0);
                else
                    value = string.IsNullOrEmpty(param.Value) ? int.Parse(param.DefaultValue) : int.Parse(param.Value);
                return true;
            }
            value = 0;
            return false;
        }

        public bool GetParamValue(string name, out bool value)
        {
            Param param = FindParam(name);
            if (param != null)
            {
                // A parameter of another type counts as unreadable: false is returned even though
                // the parameter exists.
                if (param.Type != EParamType.eBool)
                {
                    value = false;
                    return false;
                }

                if (string.IsNullOrEmpty(param.Value))
                {
                    // With neither a value nor a default, the result is false, yet the call
                    // reports success.
                    if (string.IsNullOrEmpty(param.DefaultValue))
                    {
                        value = false;
                        return true;
                    }
                    value = bool.Parse(param.DefaultValue);
                }
                else
                {
                    value = bool.Parse(param.Value);
                }
                return true;
            }
            value = false;
            return false;
        }

        public bool SetParamDlgItemId(string name, int dlgItemId)
        {
            Param param = FindParam(name);
            if (param != null)
            {
                param.DlgItemId = dlgItemId;
                return true;
            }
            return false;
        }

        public ValidationResult SetParamValue(IValidationContext context, string name, string value)
        {
            Param param = FindParam(name);
            if (param != null)
            {
                // Validation and storage are left to the parameter, and its result is returned as
                // is.
                return param.ValidateAndSetValue(context, value);
            }
            return ValidationResult.CreateParamNotFound();
        }

        public ValidationResult SetParamValue(IValidationContext context, string name, int value)
        {
            Param param = FindParam(name);
            if (param != null)
            {
                if (param.Type == EParamType.eBool)
                {
                    // For boolean parameters, 0 becomes "False" and any other number becomes
                    // "True"; for example, 5 becomes "True".
                    return param.ValidateAndSetValue(context, (value == 0) ? false.ToString() : true.ToString());
                }
                return param.ValidateAndSetValue(context, value.ToString());
            }
            return ValidationResult.CreateParamNotFound();
        }

        public ValidationResult SetParamValue(IValidationContext context, string name, bool value)
        {
            // bool.ToString yields "True" or "False", the same text the boolean branch of the int
            // overload produces.
            return SetParamValue(context, name, value.ToString());
        }

        public ValidationResult SetParamValue(IValidationContext context, string name, DateTime value)
        {
            Param param = FindParam(name);
            if (param != null)
            {
                // Dates, times and date-times use the EParamTypeExt formats; any other type gets
                // DateTime.ToString in the current culture.
                switch (param.Type)
                {
                    case EParamType.eDate:
                        return param.ValidateAndSetValue(context, value.ToString(EParamTypeExt.DateFormat));
                    case EParamType.eTime:
                        return param.ValidateAndSetValue(context, value.ToString(EParamTypeExt.TimeFormat));
                    case EParamType.eDateTime:
                        return param.ValidateAndSetValue(context, value.ToString(EParamTypeExt.DateTimeFormat));
                }
                return param.ValidateAndSetValue(context, value.ToString());
            }
            return ValidationResult.CreateParamNotFound();
        }

        public List<ValidationResult> ValidateAll(IValidationContext context)
        {
            // Validates every parameter at every depth and returns only the failures, so an empty
            // list means all passed.
            return (from result in (from param in GetAllPlainParams() select param.Validate(context)) where !result.Succeeded select result).ToList();
        }
    }
}
