namespace IpPbx.Script.Model.Components.Descriptions
{
    /// <summary>
    /// This is implemented by classes that can handle their own Description Nodes
    /// </summary>
    public interface IDescription
    {
        /// <summary>
        /// Adds the description.
        /// </summary>
        /// <param name="description">The description.</param>
        void AddDescription(Description description);
    }
}
