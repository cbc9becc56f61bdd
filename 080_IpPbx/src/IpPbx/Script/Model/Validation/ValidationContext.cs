using System;
using System.Collections.Generic;
using System.Globalization;
using IpPbx.Script.Model.Properties;

namespace IpPbx.Script.Model.Validation
{
    /// <summary>
    /// Checks a block's outputs for connections and reports missing or unreachable ones.
    /// </summary>
    internal static class BlockTypeValidations
    {
        /// <summary>
        /// Returns an empty list when every required output is connected.
        /// </summary>
        public static ICollection<ValidationResult> ValidateBlockOutputs(this Components.GseBlocks.EBlockType type, Components.GseBlocks.Block block)
        {
            var result = new List<ValidationResult>();

            switch (type)
            {
                // A days block is expected to have outputs 0 to 6 for the weekdays and 7 for all
                // other days.
                case Components.GseBlocks.EBlockType.eBlockIdDays:
                    int daysConnected = 0;
                    for (int i = 0; i < 7; i++)
                    {
                        if (block.Outputs[i].Used) daysConnected++;
                    }

                    // With all seven days connected, the other-days output can never be reached,
                    // so a connection there is only a warning.
                    if (block.Outputs[7].Used && daysConnected == 7)
                    {
                        result.Add(ValidationResult.CreateWarning(block, null, Resources.ERR_OtherDaysUnreachable));
                    }

                    // Example: five days connected and output 7 unused leaves two days unhandled,
                    // which is an error.
                    if (!block.Outputs[7].Used && daysConnected < 7)
                    {
                        result.Add(ValidationResult.CreateFailed(block, null, Resources.ERR_NotAllDaysHandled));
                    }
                    break;
                default:
                    foreach (var output in block.Outputs)
                    {
                        // Optional outputs and outputs locked by the block's parameters may stay
                        // unconnected.
                        if (!output.Optional && !output.Used && !output.IsLocked(block.Params))
                        {
                            // only if not optional and not locked (unused optional outputs are not relevant)
                            result.Add(ValidationResult.CreateFailed(block,
                                                                     string.Format(Resources.IDS_ERR_NamedOutputNotConnected,
                                                                                   output.Caption)));
                        }
                    }
                    break;
            }
            return result;
        }
    }

    /// <summary>
    /// An empty Implementation of IClassTrace that is used where we do not want tracing
    /// </summary>
    public class EmptyClassTraceImpl : Model.General.IClassTrace
    {
        /// <summary>
        /// Traces the specified METHOD.
        /// </summary>
        /// <param name="method">The METHOD.</param>
        /// <param name="line">The line.</param>
        /// <param name="args">The args.</param>
        public void Trace(string method, string line, params object[] args)
        {
        }

        /// <summary>
        /// Traces the error.
        /// </summary>
        /// <param name="method">The method.</param>
        /// <param name="line">The line.</param>
        /// <param name="args">The args.</param>
        public void TraceError(string method, string line, params object[] args)
        {
        }

        /// <summary>
        /// Traces the warning.
        /// </summary>
        /// <param name="method">The method.</param>
        /// <param name="line">The line.</param>
        /// <param name="args">The args.</param>
        public void TraceWarning(string method, string line, params object[] args)
        {
        }

        /// <summary>
        /// Traces the info.
        /// </summary>
        /// <param name="method">The method.</param>
        /// <param name="line">The line.</param>
        /// <param name="args">The args.</param>
        public void TraceInfo(string method, string line, params object[] args)
        {
        }

        /// <summary>
        /// Traces the verbose.
        /// </summary>
        /// <param name="method">The method.</param>
        /// <param name="line">The line.</param>
        /// <param name="args">The args.</param>
        public void TraceVerbose(string method, string line, params object[] args)
        {
        }

        /// <summary>
        /// Traces the exception.
        /// </summary>
        /// <param name="ex">The ex.</param>
        /// <param name="TraceStack">if set to <c>true</c> [trace stack].</param>
        public void TraceException(Exception ex, bool TraceStack)
        {
        }
    }

    /// <summary>
    /// Implementation of <see cref="IValidationContext"/> 
    /// </summary>
    public class ValidationContext : IValidationContext
    {
        /// <summary>
        /// Holds the single instance of <see cref="ValidationContext"/>
        /// </summary>
        private static readonly ValidationContext _singleton = new ValidationContext();

        /// <summary>
        /// Prevents a default instance of the <see cref="ValidationContext"/> class from being created.
        /// </summary>
        private ValidationContext()
        {
            // The shared default context loads the default actions and functions once and uses the
            // UI culture at that time.
            this.ActionList = Model.Defaults.ActionTypeDefaults.CreateDefaults();
            this.Functions = Model.Defaults.FunctionTypesDefaults.CreateDefaults();
            this.Culture = CultureInfo.CurrentUICulture;
            this.SoundFileDisplayNames = new List<string>();
            this.HoldMusicFileDisplayNames = new List<string>();
            this.Variables = new List<Model.Components.ScriptVariableDeclaration>();
            VariablesAllowed = true;
        }

        /// <summary>
        /// Creates a copy of the given context with variables allowed or not.
        /// </summary>
        private ValidationContext(IValidationContext context, bool allowVaiables)
        {
            // Lists are shared by reference with the source context, not copied.
            this.ActionList = context.ActionList;
            this.Functions = context.Functions;
            this.SoundFileDisplayNames = context.SoundFileDisplayNames;
            this.HoldMusicFileDisplayNames = context.HoldMusicFileDisplayNames;
            this.VariablesAllowed = allowVaiables;
            this.Culture = context.Culture;

            //deactivate variables :-(
            if (allowVaiables)
            {
                // Variables are passed on only when allowed; otherwise an empty list makes every
                // variable reference unknown.
                this.Variables = context.Variables;
            }
            else
            {
                this.Variables = new List<Model.Components.ScriptVariableDeclaration>();
            }

        }

        /// <summary>
        /// Static singleton as read only
        /// </summary>
        public static IValidationContext StaticDefaultValidationContext { get { return ValidationContext._singleton; } }

        /// <summary>
        /// Gets the call routing manager validation context.
        /// </summary>
        /// <returns></returns>
        public static IValidationContext GetCallRoutingManagerValidationContext(IValidationContext context)
        {
            // Call routing manager validation never allows variables.
            var newone = new ValidationContext(context, false);

            return newone;
        }

        /// <summary>
        /// Gets or sets the culture.
        /// </summary>
        /// <value>The culture.</value>
        public System.Globalization.CultureInfo Culture { get; set; }

        /// <summary>
        /// Gets or sets the functions.
        /// </summary>
        /// <value>The functions.</value>
        public Model.Components.FunctionDeclarations Functions { get; set; }
        /// <summary>
        /// Gets or sets the sound file display names.
        /// </summary>
        /// <value>The sound file display names.</value>
        public List<string> SoundFileDisplayNames { get; set; }
        /// <summary>
        /// Gets or sets the hold music file display names.
        /// </summary>
        /// <value>The hold music file display names.</value>
        public List<string> HoldMusicFileDisplayNames { get; set; }
        /// <summary>
        /// Gets or sets the action list.
        /// </summary>
        /// <value>The action list.</value>
        public Model.Components.Actions ActionList { get; set; }

        /// <summary>
        /// Gets or sets the variables.
        /// </summary>
        /// <value>The variables.</value>
        public List<Model.Components.ScriptVariableDeclaration> Variables { get; set; }
        /// <summary>
        /// Are variables allowed
        /// </summary>
        public bool VariablesAllowed { get; set; }

        #region IValidationContext Members


        /// <summary>
        /// Gets an object to trace
        /// </summary>
        /// <returns></returns>
        public Model.General.IClassTrace GetClassTrace(string switchName, Type classType)
        {
            // Tracing is always disabled; switchName and classType are ignored.
            return new EmptyClassTraceImpl();
        }

        #endregion
    }
}
