/*
 * Describes one script variable: its name, the parameter display name, type, scope, default value,
 * description and a system-constant flag. Validate throws on the first problem it finds. It checks
 * the data annotation rules on the properties, then name uniqueness in the context, then whether
 * the default value passes a throwaway ParamType built by GetParameter. TryValidate turns those
 * exceptions into a message and a property name. GetReferencingBlocks searches a script's blocks
 * for variable references or expressions that use this name.
 */
using IpPbx.Script.Model.Components.GseBlocks;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.DataAnnotations;
using IpPbx.Script.Model.Properties;
using IpPbx.Script.Model.Validation;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Xml.Serialization;
using ValidationResult = IpPbx.Script.Model.Validation.ValidationResult;
using ValidationContext = System.ComponentModel.DataAnnotations.ValidationContext;

namespace IpPbx.Script.Model.Components
{
    [Serializable()]
    public class ScriptVariableDeclaration
    {
        #region Properties

        [Required]
        [XmlAttribute]
        [NoLuaKeyWord(ErrorMessageResourceName = "ERR_NoLuaKeyWordAllowed", ErrorMessageResourceType = typeof(Resources))]
        [MultiRegularExpression(@"^[a-zA-Z_]{1,1}[a-zA-Z0-9_]{0,30}$")]
        public virtual string Name
        {
            get;
            set;
        }


        [XmlAttribute("ParameterName")]
        public string ParameterName
        {
            get;
            set;
        }
        [XmlAttribute]
        public bool IsSystemConstant
        {
            get;
            set;
        }
        [XmlAttribute]
        public string DefaultValue
        {
            get;
            set;
        }

        [XmlAttribute]
        public EParamType Type
        {
            get;
            set;
        }

        /// <summary>
        /// Carries no XmlAttribute, so XmlSerializer writes it as a child element.
        /// </summary>
        public EVariableScope Scope
        {
            get;
            set;
        }

        [XmlAttribute]
        public string Description
        {
            get;
            set;
        }

        #endregion Properties

        #region Constructor
        /// <summary>
        /// Only Scope, Description and IsSystemConstant are set. Name, ParameterName and
        /// DefaultValue stay null and Type keeps its default enum value until assigned.
        /// </summary>
        public ScriptVariableDeclaration()
        {
            Scope = EVariableScope.Script;
            Description = string.Empty;
            IsSystemConstant = false;
        }

        public ScriptVariableDeclaration(EParamType type, string name, EVariableScope scope, string defaultValue)
        {
            Type = type;
            Name = name;
            Scope = scope;
            DefaultValue = defaultValue;
            Description = string.Empty;
            IsSystemConstant = false;
        }

        #endregion Constructor

        #region Validation

        public virtual void Validate(IValidationContext validationContext, ScriptVariableDeclaration origDeclaration)
        {
            ValidationContext validationContextDataAnnotations = new ValidationContext(this);
            // The true argument makes Validator check every property's attributes (Required,
            // NoLuaKeyWord, MultiRegularExpression), and it throws a ValidationException on the
            // first failure. With a null context only these checks run.
            Validator.ValidateObject(this, validationContextDataAnnotations, true);
            if (validationContext != null)
            {
                // The name is matched ignoring case. For a new declaration (origDeclaration null),
                // the only allowed match is this object itself. When editing, the match must be
                // the original declaration being edited, so renaming to another variable's name,
                // in any casing, throws.
                ScriptVariableDeclaration existingDeclaration = validationContext.Variables.FirstOrDefault(x => String.Compare(x.Name, this.Name, StringComparison.InvariantCultureIgnoreCase) == 0);
                if (existingDeclaration != null)
                {
                    if (origDeclaration == null && existingDeclaration != this)
                    {
                        throw new ParamValidationException(Resources.ERR_VariableNameNotUnique, "Name");
                    }
                    else if (origDeclaration != null && existingDeclaration != origDeclaration)
                    {
                        throw new ParamValidationException(Resources.ERR_VariableNameNotUnique, "Name");
                    }
                }

                // The default value is checked and set on a fresh ParamType, so this declaration's
                // own fields are not changed. A failure with an empty message gets the generic
                // type-mismatch text.
                ValidationResult res = GetParameter().ValidateAndSetValue(validationContext, DefaultValue);
                if (!res.Succeeded)
                {
                    if (String.IsNullOrEmpty(res.Message))
                    {
                        throw new ParamValidationException(Resources.ERR_DefaultValueTypeMismatch, "DefaultValue");
                    }
                    else
                    {
                        throw new ParamValidationException(res.Message, "DefaultValue");
                    }
                }
            }
        }

        /// <summary>
        /// Both out values start empty and stay empty on success. On failure they hold the
        /// exception's message and the failing property name.
        /// </summary>
        public bool TryValidate(IValidationContext validationContext, ScriptVariableDeclaration origDeclaration, out string message, out string propertyName)
        {
            message = string.Empty;
            propertyName = string.Empty;
            try
            {
                Validate(validationContext, origDeclaration);
                return true;
            }
            catch (ParamValidationException e)
            {
                propertyName = e.PropertyName;
                message = e.Message;
                return false;
            }
            catch (ValidationException e)
            {
                // The failing member name is taken from the data annotation validation result.
                propertyName = (e.ValidationResult != null ? e.ValidationResult.MemberNames.FirstOrDefault() : null) ?? string.Empty;
                message = e.Message;
                return false;
            }
            catch (Exception e)
            {
                // Any other exception leaves propertyName empty.
                message = e.Message;
                return false;
            }
        }

        public ICollection<Block> GetReferencingBlocks(GseScript script)
        {
            return script.Blocks.Where<Block>(delegate (Block block)
            {
                // A block matches if any flattened parameter has exactly the type
                // ParamVariableReference and a Value equal to Name (case-sensitive, not
                // subclasses), or is an expression value whose expression references Name.
                return block.Params.GetAllPlainParams().Any<Param>((Param x) => ((x.GetType() == typeof(ParamVariableReference)) && x.Value.Equals(Name)) || ((x.IsExpressionValue && ((ParamType)x).Expression.ContainsVariableReference(Name))));
            }).ToList<Block>();
        }

        internal ParamType GetParameter()
        {
            return new ParamType()
            {
                Name = Name,
                Disp = ParameterName,
                Type = Type,
                DefaultValue = DefaultValue
            };
        }
        #endregion

        /// <summary>
        /// A shallow copy is enough because every member is a string, enum or bool.
        /// </summary>
        public ScriptVariableDeclaration Clone()
        {
            return MemberwiseClone() as ScriptVariableDeclaration;
        }
    }
}
