using System;

namespace IpPbx.Script.Model.Validation
{
    /// <summary>
    /// A Validation Result
    /// </summary>
    public class ValidationResult
    {
        /// <summary>
        /// Gets or sets the result.
        /// </summary>
        /// <value>The result.</value>
        public EValidationResult Result;

        /// <summary>
        /// Gets a value indicating whether this <see cref="ValidationResult"/> is succeeded.
        /// </summary>
        /// <value><c>true</c> if succeeded; otherwise, <c>false</c>.</value>
        public bool Succeeded
        {
            // Warnings count as success, so only Error and Fatal fail.
            get
            {
                return (this.Result == EValidationResult.Succeeded || this.Result == EValidationResult.Warning);
            }
        }

        /// <summary>
        /// Gets or sets the validated param.
        /// </summary>
        /// <value>The validated param.</value>
        public Model.Components.Parameters.Param Param { get; set; }

        /// <summary>
        /// Gets or sets the validated block
        /// </summary>
        /// <value>The validated block /</value>
        public Components.GseBlocks.Block Block { get; set; }

        /// <summary>
        /// Gets or sets the message.
        /// </summary>
        /// <value>The message.</value>
        public string Message { get; set; }

        /// <summary>
        /// Creates the succeded.
        /// </summary>
        /// <param name="param">The param.</param>
        /// <returns></returns>
        internal static ValidationResult CreateSucceded(Model.Components.Parameters.Param param)
        {
            // Message is empty, not null, so ToString prints quotes around nothing.
            return new ValidationResult
            {
                Result = EValidationResult.Succeeded,
                Param = param,
                Message = string.Empty
            };
        }

        /// <summary>
        /// Creates the param not found.
        /// </summary>
        /// <returns></returns>
        internal static ValidationResult CreateParamNotFound()
        {
            // Fatal with neither param nor block attached.
            return new ValidationResult
            {
                Result = EValidationResult.Fatal,
                Message = "System Error: Parameter not found by name"
            };
        }

        /// <summary>
        /// Creates the failed.
        /// </summary>
        /// <param name="block">The block.</param>
        /// <param name="message">The message.</param>
        /// <returns></returns>
        internal static ValidationResult CreateFailed(Components.GseBlocks.Block block, string message)
        {
            // Error result bound to a block only.
            return new ValidationResult
            {
                Result = EValidationResult.Error,
                Param = null,
                Block = block,
                Message = message
            };
        }

        /// <summary>
        /// Creates the failed.
        /// </summary>
        /// <param name="param">The param.</param>
        /// <param name="message">The message.</param>
        /// <returns></returns>
        internal static ValidationResult CreateFailed(Model.Components.Parameters.Param param, string message)
        {
            // Error result bound to a parameter only.
            return new ValidationResult
            {
                Result = EValidationResult.Error,
                Param = param,
                Block = null,
                Message = message
            };
        }

        /// <summary>
        /// Creates the failed.
        /// </summary>
        /// <param name="block">The block.</param>
        /// <param name="param">The param.</param>
        /// <param name="message">The message.</param>
        /// <returns></returns>
        internal static ValidationResult CreateFailed(Components.GseBlocks.Block block, Model.Components.Parameters.Param param, string message)
        {
            // Error result bound to both a block and a parameter.
            return new ValidationResult
            {
                Result = EValidationResult.Error,
                Param = param,
                Block = block,
                Message = message
            };
        }

        /// <summary>
        /// Creates the warning.
        /// </summary>
        /// <param name="block">The block.</param>
        /// <param name="param">The param.</param>
        /// <param name="message">The message.</param>
        /// <returns></returns>
        internal static ValidationResult CreateWarning(Components.GseBlocks.Block block, Model.Components.Parameters.Param param, string message)
        {
            // Warning results still count as Succeeded.
            return new ValidationResult
            {
                Result = EValidationResult.Warning,
                Param = param,
                Block = block,
                Message = message
            };
        }

        /// <summary>
        /// String representation
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // Both names are shown when both are set; otherwise the parameter has priority over
            // the block.
            if (this.Block != null && this.Param != null)
            {
                return string.Format("{0}: (Block: {1}, Param {2}) '{3}'",
                                                     this.Result,
                                                     this.Block.Name,
                                                     this.Param.Name,
                                                     this.Message);
            }
            if (this.Param != null)
            {
                return string.Format("{0}: (Param {1}) '{2}'",
                                                     this.Result, this.Param.Name, this.Message);
            }
            else if (this.Block != null)
            {
                return string.Format("{0}: (Block: {1}) '{2}'",
                                                     this.Result, this.Block.Name, this.Message);
            }

            // Example: an Error with no param or block and message X prints as "Error: () 'X'".
            return string.Format("{0}: () '{1}'",
                                                 this.Result, this.Message);
        }
    }
}
