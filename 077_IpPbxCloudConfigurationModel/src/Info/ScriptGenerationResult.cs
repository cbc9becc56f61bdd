using System.Collections.Generic;
using System.Linq;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    /// Entity used for processing of resources returned back from T350 machine.
    /// </summary>
    public class ScriptGenerationResult
    {
        /// <summary>
        /// Creates an default instance of ScriptGenerationResult for the case of not not implemented.
        /// </summary>
        /// <returns>A default instance.</returns>
        public static ScriptGenerationResult CreateNotImplementedResult()
        {
            // Each factory returns a new empty Details list, so callers can add to it without
            // sharing state.
            return new ScriptGenerationResult()
            {
                MessageResourceId = "IDS_ERR_NotImplemented",
                Succeeded = false,
                Details = new List<string>(0)
            };
        }


        /// <summary>
        /// The resource id is an empty string here, not null.
        /// </summary>
        public static ScriptGenerationResult CreateSuccedeedResult()
        {
            return new ScriptGenerationResult()
            {
                MessageResourceId = "",
                Succeeded = true,
                Details = new List<string>(0)
            };
        }


        /// <summary>
        /// Copies details at once. A null argument throws.
        /// </summary>
        public static ScriptGenerationResult CreateValidationFailedResult(IEnumerable<string> details)
        {
            return new ScriptGenerationResult()
            {
                MessageResourceId = "IDS_ERR_ScriptValidationFailed",
                Succeeded = false,
                Details = details.ToList()
            };
        }


        /// <summary>
        /// Contains the resource that should be used to display a message that explains what happend. If the
        /// operation succeedes it might me empty.
        /// </summary>
        public string MessageResourceId { get; set; }

        /// <summary>
        /// Contains the message that will be used if the MessageResourceId ist set to '~'
        /// </summary>
        public string Message { get; set; }

        /// <summary>
        /// Succeeded or not.
        /// </summary>
        public bool Succeeded { get; set; }

        /// <summary>
        /// Enumerates a list of details that explain the result in detail. In normal case este list is not
        /// filled. If there are failures this list contains info's about the errors.
        /// </summary>
        public ICollection<string> Details { get; set; }
    }
}
