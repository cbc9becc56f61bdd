using VellaTo.AlarmSystem;
using System;

namespace wellevex.Client
{
    /// <summary>
    /// This class is used to pass Information to a Popup Message.
    /// </summary>
    public class PopupMessageEventArgs:EventArgs
    {
        /// <summary>
        /// Title text shown at the top of the popup.
        /// </summary>
        public String PopupHead;
        public String PopupBody;
        /// <summary>
        /// Chooses the icon, which is taken from the alarm system's event log categories.
        /// </summary>
        public EventLogType IconType;
        /// <summary>
        /// Initializes a new instance of the <see cref="PopupMessageEventArgs" /> class.
        /// </summary>
        /// <param name="PopupHead">The popup head.</param>
        /// <param name="PopupBody">The popup body.</param>
        /// <param name="IconType">Type of the icon.</param>
        public PopupMessageEventArgs(string PopupHead, string PopupBody, EventLogType IconType)
        {
            this.PopupHead = PopupHead;
            this.PopupBody = PopupBody;
            this.IconType = IconType;
        }
    }
}
