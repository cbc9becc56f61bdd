/*
 * Shows the add-in's options as an Outlook property page and copies them both ways between the
 * controls and the OutlookAddinOptions object held by AddinModule.CurrentInstance. The constructor
 * fills the controls from those options, and UpdateSettings copies the controls back into the same
 * object. Every control change handler calls SetDirty(true) on the module, the Dirty event reports
 * the module's IsDirty flag, and Apply asks the module to save, so persisting happens in the
 * module, not here. The combo boxes encode groups of boolean flags as indexes, so
 * OptionsToControls and ControlsToOptions must keep the same index-to-flag table. Hiding the page
 * releases the module's property pages.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace IpPbxOutlookAddin
{
    [Guid("66D09FEA-E2BC-47F3-8444-99DA59E61355")]
    [ProgId("VelvodexOutlookAddin.VelvodexItPropertyPage")]
    public partial class PropertyPageVelvodexIt : AddinExpress.MSO.ADXOlPropertyPage, IOutlookAddinPropertyPage
    {
        public PropertyPageVelvodexIt() : base()
        {
            // The controls must exist before OptionsToControls fills them, so this call has to
            // come first; with no current module instance the options are null and the controls
            // keep their designer state.
            InitializeComponent();

            OptionsToControls(AddinModule.CurrentInstance?.Options);
        }

        public string PageCaption => "VelvodexIt!";

        /// <summary>
        /// Only writes the control values into the module's options object; it does not save them.
        /// </summary>
        public void UpdateSettings()
        {
            ControlsToOptions(AddinModule.CurrentInstance?.Options);
        }

        /// <summary>
        /// Outlook asks whether the page has unsaved changes, and the answer comes from the
        /// module's shared flag, or false when no module instance exists.
        /// </summary>
        private void VelvodexItPropertyPage_Dirty(object sender, AddinExpress.MSO.ADXDirtyEventArgs e)
        {
            e.Dirty = AddinModule.CurrentInstance?.IsDirty ?? false;
        }

        /// <summary>
        /// Saving is delegated to the module's SaveSettings; with no module instance nothing
        /// happens.
        /// </summary>
        private void VelvodexItPropertyPage_Apply(object sender, EventArgs e)
        {
            AddinModule.CurrentInstance?.SaveSettings();
        }

        /// <summary>
        /// The create-contact combo is enabled only while this index is not 0, so enablement is
        /// refreshed before the change is flagged.
        /// </summary>
        private void ComboBoxShowContactSelectedIndexChanged(object sender, EventArgs e)
        {
            this.UpdateControlDependencies();
            AddinModule.CurrentInstance?.SetDirty(true);
        }

        /// <summary>
        /// Like the other change handlers below, this only flags the module as dirty; the values
        /// are read later by ControlsToOptions.
        /// </summary>
        private void ComboBoxCreateContactForUnknownSelectedIndexChanged(object sender, EventArgs e)
        {
            AddinModule.CurrentInstance?.SetDirty(true);
        }

        private void ComboBoxJournalIncomingExternalSelectedIndexChanged(object sender, EventArgs e)
        {
            AddinModule.CurrentInstance?.SetDirty(true);
        }

        private void ComboBoxJournalIncomingInternalSelectedIndexChanged(object sender, EventArgs e)
        {
            AddinModule.CurrentInstance?.SetDirty(true);
        }

        private void ComboBoxJournalOutgoingFromOutlookSelectedIndexChanged(object sender, EventArgs e)
        {
            AddinModule.CurrentInstance?.SetDirty(true);
        }

        private void CheckBoxUseVoiceMailPlayerInExplorerCheckedChanged(object sender, EventArgs e)
        {
            AddinModule.CurrentInstance?.SetDirty(true);
        }

        private void CheckBoxUseVoiceMailPlayerInInspectorCheckedChanged(object sender, EventArgs e)
        {
            AddinModule.CurrentInstance?.SetDirty(true);
        }

        /// <summary>
        /// Each combo switch falls to its default branch for index 0 and for -1 (nothing selected),
        /// clearing every flag it owns, so an unselected combo is saved as off.
        /// </summary>
        private void ControlsToOptions(IpPbx.Client.Plugin.Outlook.RegistrySettings.OutlookAddinOptions options)
        {
            if (options == null)
            {
                return;
            }

            // Index table: 0 none, 1 external only, 2 internal only, 3 both. For example, index 3
            // sets both IdentifyExternalCall and IdentifyInternalCall to true.
            switch (this.comboBoxShowContact.SelectedIndex)
            {
                case 1:
                    options.IdentifyExternalCall = true;
                    options.IdentifyInternalCall = false;
                    break;
                case 2:
                    options.IdentifyExternalCall = false;
                    options.IdentifyInternalCall = true;
                    break;
                case 3:
                    options.IdentifyExternalCall = true;
                    options.IdentifyInternalCall = true;
                    break;
                default: // 0 or unknown value
                    options.IdentifyExternalCall = false;
                    options.IdentifyInternalCall = false;
                    break;
            }

            // True only for index 1; index 0 and no selection (-1) both give false.
            options.CreateNewContact = (1 == this.comboBoxCreateContactForUnknown.SelectedIndex);

            // This switch also writes ShowJournalInternalIncomingCall, but the internal-call
            // switch below runs afterwards and always assigns that flag, so its index decides the
            // final value.
            switch (this.comboBoxJournalIncomingExternal.SelectedIndex)
            {
                case 1:
                    options.JournalExternalIncomingCall = true;
                    options.ShowJournalExternalIncomingCall = false;
                    options.ShowJournalInternalIncomingCall = false;
                    break;
                case 2:
                    options.JournalExternalIncomingCall = true;
                    options.ShowJournalExternalIncomingCall = true;
                    options.ShowJournalInternalIncomingCall = true;
                    break;
                default: // 0 or unknown value
                    options.JournalExternalIncomingCall = false;
                    options.ShowJournalExternalIncomingCall = false;
                    options.ShowJournalInternalIncomingCall = false;
                    break;
            }

            switch (this.comboBoxJournalIncomingInternal.SelectedIndex)
            {
                case 1:
                    options.JournalInternalIncomingCall = true;
                    options.ShowJournalInternalIncomingCall = false;
                    break;
                case 2:
                    options.JournalInternalIncomingCall = true;
                    options.ShowJournalInternalIncomingCall = true;
                    break;
                default: // 0 or unknown value
                    options.JournalInternalIncomingCall = false;
                    options.ShowJournalInternalIncomingCall = false;
                    break;
            }

            // Index table: 1 success only, 2 always, 3 success and show, 4 always and show.
            // Success and Always are never both true after this switch; for example, index 4 gives
            // Success false, Always true and Show true.
            switch (this.comboBoxJournalOutgoingFromOutlook.SelectedIndex)
            {
                case 1:
                    options.JournalOutgoingCallSuccess = true;
                    options.JournalOutgoingCallAlways = false;
                    options.ShowJournalOutgoingCall = false;
                    break;
                case 2:
                    options.JournalOutgoingCallSuccess = false;
                    options.JournalOutgoingCallAlways = true;
                    options.ShowJournalOutgoingCall = false;
                    break;
                case 3:
                    options.JournalOutgoingCallSuccess = true;
                    options.JournalOutgoingCallAlways = false;
                    options.ShowJournalOutgoingCall = true;
                    break;
                case 4:
                    options.JournalOutgoingCallSuccess = false;
                    options.JournalOutgoingCallAlways = true;
                    options.ShowJournalOutgoingCall = true;
                    break;
                default: // 0 or unknown value
                    options.JournalOutgoingCallSuccess = false;
                    options.JournalOutgoingCallAlways = false;
                    options.ShowJournalOutgoingCall = false;
                    break;
            }

            options.UseVoiceMailPlayerInExplorer = this.checkBoxUseVoiceMailPlayerInExplorer.Checked;
            options.UseVoiceMailPlayerInInspector = this.checkBoxUseVoiceMailPlayerInInspector.Checked;
            options.VoiceMailDeletingEnabled = this.checkBoxVoiceMailDeletingEnabled.Checked;
            // decimal.ToInt32 drops any fractional part toward zero, so 12.7 becomes 12; the
            // Maximum set in InitializeComponent keeps the value at or below 10000.
            int value = decimal.ToInt32(this.numericUpDownDeleteStartDelay.Value);
            // Due to the constraints of the numeric up/down control we will never have a value less than zero, but double-check anyway
            options.VoiceMailDeleteStartDelay = value < 0 ? 0 : value;
        }

        /// <summary>
        /// Each flag combination is mapped to the index that ControlsToOptions would turn back into
        /// it, and any combination without an index falls to 0. For instance,
        /// JournalOutgoingCallSuccess and JournalOutgoingCallAlways both true shows index 0, which
        /// ControlsToOptions then saves as all three outgoing flags false.
        /// </summary>
        private void OptionsToControls(IpPbx.Client.Plugin.Outlook.RegistrySettings.OutlookAddinOptions options)
        {
            if (options == null)
            {
                return;
            }

            if (options.IdentifyExternalCall && !options.IdentifyInternalCall)
            {
                this.comboBoxShowContact.SelectedIndex = 1;
                this.comboBoxCreateContactForUnknown.SelectedIndex = options.CreateNewContact ? 1 : 0;
            }
            else if (!options.IdentifyExternalCall && options.IdentifyInternalCall)
            {
                this.comboBoxShowContact.SelectedIndex = 2;
                this.comboBoxCreateContactForUnknown.SelectedIndex = options.CreateNewContact ? 1 : 0;
            }
            else if (options.IdentifyExternalCall && options.IdentifyInternalCall)
            {
                this.comboBoxShowContact.SelectedIndex = 3;
                this.comboBoxCreateContactForUnknown.SelectedIndex = options.CreateNewContact ? 1 : 0;
            }
            else
            {
                // With no identification, the create-contact combo is reset to 0 whatever
                // CreateNewContact holds, so a stored true is written back as false by the next
                // ControlsToOptions.
                this.comboBoxShowContact.SelectedIndex = 0;
                this.comboBoxCreateContactForUnknown.SelectedIndex = 0;
            }

            if (options.JournalExternalIncomingCall && !options.ShowJournalExternalIncomingCall)
            {
                this.comboBoxJournalIncomingExternal.SelectedIndex = 1;
            }
            else if (options.JournalExternalIncomingCall && options.ShowJournalExternalIncomingCall)
            {
                this.comboBoxJournalIncomingExternal.SelectedIndex = 2;
            }
            else
            {
                // Also reached when ShowJournalExternalIncomingCall is true but
                // JournalExternalIncomingCall is false.
                this.comboBoxJournalIncomingExternal.SelectedIndex = 0;
            }

            if (options.JournalInternalIncomingCall && !options.ShowJournalInternalIncomingCall)
            {
                this.comboBoxJournalIncomingInternal.SelectedIndex = 1;
            }
            else if (options.JournalInternalIncomingCall && options.ShowJournalInternalIncomingCall)
            {
                this.comboBoxJournalIncomingInternal.SelectedIndex = 2;
            }
            else
            {
                this.comboBoxJournalIncomingInternal.SelectedIndex = 0;
            }

            if (options.JournalOutgoingCallSuccess && !options.JournalOutgoingCallAlways && !options.ShowJournalOutgoingCall)
            {
                this.comboBoxJournalOutgoingFromOutlook.SelectedIndex = 1;
            }
            else if (!options.JournalOutgoingCallSuccess && options.JournalOutgoingCallAlways && !options.ShowJournalOutgoingCall)
            {
                this.comboBoxJournalOutgoingFromOutlook.SelectedIndex = 2;
            }
            else if (options.JournalOutgoingCallSuccess && !options.JournalOutgoingCallAlways && options.ShowJournalOutgoingCall)
            {
                this.comboBoxJournalOutgoingFromOutlook.SelectedIndex = 3;
            }
            else
            if (!options.JournalOutgoingCallSuccess && options.JournalOutgoingCallAlways && options.ShowJournalOutgoingCall)
            {
                this.comboBoxJournalOutgoingFromOutlook.SelectedIndex = 4;
            }
            else
            {
                this.comboBoxJournalOutgoingFromOutlook.SelectedIndex = 0;
            }

            this.checkBoxUseVoiceMailPlayerInExplorer.Checked = options.UseVoiceMailPlayerInExplorer;
            this.checkBoxUseVoiceMailPlayerInInspector.Checked = options.UseVoiceMailPlayerInInspector;
            this.checkBoxVoiceMailDeletingEnabled.Checked = options.VoiceMailDeletingEnabled;
            // Assigning NumericUpDown.Value outside the control's Minimum to Maximum range throws
            // ArgumentOutOfRangeException, so the stored delay must lie in that range, whose
            // Maximum is 10000.
            this.numericUpDownDeleteStartDelay.Value = options.VoiceMailDeleteStartDelay;

            // Runs last so that enablement matches the checkbox and combo values just set.
            this.UpdateControlDependencies();
        }

        /// <summary>
        /// Enables the delay box only while deleting is checked, and enables the create-contact
        /// combo whenever the show-contact index is not 0, including -1 when nothing is selected.
        /// </summary>
        private void UpdateControlDependencies()
        {
            this.numericUpDownDeleteStartDelay.Enabled = this.checkBoxVoiceMailDeletingEnabled.Checked;
            this.comboBoxCreateContactForUnknown.Enabled = this.comboBoxShowContact.SelectedIndex != 0;
        }

        /// <summary>
        /// Refreshes the delay box's enablement before flagging the change.
        /// </summary>
        private void CheckBoxVoiceMailDeletingEnabledCheckedChanged(object sender, EventArgs e)
        {
            this.UpdateControlDependencies();
            AddinModule.CurrentInstance?.SetDirty(true);
        }

        private void numericUpDownDeleteStartDelayValueChanged(object sender, EventArgs e)
        {
            AddinModule.CurrentInstance?.SetDirty(true);
        }

        /// <summary>
        /// Flags the page dirty on every key press, including keys that leave the value unchanged.
        /// </summary>
        private void numericUpDownDeleteStartDelayKeyPress(object sender, KeyPressEventArgs e)
        {
            AddinModule.CurrentInstance?.SetDirty(true);
        }

        /// <summary>
        /// Only the change to hidden releases the pages; becoming visible does nothing here.
        /// </summary>
        private void PropertyPageVelvodexIt_VisibleChanged(object sender, EventArgs e)
        {
            if (!this.Visible)
            {
                AddinModule.CurrentInstance.ReleasePropertyPages();
            }
        }
    }
}
