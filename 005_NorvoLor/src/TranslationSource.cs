/*
 * Serves localized strings to WPF bindings through a single shared instance. Raising
 * PropertyChanged with an empty name tells WPF that every property, including indexer values, has
 * changed, so all bound texts are read again in the current culture.
 */
using System.ComponentModel;

namespace NorvoLor
{
    public class TranslationSource : INotifyPropertyChanged
    {
        private static readonly TranslationSource instance = new TranslationSource();

        public static TranslationSource Instance
        {
            get { return instance; }
        }

        public string this[string key]
        {
            get
            {
                return CollaborationTool.GetStringRes(key);
            }
        }

        public bool PropertyChangedBound { get { return this.PropertyChanged != null; } }

        public void FirePropertyChangedEvent()
        {
            // Invokes the handler without a null check, which is why CollaborationTool first asks
            // PropertyChangedBound.
            PropertyChanged(this, new PropertyChangedEventArgs(string.Empty));
        }

        public event PropertyChangedEventHandler PropertyChanged;
    }
}
