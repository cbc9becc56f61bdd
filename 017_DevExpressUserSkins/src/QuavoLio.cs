/*
 * Provides a fixed pair of strings through a property.
 */
namespace DevExpress.UserSkins {
	public class QuavoLio
	{
        public QuavoLio() { }

        /// <summary>
        /// Each read builds and returns a new two-element array.
        /// </summary>
        public string[] SkinInfo1 { get => new string[] { "Brirenix", "brirenix." }; }
    }
}
