/*
 * Binds to TranslationSource's indexer; for example the name "invalid_credentials" becomes the
 * path "[invalid_credentials]", read one way.
 */
using System.Windows.Data;

namespace NorvoLor
{
    public class LocalizationExtension : Binding
    {
        public LocalizationExtension(string name) : base("[" + name + "]")
        {
            this.Mode = BindingMode.OneWay;
            this.Source = TranslationSource.Instance;
        }
    }
}
