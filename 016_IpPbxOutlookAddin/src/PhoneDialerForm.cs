using IpPbxOutlookAddin.Properties;
using Microsoft.Office.Interop.Outlook;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using SWConfigDataSharedLib.Tracing;
using System.Text.RegularExpressions;
using Exception = System.Exception;

namespace IpPbxOutlookAddin
{
	/// <summary>Oberflächenklasse für den Telefonwählassistent.</summary>
	/// <remarks>Nutzt die Klasse AddinModule.</remarks>
	/// <seealso cref="AddinModule"/>
	/// <seealso cref="PhoneDialerFormStatusHandler"/>
	public class PhoneDialerForm : Form
	{
		/// <summary>
		/// Standardbreite für nicht skalierte Schriftanzeigen (Dialogbreite = 240).
		/// </summary>
		private const int DefaultFormWidth = 240;
		/// <summary>
		/// Standardhöhe für nicht skalierte Schriftanzeigen (Dialoghöhe = 210).
		/// </summary>
		private const int DefaultFormHeight = 210;

		/// <summary>
		/// The TraceLevel switch falls back to level 2 when the configuration sets no value.
		/// </summary>
		private static STraceInfo trace = new STraceInfo(new TraceSwitch("TraceLevel", "TraceLevel", "2"), typeof(PhoneDialerForm), false);

		private PhoneDialerFormStatusHandler phoneDialerFormStatus;
		private bool textBoxNameTextChangedEventActive;
		private string oldTextBoxNameText;
		private bool textBoxNameDeleteKeyHit;
		private UserData userData;

		private AddinModule addIn;
		private PhoneDialerSettings settings;

		private ArrayList numberNameLabels;
		private ArrayList numberValueLabels;

		/// <summary>
		/// Percentage DPI capacity as a number
		/// </summary>
		public int DpiPercent
		{
			get
			{
				int dpiPercent = 0;
				using (Graphics g = this.CreateGraphics())
				{
					// Only the horizontal DPI is used. For example, 120 DPI gives 125 and 144 DPI
					// gives 150. A new Graphics is created on every read, so callers read this
					// once into a local.
					dpiPercent = (int)g.DpiX * 100 / 96;
				}
				return dpiPercent;
			}
		}

		private PhoneDialerForm()
		{
			trace.TraceInfo("CTor");
			phoneDialerFormStatus = new PhoneDialerFormStatusHandler();
			phoneDialerFormStatus.StatusChanged += new EventHandler<StatusChangedEventArgs>(PhoneDialerFormStatusStatusChanged);
			textBoxNameTextChangedEventActive = true;
			oldTextBoxNameText = String.Empty;
			textBoxNameDeleteKeyHit = false;
			userData = new UserData();
			settings = new PhoneDialerSettings();
			numberNameLabels = new ArrayList();
			numberValueLabels = new ArrayList();

			InitializeComponent();
			// This needs the controls from InitializeComponent, because it fills comboBoxPrefix.
			InitializeSettings();
			Icon = Resources.phone;
			trace.TraceInfo("CTor Done");
		}

		/// <summary>Initialisiert eine neue Instanz der <see cref="PhoneDialerForm"/>-Klasse.</summary>
		/// <param name="addIn">Die <see cref="AddinModule"/>-Instanz der Addinerweiterung.</param>
		public PhoneDialerForm(AddinModule addIn) : this()
		{
			trace.TraceInfo("CTor(IpPbxOutlookAddin.AddinModule)");
			if (addIn == null)
			{
				trace.TraceInfo("CTor: Argument 'addIn' is null -> throwing ArgumentNullException");
				trace.TraceInfo("CTor(IpPbxOutlookAddin.AddinModule) done");
				throw new ArgumentNullException("addIn");
			}
			this.addIn = addIn;
			trace.TraceInfo("CTor(IpPbxOutlookAddin.AddinModule) done");
		}

		/// <summary>Initialisiert eine neue Instanz der <see cref="PhoneDialerForm"/>-Klasse.</summary>
		/// <param name="mailItem">Das <see cref="MailItem"/>-Objekt eines Eingangs- bzw. Ausgangselement(e)s.</param>
		/// <param name="addIn">Die <see cref="AddinModule"/>-Instanz der Addinerweiterung.</param>
		public PhoneDialerForm(AddinModule addIn, MailItem mailItem) : this(addIn)
		{
			trace.TraceInfo("CTor(IpPbxOutlookAddin.AddinModule, Outlook.MailItem)");
			SetItem(mailItem);
			trace.TraceInfo("CTor(IpPbxOutlookAddin.AddinModule, Outlook.MailItem) done");
		}

		/// <summary>Initialisiert eine neue Instanz der <see cref="PhoneDialerForm"/>-Klasse.</summary>
		/// <param name="addIn">Die <see cref="AddinModule"/>-Instanz der Addinerweiterung.</param>
		/// <param name="appointmentItem">Das <see cref="AppointmentItem"/>-Objekt eines Terminelement(e)s.</param>
		public PhoneDialerForm(AddinModule addIn, AppointmentItem appointmentItem) : this(addIn)
		{
			trace.TraceInfo("CTor (IpPbxOutlookAddin.AddinModule, Outlook.AppointmentItem)");
			SetItem(appointmentItem);
			trace.TraceInfo("CTor (IpPbxOutlookAddin.AddinModule, Outlook.AppointmentItem) done");
		}

		/// <summary>Initialisiert eine neue Instanz der <see cref="PhoneDialerForm"/>-Klasse.</summary>
		/// <param name="addIn">Die <see cref="AddinModule"/>-Instanz der Addinerweiterung.</param>
		/// <param name="contactItem">Das <see cref="ContactItem"/>-Objekt eines Kontaktelement(e)s.</param>
		public PhoneDialerForm(AddinModule addIn, ContactItem contactItem) : this(addIn)
		{
			trace.TraceInfo("CTor (IpPbxOutlookAddin.AddinModule, Outlook.ContactItem)");
			SetItem(contactItem);
			trace.TraceInfo("CTor (IpPbxOutlookAddin.AddinModule, Outlook.ContactItem) done");
		}

		/// <summary>Initialisiert eine neue Instanz der <see cref="PhoneDialerForm"/>-Klasse.</summary>
		/// <param name="addIn">Die <see cref="AddinModule"/>-Instanz der Addinerweiterung.</param>
		/// <param name="meetingItem">Das <see cref="MeetingItem"/>-Objekt eines Besprechungselement(e)s.</param>
		public PhoneDialerForm(AddinModule addIn, MeetingItem meetingItem) : this(addIn)
		{
			trace.TraceInfo("CTor (IpPbxOutlookAddin.AddinModule, Outlook.MeetingItem)");
			SetItem(meetingItem);
			trace.TraceInfo("CTor (IpPbxOutlookAddin.AddinModule, Outlook.MeetingItem) done");
		}

		/// <summary>Initialisiert eine neue Instanz der <see cref="PhoneDialerForm"/>-Klasse.</summary>
		/// <param name="addIn">Die <see cref="AddinModule"/>-Instanz der Addinerweiterung.</param>
		/// <param name="taskItem">Das <see cref="TaskItem"/>-Objekt eines Aufgabenelement(e)s.</param>
		public PhoneDialerForm(AddinModule addIn, TaskItem taskItem) : this(addIn)
		{
			trace.TraceInfo("CTor (IpPbxOutlookAddin.AddinModule, Outlook.TaskItem)");
			SetItem(taskItem);
			trace.TraceInfo("CTor (IpPbxOutlookAddin.AddinModule, Outlook.TaskItem) done");
		}

		/// <summary>Initialisiert eine neue Instanz der <see cref="PhoneDialerForm"/>-Klasse.</summary>
		/// <param name="addIn">Die <see cref="AddinModule"/>-Instanz der Addinerweiterung.</param>
		/// <param name="taskRequestItem">Das <see cref="TaskRequestItem"/>-Objekt einer Aufgabenanforderung.</param>
		public PhoneDialerForm(AddinModule addIn, TaskRequestItem taskRequestItem) : this(addIn)
		{
			trace.TraceInfo("CTor (IpPbxOutlookAddin.AddinModule, Outlook.TaskRequestItem)");
			SetItem(taskRequestItem);
			trace.TraceInfo("CTor (IpPbxOutlookAddin.AddinModule, Outlook.TaskRequestItem) done");
		}

		/// <summary>Initialisiert eine neue Instanz der <see cref="PhoneDialerForm"/>-Klasse.</summary>
		/// <param name="addIn">Die <see cref="AddinModule"/>-Instanz der Addinerweiterung.</param>
		/// <param name="taskRequestAcceptItem">Das <see cref="TaskRequestAcceptItem"/>-Objekt einer Aufgabenanforderungsannahme.</param>
		public PhoneDialerForm(AddinModule addIn, TaskRequestAcceptItem taskRequestAcceptItem) : this(addIn)
		{
			trace.TraceInfo("CTor (IpPbxOutlookAddin.AddinModule, Outlook.TaskRequestAcceptItem)");
			SetItem(taskRequestAcceptItem);
			trace.TraceInfo("CTor (IpPbxOutlookAddin.AddinModule, Outlook.TaskRequestAcceptItem) done");
		}

		/// <summary>Initialisiert eine neue Instanz der <see cref="PhoneDialerForm"/>-Klasse.</summary>
		/// <param name="addIn">Die <see cref="AddinModule"/>-Instanz der Addinerweiterung.</param>
		/// <param name="taskRequestDeclineItem">Das <see cref="TaskRequestDeclineItem"/>-Objekt einer Aufgabenanforderungsablehnung.</param>
		public PhoneDialerForm(AddinModule addIn, TaskRequestDeclineItem taskRequestDeclineItem) : this(addIn)
		{
			trace.TraceInfo("CTor (AddinModule / TaskRequestDeclineItem)");
			SetItem(taskRequestDeclineItem);
			trace.TraceInfo("CTor (AddinModule / TaskRequestDeclineItem) Done");
		}

		/// <summary>Initialisiert eine neue Instanz der <see cref="PhoneDialerForm"/>-Klasse.</summary>
		/// <param name="addIn">Die <see cref="AddinModule"/>-Instanz der Addinerweiterung.</param>
		/// <param name="journalItem">Das <see cref="JournalItem"/>-Objekt eines Journalelement(e)s.</param>
		public PhoneDialerForm(AddinModule addIn, JournalItem journalItem) : this(addIn)
		{
			trace.TraceInfo("CTor (AddinModule / JournalItem)");
			SetItem(journalItem);
			trace.TraceInfo("CTor (AddinModule / JournalItem) Done");
		}

		/// <summary>Initialisiert eine neue Instanz der <see cref="PhoneDialerForm"/>-Klasse.</summary>
		/// <param name="addIn">The <see cref="AddinModule"/>-Instanz of the Addin.</param>
		/// <param name="callbackNumber">The calling back number.</param>
		/// <param name="name">Displayed name (default: null)</param>
		/// <remarks>This Ctor can be useful for testing purpose.</remarks>
		public PhoneDialerForm(AddinModule addIn, string callbackNumber, string name = null) : this(addIn)
		{
			trace.TraceInfo("CTor (CallbackNumber: {0} / Name: {1})", callbackNumber, name);
			SetItem(callbackNumber, name);
			trace.TraceInfo("CTor (CallbackNumber: {0} / Name: {1}) Done", callbackNumber, name);
		}

		#region public methods

		/// <summary>
		/// Setzt die Oberflächenelemente der Oberflächenklasse <see cref="PhoneDialerForm"/> auf die Standardwerte oder anhand der aktuellen Statusinformation.
		/// </summary>
		/// <param name="status">Die neue <see cref="PhoneDialerFormStatus"/>-Struktur.</param>
		public void ResetForm(PhoneDialerFormStatus status = PhoneDialerFormStatus.Unresolved)
		{
			trace.TraceInfo("ResetForm", "({0})", status);
			int dpiPercent = DpiPercent;
            // At 150 percent the default size becomes 315 by 360.
            Height = DefaultFormHeight * dpiPercent / 100;
            Width = DefaultFormWidth * dpiPercent / 100;
			labelStatus.Visible = true;
			labelFaxStatus.Visible = false;

			// A ResolvedWithNumber status leaves the status text unchanged.
			// SetTelephoneNumberLabels sets that text itself.
			if (status == PhoneDialerFormStatus.Unresolved)
			{
				labelStatus.Text = Resources.labelStatusText_Unresolved;
			}
			else if (status == PhoneDialerFormStatus.ResolvedWithoutNumber)
			{
				labelStatus.Text = Resources.labelStatusText_ResolvedWithoutNumber;
			}
			trace.TraceInfo("ResetForm", "({0}) done", status);
		}
		#endregion

		#region private methods
		#region eventhandlers

		/// <summary>
		/// Die Behandlungsroutine für das <see cref="PhoneDialerForm.FormClosed"/>-Ereignis der <see cref="PhoneDialerForm"/>-Klasse.
		/// </summary>
		/// <param name="sender">Die Quelle des Ereignisses.</param>
		/// <param name="e">Ein <see cref="FormClosedEventArgs"/>-Objekt, das die Ereignisdaten enthält.</param>
		/// <remarks>Speichert die aktuelle Bildschirmpositionen der <see cref="PhoneDialerForm"/>-Klasse in den <see cref="PhoneDialerSettings"/> und deren Registrywerte.</remarks>
		private void PhoneDialerForm_FormClosed(object sender, FormClosedEventArgs e)
		{
			settings.X = Location.X;
			settings.Y = Location.Y;
			settings.SaveToRegistry(PhoneDialerSettingsSave.Position);
			// The form disposes itself when it closes, so each dialog needs a new instance.
			base.Dispose();
		}

		/// <summary>
		/// Die Behandlungsroutine für das <see cref="Button.Click"/>-Ereignis des Adressbuchbutton der <see cref="PhoneDialerForm"/>-Klasse.
		/// </summary>
		/// <param name="sender">Die Quelle des Ereignisses.</param>
		/// <param name="e">Ein <see cref="EventArgs"/>-Objekt, das die Ereignisdaten enthält.</param>
		/// <remarks>Zeigt den Adressbuchdialog von <b>Microsoft Outlook</b> an.</remarks>
		private void ButtonAddressbookClick(object sender, EventArgs e)
		{
			trace.TraceInfo("ButtonAddressbookClick");
			try
			{
				DisplayAddressBook();
			}
			catch (Exception ex)
			{
				trace.TraceException(ex, true);
			}
			trace.TraceInfo("ButtonAddressbookClick Done");
		}

		/// <summary>
		/// Die Behandlungsroutine für das <see cref="Button.Click"/>-Ereignis des Namensauflösungsbutton der <see cref="PhoneDialerForm"/>-Klasse.
		/// </summary>
		/// <param name="sender">Die Quelle des Ereignisses.</param>
		/// <param name="e">Ein <see cref="EventArgs"/>-Objekt, das die Ereignisdaten enthält.</param>
		private void ButtonResolveClick(object sender, EventArgs e)
		{
			trace.TraceInfo("ButtonResolveClick");
			// Whitespace-only text still gets resolved here, although the button is disabled for
			// it.
			if (!String.IsNullOrEmpty(textBoxName.Text))
			{
				try
				{
					ResolveUser(textBoxName.Text);
				}
				catch (Exception ex)
				{
					trace.TraceException(ex, true);
				}
			}
			trace.TraceInfo("ButtonResolveClick Done");
		}

        /// <summary>Handles the <see cref="Button.Click"/>-event of the remove prefix button of the <see cref="PhoneDialerForm"/>-class.</summary>
        /// <param name="sender">The event source.</param>
        /// <param name="e">An <see cref="EventArgs"/>-object that contains the event data.</param>
        /// <remarks>Removes the prefix from the <see cref="ComboBox.Items"/>-collectionproperty of the <see cref="comboBoxPrefix"/>-control.</remarks>
        private void ButtonRemovePrefixClick(object sender, EventArgs e)
		{
			trace.TraceInfo("ButtonRemovePrefixClick");
			try
			{
				int index = comboBoxPrefix.SelectedIndex;
				if (comboBoxPrefix.Items.Count > 0 && index != -1)
				{
					// Removing at the same index from both lists depends on comboBoxPrefix.Items
					// and settings.ProjectCodes staying in the same order. ReloadPrefixCombo and
					// InitializeSettings fill the combo from that list in order.
					comboBoxPrefix.Items.RemoveAt(index);
					settings.ProjectCodes.RemoveAt(index);
					settings.SaveToRegistry(PhoneDialerSettingsSave.ProjectCodes);
				}
			}
			catch (Exception ex)
			{
				trace.TraceException(ex, true);
			}
			finally
			{
				// This runs even when removal fails. The empty text makes
				// ComboBoxPrefixTextChanged disable the remove button again.
				comboBoxPrefix.Text = String.Empty;
			}
			trace.TraceInfo("ButtonRemovePrefixClick Done");
		}

		/// <summary>Handles the <see cref="Control.Click"/>-event of the number label of the <see cref="PhoneDialerForm"/>-class.</summary>
		/// <param name="sender">The event source.</param>
		/// <param name="e">An <see cref="EventArgs"/>-object that contains the event data.</param>
		/// <remarks>Calls the clicked number with the current prefix and closes the dialog.</remarks>
		private void TelephoneNumberLabelClick(object sender, EventArgs e)
		{
			// The prefix is read before Close because GetCurrentPrefix can reorder the project
			// codes while the combo still exists. The dialog closes whether or not the call
			// succeeds.
			trace.TraceInfo("TelephoneNumberLabelClick");

			// Call the user
			PhoneDialerFormHelper.CallUser((sender as Label).Text, GetCurrentPrefix());

            // Close the dialog
            Close();

			trace.TraceInfo("TelephoneNumberLabelClick Done");
		}

		/// <summary>Handles the <see cref="Control.Click"/>-event of the fax number label of the <see cref="PhoneDialerForm"/>-class.</summary>
		/// <param name="sender">The event source.</param>
		/// <param name="e">An <see cref="EventArgs"/>-object that contains the event data.</param>
		/// <remarks>Starts a fax to the clicked number and closes the dialog.</remarks>
		private void FaxNumberLabelClick(object sender, EventArgs e)
		{
			// The fax is started with the userData of the last resolved person.
			trace.TraceInfo("FaxNumberLabelClick");

			// Call the user
			PhoneDialerFormHelper.FaxUser((sender as Label).Text, userData);

			// Close the dialog
			Close();

			trace.TraceInfo("FaxNumberLabelClick Done");
		}

		/// <summary>
		/// Handles the <see cref="TextBox.TextChanged"/> of the Name textbox of the <see cref="PhoneDialerForm"/>-class.
		/// </summary>
		/// <param name="sender">The event source.</param>
		/// <param name="e">An <see cref="EventArgs"/>-object that contains the event data.</param>
		private void TextBoxNameTextChanged(object sender, EventArgs e)
		{
			trace.TraceInfo("TextBoxNameTextChanged", "Text = {0}, Old Text = {1}", textBoxName.Text, oldTextBoxNameText);

			if (textBoxNameTextChangedEventActive)
			{
				if (textBoxName.Text != oldTextBoxNameText)
				{
					trace.TraceInfo("textBoxNameTextChangedEventActive == true");
					// This undoes the underlined font that SetUser applies to a resolved name,
					// because any real edit makes the name unresolved again.
					textBoxName.Font = new Font("Microsoft Sans Serif", 8.25F);

					trace.TraceInfo("TextBoxNameTextChanged", "Status = {0}", phoneDialerFormStatus.Status);
					if (phoneDialerFormStatus.Status == PhoneDialerFormStatus.ResolvedWithNumber ||
						phoneDialerFormStatus.Status == PhoneDialerFormStatus.ResolvedWithoutNumber)
					{
						// With a resolved name showing, one Delete-type key empties the whole box
						// instead of editing the resolved name. The inner TextChanged this causes
						// is suppressed, and the reset below runs once.
						if (textBoxNameDeleteKeyHit)
						{
							trace.TraceInfo("Clearing Name TextBox");
							SetTextBoxNameText(String.Empty);
						}
					}

					trace.TraceInfo("Resetting Form");
					phoneDialerFormStatus.Status = PhoneDialerFormStatus.Unresolved;
					RemoveTelephoneNumberLabels();
					ResetForm();
                    if (String.IsNullOrEmpty(textBoxName.Text.Trim()))
                    {
						buttonResolveName.Enabled = false;
                        trace.TraceInfo("Resolve button disabled");
                    }
                    else
                    {
						buttonResolveName.Enabled = true;
                        trace.TraceInfo("Resolve button enabled");
                    }
				}
			}
			// This runs even while the event is suppressed, so the next user edit is compared
			// against text that was set in code, not against older typed text.
			oldTextBoxNameText = textBoxName.Text;
			trace.TraceInfo("TextBoxNameTextChanged(object, EventArgs) done");
		}

		/// <summary>
		/// Handles the <see cref="TextBox.KeyPress"/> of the Name textbox of the <see cref="PhoneDialerForm"/>-class.
		/// </summary>
		/// <param name="sender">The event source.</param>
		/// <param name="e">An <see cref="EventArgs"/>-object that contains the event data.</param>
		private void TextBoxNameKeyPress(object sender, KeyPressEventArgs e)
		{
			trace.TraceInfo("TextBoxNameKeyPress(object, KeyPressEventArgs)");
			if (e.KeyChar == '\r')
			{
				// Enter starts resolution even while the resolve button is disabled. Only an empty
				// box stops it.
				ButtonResolveClick(sender, e);
			}
			trace.TraceInfo("TextBoxNameKeyPress(object, KeyPressEventArgs) done");
		}

		/// <summary>
		/// Set the <see cref="textBoxNameDeleteKeyHit"/> variable for the <see cref="TextBoxNameTextChanged(object, EventArgs)"/> method.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void TextBoxNameKeyDown(object sender, KeyEventArgs e)
		{
			trace.TraceInfo("TextBoxNameKeyDown(object, KeyEventArgs)");
			// Only these three key values set the flag, and any other key clears it. So only the
			// most recent key decides whether TextChanged clears the name.
			if (e.KeyValue == 0x2E || e.KeyValue == 0x08 || e.KeyValue == 0x0C)
			{
				textBoxNameDeleteKeyHit = true;
			}
			else
			{
				textBoxNameDeleteKeyHit = false;
			}
			trace.TraceInfo("TextBoxNameKeyDown(object, KeyEventArgs) done");
		}

		/// <summary>
		/// Enables or disables the remove prefix button depending on the project code text.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void ComboBoxPrefixTextChanged(object sender, EventArgs e)
		{
			trace.TraceInfo("ComboBoxPrefixTextChanged(object, EventArgs)");
			if (String.IsNullOrEmpty(comboBoxPrefix.Text))
			{
				buttonRemovePrefix.Enabled = false;
				buttonRemovePrefix.Image = Resources.deleteentry_disabled;
			}
			else
			{
				buttonRemovePrefix.Enabled = true;
				buttonRemovePrefix.Image = Resources.deleteentry;
			}
			trace.TraceInfo("ComboBoxPrefixTextChanged(object, EventArgs) done");
		}

		/// <summary>
		/// Allows only numbers and backspace.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void ComboBoxPrefixKeyPress(object sender, KeyPressEventArgs e)
		{
			trace.TraceInfo("ComboBoxPrefixKeyPress(object, KeyPressEventArgs)");
			base.OnKeyPress(e);

			// Numbers only
			if (!Char.IsDigit(e.KeyChar) && e.KeyChar != 0x08)
			{
				// Only key presses are filtered here. Text can still arrive by autocomplete or
				// paste, so GetCurrentPrefix strips '*' and '#' separately. Char.IsDigit also
				// accepts non-ASCII decimal digits.
				e.Handled = true;
			}
			trace.TraceInfo("ComboBoxPrefixKeyPress(object, KeyPressEventArgs) done");
		}

		/// <summary>
		/// Handles the <see cref="PhoneDialerFormStatusHandler.StatusChanged"/> of the <see cref="PhoneDialerForm"/>-class.
		/// </summary>
		/// <param name="sender">The event source.</param>
		/// <param name="e">An <see cref="StatusChangedEventArgs"/>-object that contains the event data.</param>
		public void PhoneDialerFormStatusStatusChanged(object sender, StatusChangedEventArgs e)
		{
			trace.TraceInfo("PhoneDialerFormStatusStatusChanged");
			if (e == null)
			{
				trace.TraceInfo("Argument 'e' is null -> throwing ArgumentNullException");
				trace.TraceInfo("(object, StatusChangedEventArgs) done");
				throw new ArgumentNullException("e");
			}
			trace.TraceInfo("PhoneDialerFormStatusStatusChanged", "Status = {0}, OldStatus = {1}", e.Status, e.OldStatus);
			// This keeps the number labels consistent with the status. Moving to Unresolved clears
			// them only if numbers were shown. ResolvedWithoutNumber also sets the status text,
			// and a fresh ResolvedWithNumber only drops the labels of the previous person.
			if (e.Status == PhoneDialerFormStatus.Unresolved)
			{
				if (e.OldStatus == PhoneDialerFormStatus.ResolvedWithNumber)
				{
					trace.TraceInfo("Reset Form and remove number labels");
					ResetForm();
					RemoveTelephoneNumberLabels();
				}
			}
			else if (e.Status == PhoneDialerFormStatus.ResolvedWithoutNumber)
			{
				trace.TraceInfo("Reset Form");
				ResetForm(PhoneDialerFormStatus.ResolvedWithoutNumber);
				if (e.OldStatus == PhoneDialerFormStatus.ResolvedWithNumber)
				{
					trace.TraceInfo("Remove number labels");
					RemoveTelephoneNumberLabels();
				}
			}
			else if (e.Status == PhoneDialerFormStatus.ResolvedWithNumber)
			{
				if (e.OldStatus == PhoneDialerFormStatus.ResolvedWithNumber)
				{
					trace.TraceInfo("Remove number labels");
					RemoveTelephoneNumberLabels();
				}
			}
			trace.TraceInfo("PhoneDialerFormStatusStatusChanged Done");
		}
		#endregion
		#region Methods for PhoneDialerForm Object initialization
		/// <summary>
		/// Sets the <see cref="PhoneDialerForm"/>-Object up with the primary telephone number of the <see cref="MailItem"/>.
		/// </summary>
		/// <param name="mailItem">The <see cref="MailItem"/>.</param>
		private void SetItem(MailItem mailItem)
		{
			trace.TraceInfo("SetItem (Outlook.MailItem)");

			if (mailItem == null)
			{
				trace.TraceInfo("Argument 'mailItem' is null");
				trace.TraceInfo("SetItem (Outlook.MailItem) done");
				return;
			}

			try
			{
				// A string MAPI property of the mail is used as the lookup text for ResolveUser.
				// An empty value, or a value that is not a string, does nothing.
				string primaryPhoneNumber = mailItem.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x0C1A001F") as string;
				if (!String.IsNullOrEmpty(primaryPhoneNumber))
				{
					ResolveUser(primaryPhoneNumber);
				}
			}
			catch (Exception ex)
			{
				trace.TraceException(ex, true);
			}
			trace.TraceInfo("SetItem (Outlook.MailItem) done");
		}

		/// <summary>
		/// Sets the <see cref="PhoneDialerForm"/>-Object up with the phone number property of the <see cref="AppointmentItem"/>.
		/// </summary>
		/// <param name="appointmentItem">The <see cref="AppointmentItem"/>.</param>
		private void SetItem(AppointmentItem appointmentItem)
		{
			trace.TraceInfo("SetItem (Outlook._AppointmentItem)");

			if (appointmentItem != null)
			{
				// Errors from reading the property or from resolving are only traced, so the
				// dialog still opens unresolved.
				try
				{
					// Load phone number property of an exchange appointment
					string primaryPhoneNumber = appointmentItem.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x0C1F001F") as string;
					if (!String.IsNullOrEmpty(primaryPhoneNumber))
					{
						ResolveUser(primaryPhoneNumber);
					}
				}
				catch (Exception ex)
				{
					trace.TraceException(ex, true);
				}
			}
			trace.TraceInfo("SetItem (Outlook._AppointmentItem) done");
		}

		/// <summary>
		/// Sets the <see cref="PhoneDialerForm"/>-Object up with <see cref="ContactItem"/>.
		/// </summary>
		/// <param name="contactItem">The <see cref="ContactItem"/>.</param>
		private void SetItem(ContactItem contactItem)
		{
			trace.TraceInfo("SetItem (Outlook._ContactItem)");

			if (contactItem != null)
			{
				// A contact with a blank FileAs is ignored and leaves the form unresolved.
				if (!string.IsNullOrWhiteSpace(contactItem.FileAs))
				{
					SetUser(contactItem);
				}
			}
			trace.TraceInfo("SetItem (Outlook._ContactItem) done");
		}

		/// <summary>
		/// Sets the <see cref="PhoneDialerForm"/>-Object up with <see cref="MeetingItem.SenderEmailAddress"/>.
		/// </summary>
		/// <param name="meetingItem">The <see cref="MeetingItem"/>.</param>
		private void SetItem(MeetingItem meetingItem)
		{
			trace.TraceInfo("SetItem (Outlook._MeetingItem)");

			if (meetingItem != null)
			{
				if (!string.IsNullOrWhiteSpace(meetingItem.SenderEmailAddress))
				{
					ResolveUser(meetingItem.SenderEmailAddress);
				}
			}
			trace.TraceInfo("SetItem (Outlook._MeetingItem) done");
		}

		/// <summary>
		/// Sets the <see cref="PhoneDialerForm"/>-Object up with the primary telephone number of the <see cref="TaskItem"/>.
		/// </summary>
		/// <param name="taskItem">The <see cref="TaskItem"/>.</param>
		private void SetItem(TaskItem taskItem)
		{
			trace.TraceInfo("SetItem (Outlook._TaskItem)");

			if (taskItem != null)
			{
				try
				{
					string primaryPhoneNumber = taskItem.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x0C1A001F") as string;
					if (!String.IsNullOrWhiteSpace(primaryPhoneNumber))
					{
						ResolveUser(primaryPhoneNumber);
					}
				}
				catch (Exception ex)
				{
					trace.TraceException(ex, true);
				}
			}
			trace.TraceInfo("SetItem (Outlook._TaskItem) done");
		}

		/// <summary>
		/// Sets the <see cref="PhoneDialerForm"/>-Object up with the primary telephone number of the <see cref="TaskRequestItem"/>.
		/// </summary>
		/// <param name="taskRequestItem">The <see cref="TaskRequestItem"/>.</param>
		private void SetItem(TaskRequestItem taskRequestItem)
		{
			trace.TraceInfo("SetItem (Outlook._TaskRequestItem)");
			if (taskRequestItem != null)
			{
				try
				{
					string primaryPhoneNumber = taskRequestItem.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x0C1A001F") as string;
					if (!String.IsNullOrWhiteSpace(primaryPhoneNumber))
					{
						ResolveUser(primaryPhoneNumber);
					}
				}
				catch (Exception ex)
				{
					trace.TraceException(ex, true);
				}
			}
			trace.TraceInfo("SetItem (Outlook._TaskRequestItem) done");
		}

		/// <summary>
		/// Sets the <see cref="PhoneDialerForm"/>-Object up with the primary telephone number of the <see cref="TaskRequestAcceptItem"/>.
		/// </summary>
		/// <param name="taskRequestAcceptItem">The <see cref="TaskRequestAcceptItem"/>.</param>
		private void SetItem(TaskRequestAcceptItem taskRequestAcceptItem)
		{
			trace.TraceInfo("SetItem (Outlook._TaskRequestAcceptItem)");
			if (taskRequestAcceptItem != null)
			{
				try
				{
					string primaryPhoneNumber = taskRequestAcceptItem.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x0C1A001F") as string;
					if (!String.IsNullOrWhiteSpace(primaryPhoneNumber))
					{
						ResolveUser(primaryPhoneNumber);
					}
				}
				catch (Exception ex)
				{
					trace.TraceException(ex, true);
				}
			}
			trace.TraceInfo("SetItem (Outlook._TaskRequestAcceptItem) done");
		}

		/// <summary>
		/// Sets the <see cref="PhoneDialerForm"/>-Object up with the primary telephone number of the <see cref="TaskRequestDeclineItem"/>.
		/// </summary>
		/// <param name="taskRequestDeclineItem">The <see cref="TaskRequestDeclineItem"/>.</param>
		private void SetItem(TaskRequestDeclineItem taskRequestDeclineItem)
		{
			trace.TraceInfo("SetItem (Outlook._TaskRequestDeclineItem)");
			if (taskRequestDeclineItem != null)
			{
				try
				{
					string primaryPhoneNumber = taskRequestDeclineItem.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x0C1A001F") as string;
					if (!String.IsNullOrWhiteSpace(primaryPhoneNumber))
					{
						ResolveUser(primaryPhoneNumber);
					}
				}
				catch (Exception ex)
				{
					trace.TraceException(ex, true);
				}
			}
			trace.TraceInfo("SetItem (Outlook._TaskRequestDeclineItem) done");
		}

		/// <summary>
		/// Sets the <see cref="PhoneDialerForm"/>-Object up with <see cref="JournalItem"/>.
		/// </summary>
		/// <param name="journalItem">The <see cref="JournalItem"/>.</param>
		private void SetItem(JournalItem journalItem)
		{
			trace.TraceInfo("SetItem (Outlook._JournalItem)");

			if (journalItem == null)
			{
				return;
			}

			try
			{
				string body = journalItem.Body;

				// <tel:0123456789>
				string tempPattern = "<tel:([^>]*)>";
				// Only the first <tel:...> tag counts, and an empty capture adds no number. A null
				// Body makes Regex.Match throw, which the catch below handles.
				Match matches = Regex.Match(body, tempPattern);
				if (matches != null && matches.Success && matches.Groups != null && matches.Groups.Count > 1)
				{
					string tempNumber = matches.Groups[1].Value;
					if (!string.IsNullOrWhiteSpace(tempNumber))
					{
						SetNumber(tempNumber);
					}

					// Name
					string tempNameInBody = String.Empty;
					// The name is the rest of the body after the tag plus one separator character.
					// For example, in "<tel:0123> Name" the match has index 0 and length 10, so
					// the name starts at 11. The name can run over several lines.
					int indexOfEndOfNumber = matches.Index;
					int lengthOfNumber = matches.Length;
					if (body.Length > indexOfEndOfNumber + lengthOfNumber + 1)
					{
						tempNameInBody = body.Substring(indexOfEndOfNumber + lengthOfNumber + 1);
						if (!string.IsNullOrWhiteSpace(tempNameInBody))
						{
							// The number is set first, and the name goes through
							// SetTextBoxNameText so it does not reset the label that SetNumber
							// just created.
							SetTextBoxNameText(tempNameInBody);
						}
					}
				}
			}
			catch (Exception ex)
			{
				trace.TraceException(ex, true);
			}
			trace.TraceInfo("SetItem (Outlook._JournalItem) done");
		}

		/// <summary>
		/// Sets the <see cref="PhoneDialerForm"/>-Object up with callback number <paramref name="callbackNumber"/> and <paramref name="name"/>.
		/// </summary>
		/// <param name="callbackNumber">The calling back number.</param>
		/// <param name="name">Displayed name (default: null)</param>
		private void SetItem(string callbackNumber, string name = null)
		{
			trace.TraceInfo("SetItem ({0}, {1})", callbackNumber, name);
			if (!String.IsNullOrEmpty(callbackNumber))
			{
				// The callback number is shown under its own type label without any resolution.
				// The name is only displayed, and the resolve button is left as it is.
				SetCallbackNumber(callbackNumber);
			}
			if (!string.IsNullOrEmpty(name))
			{
				SetTextBoxNameText(name);
			}
			trace.TraceInfo("SetItem ({0}, {1}) done", callbackNumber, name);
		}
		#endregion
		#region Methods for the PhoneDialerBox

		private void InitializeSettings()
		{
			trace.TraceInfo("InitializeSettings");

			if (settings.LoadFromRegistry())
			{
				if (settings.HasProjectCodes)
				{
					comboBoxPrefix.Items.AddRange(settings.ProjectCodes.ToArray());
				}
				// The saved position is used only if MultiTool.IsFormVisible accepts it.
				// Otherwise, for example when nothing was saved or the registry could not be read,
				// the form opens centred.
				if (settings.HasPosition && MultiTool.IsFormVisible(this, settings.X, settings.Y))
				{
					Left = settings.X;
					Top = settings.Y;
				}
				else
				{
					StartPosition = FormStartPosition.CenterScreen;
				}
			}
			else
			{
				StartPosition = FormStartPosition.CenterScreen;
			}
			trace.TraceInfo("InitializeSettings Done");
		}

		/// <summary>
		/// Removes all temporary created telephone number and value <see cref="Label"/>-Objects.
		/// </summary>
		private void RemoveTelephoneNumberLabels()
		{
			trace.TraceInfo("RemoveTelephoneNumberLabels");

			if (numberNameLabels.Count > 0)
			{
				// Every label created at runtime must be in one of these two lists. Labels that
				// are not listed stay on the form after a reset.
				foreach (Control label in numberNameLabels)
				{
					label.Dispose();
					Controls.Remove(label);
				}
				numberNameLabels.Clear();
			}

			if (numberValueLabels.Count > 0)
			{
				foreach (Control label in numberValueLabels)
				{
					label.Dispose();
					Controls.Remove(label);
				}
				numberValueLabels.Clear();
			}

			trace.TraceInfo("RemoveTelephoneNumberLabels Done");
		}
        
		/// <summary>
		/// Shows one clickable row per phone number and per fax number and resizes the form to fit
		/// them. Both dictionaries are required, and either may be empty. Callers remove the old
		/// labels first, for example through SetNumber.
		/// </summary>
		private void SetTelephoneNumberLabels(Dictionary<string, string> userNumbers, Dictionary<string, string> faxNumbers)
		{
			trace.TraceInfo("SetTelephoneNumberLabels", "(Dictionary<string, string>:null == {0}, Dictionary<string, string>: null == {1})", userNumbers == null, faxNumbers == null);

			if (userNumbers == null)
			{
				throw new ArgumentNullException("userNumbers");
			}
			if (faxNumbers == null)
			{
				throw new ArgumentNullException("faxNumbers");
			}

			if (userNumbers.Count > 0 || faxNumbers.Count > 0)
			{
				int dpiPercent = DpiPercent;

				// Height is built here in unscaled units and is converted by dpiPercent only at
				// the end. For example, 2 phone and 1 fax numbers give 200 + 40 + 34 + 20 + 15 =
				// 309, which is 463 at 150 percent.
				if (userNumbers.Count > 0 && faxNumbers.Count > 0)
				{
					// Set initial height, width and position
					Height = 200 + userNumbers.Count * 20 + 34 + faxNumbers.Count * 20 + 15;
					labelStatus.Visible = true;
					labelFaxStatus.Visible = true;
					// The fax header sits below the last phone row. With 2 phone numbers it is at
					// 179 + 40 = 219 before scaling.
					labelFaxStatus.Top = (179 + userNumbers.Count * 20) * dpiPercent / 100;
				}
				else if (userNumbers.Count > 0)
				{
					Height = 200 + (userNumbers.Count * 20) + 15;
					labelStatus.Visible = true;
					labelFaxStatus.Visible = false;
				}
				else if (faxNumbers.Count > 0)
				{
					Height = 200 + (faxNumbers.Count * 20) + 15;
					labelStatus.Visible = false;
					labelFaxStatus.Visible = true;
					labelFaxStatus.Top = labelStatus.Top;
				}

				// This assignment has to come before any label is created. A ResolvedWithNumber to
				// ResolvedWithNumber change makes PhoneDialerFormStatusStatusChanged remove every
				// number label, so labels added before this line would be wiped straight away.
				phoneDialerFormStatus.Status = PhoneDialerFormStatus.ResolvedWithNumber;
				labelStatus.Text = Resources.labelStatusText_ResolvedWithNumber;

				// i is shared across both loops, so the fax rows continue the numbering after the
				// phone rows.
				int i = 1;

				// User exchange properties
				{
					foreach (KeyValuePair<string, string> kvp in userNumbers)
					{
						Label labelNumberName = null;
						Label tempLabelNumberName = null;

						try
						{
							// Register telephone number label
							tempLabelNumberName = new Label();
							tempLabelNumberName.Text = kvp.Key;
							tempLabelNumberName.AutoSize = true;
							tempLabelNumberName.Left = 15 * dpiPercent / 100;
							// The first row (i = 1) is at 168 before scaling, and each later row
							// is 20 lower.
							tempLabelNumberName.Top = (148 + i * 20) * dpiPercent / 100;
							tempLabelNumberName.Font = new Font("Arial", 8.25F);
							labelNumberName = tempLabelNumberName;
							// The temporary reference is cleared only after the label is stored.
							// The finally block then disposes the label only if an exception
							// stopped it before it reached numberNameLabels.
							tempLabelNumberName = null;

							numberNameLabels.Add(labelNumberName);
							Controls.Add(labelNumberName);
						}
						finally
						{
							if (tempLabelNumberName != null)
							{
								tempLabelNumberName.Dispose();
							}
						}

						// Register name label
						Label nameValueLabel = new Label();
						// The Key is the number type shown on the left, and the Value is the
						// number. TelephoneNumberLabelClick dials this label's Text, so the Text
						// must stay the plain number.
						nameValueLabel.Text = kvp.Value;
						nameValueLabel.AutoSize = true;
						nameValueLabel.Left = 100 * dpiPercent / 100;
						nameValueLabel.Top = (148 + i * 20) * dpiPercent / 100;
						nameValueLabel.Font = new Font("Arial", 8.25F, FontStyle.Underline, GraphicsUnit.Point, (Byte)(0));
						nameValueLabel.Cursor = Cursors.Hand;
						nameValueLabel.ForeColor = SystemColors.HotTrack;
						nameValueLabel.Click += new EventHandler(TelephoneNumberLabelClick);
						numberValueLabels.Add(nameValueLabel);
						Controls.Add(nameValueLabel);

						i++;
					}

					foreach (KeyValuePair<string, string> kvp in faxNumbers)
					{
						// Register fax number label
						Label faxNumberLabel = new Label();
						faxNumberLabel.Text = kvp.Key;
						faxNumberLabel.AutoSize = true;
						faxNumberLabel.Left = 15 * dpiPercent / 100;
						if (userNumbers.Count > 0)
						{
						    // When phone rows exist, fax rows use 184 instead of 148, which leaves
						    // 36 extra units for the fax header. With 2 phone numbers the first
						    // fax row (i = 3) is at 244.
						    faxNumberLabel.Top = (184 + i * 20) * dpiPercent / 100;
						}
						else
						{
							faxNumberLabel.Top = (148 + i * 20) * dpiPercent / 100;
						}
						faxNumberLabel.Font = new Font("Arial", 8.25F);

						// Register name label
						Label faxNameValueLabel = new Label();
						faxNameValueLabel.Text = kvp.Value;
						faxNameValueLabel.AutoSize = true;
						faxNameValueLabel.Left = 100 * dpiPercent / 100;
						if (userNumbers.Count > 0)
						{
						    faxNameValueLabel.Top = (184 + i * 20) * dpiPercent / 100;
						}
						else
						{
							faxNameValueLabel.Top = (148 + i * 20) * dpiPercent / 100;
						}
						faxNameValueLabel.Font = new Font("Arial", 8.25F, FontStyle.Underline, GraphicsUnit.Point, (Byte)(0));
						faxNameValueLabel.Cursor = Cursors.Hand;
						faxNameValueLabel.ForeColor = SystemColors.HotTrack;
						faxNameValueLabel.Click += new EventHandler(FaxNumberLabelClick);

						// Fax labels go into the same two lists as phone labels, so
						// RemoveTelephoneNumberLabels and the width pass below cover both.
						numberNameLabels.Add(faxNumberLabel);
						numberValueLabels.Add(faxNameValueLabel);

						Controls.Add(faxNumberLabel);
						Controls.Add(faxNameValueLabel);

						i++;
					}
				}

				int maxTelephoneTypeLabelWidth = 0;
				foreach (Label telephoneTypeLabel in numberNameLabels)
				{
					if (telephoneTypeLabel.Width > maxTelephoneTypeLabelWidth)
					{
						maxTelephoneTypeLabelWidth = telephoneTypeLabel.Width;
					}
				}

				int maxNumberNameValueLabelWidth = 0;
				foreach (Label numberNameValueLabel in numberValueLabels)
				{
					// This overrides the Left set above with one shared column after the widest
					// type label. For example, a widest type label of 60 puts every number at 84.
					numberNameValueLabel.Left = 18 + maxTelephoneTypeLabelWidth + 6;

					if (numberNameValueLabel.Width > maxNumberNameValueLabelWidth)
					{
						maxNumberNameValueLabelWidth = numberNameValueLabel.Width;
					}
				}

				// For example, type width 60 and number width 90 give 18 + 60 + 6 + 90 + 18 = 192.
				// The widest of the numbers, the status label and the fax label decides the width.
				int telephoneWidth = 18 + maxTelephoneTypeLabelWidth + 6 + maxNumberNameValueLabelWidth + 18;
				int statusWidth = 18 + labelStatus.Width + 18;
				int faxWidth = 18 + labelFaxStatus.Width + 18;
				int width = Math.Max(telephoneWidth, Math.Max(statusWidth, faxWidth));

				// The form only grows past the scaled default width when the labels need more
				// room.
				if (width > DefaultFormWidth * dpiPercent / 100)
				{
					Width = width;
				}
				else if (Width > DefaultFormWidth * dpiPercent / 100)
				{
					Width = DefaultFormWidth;
				}
                Width = Width * dpiPercent / 100;
				Height = Height * dpiPercent / 100;

				comboBoxPrefix.Focus();
			}
			else
			{
				// When both dictionaries are empty, no labels are added. The status handler shows
				// the "resolved without number" text, and focus goes back to the name box.
				phoneDialerFormStatus.Status = PhoneDialerFormStatus.ResolvedWithoutNumber;
				textBoxName.Focus();
			}

			trace.TraceInfo("SetTelephoneNumberLabels", "(Dictionary<string, string>:null == {0}, Dictionary<string, string>: null == {1}) done", userNumbers == null, faxNumbers == null);
		}

		/// <summary>
		/// Create number and number type label.
		/// </summary>
		/// <param name="number">The number string to show.</param>
		/// <param name="numberType">Number type (Default: Phone).</param>
		private void SetNumber(string number, string numberType = null)
		{
			trace.TraceInfo("SetNumber", "({0}, {1})", number, numberType);
			if (String.IsNullOrWhiteSpace(numberType))
			{
				numberType = Resources.PhoneNumber;
			}
			RemoveTelephoneNumberLabels();
			// Only one row is shown, with no fax numbers. A blank numberType falls back to the
			// plain phone label.
			Dictionary<string, string> userNumbers = new Dictionary<string, string> { { numberType, number } };
			SetTelephoneNumberLabels(userNumbers, new Dictionary<string, string>());
			trace.TraceInfo("SetNumber", "({0}, {1}) done", number, numberType);
		}

		/// <summary>
		/// Create number and number type label for the callback number.
		/// </summary>
		/// <param name="callbackNumber">The callback number.</param>
		private void SetCallbackNumber(string callbackNumber)
		{
			trace.TraceInfo("SetCallbackNumber", "({0})", callbackNumber);
			SetNumber(callbackNumber, Resources.CallbackTelephoneNumber);
			trace.TraceInfo("SetCallbackNumber", "({0}) done", callbackNumber);
		}

		private void SetUser(AddressEntry addressEntry)
		{
			trace.TraceInfo("SetUser(Outlook.AddressEntry)");
			if (!String.IsNullOrEmpty(addressEntry.Name))
			{
				trace.TraceInfo("SetUser", " !string.IsNullOrEmpty(\"{0}\") == true", addressEntry.Name);
				SetTextBoxNameText(addressEntry.Name);
			}
			trace.TraceInfo("SetUser addressEntry.AddressEntryUserType = {0}", addressEntry.AddressEntryUserType.ToString());
			// Exchange, remote Exchange and SMTP entries prefer the Exchange user's data and fall
			// back to the linked contact. If neither exists, the labels are cleared. Outlook
			// contact entries go straight to their contact. Any other entry type only sets the
			// name.
			if (addressEntry.AddressEntryUserType == OlAddressEntryUserType.olExchangeUserAddressEntry
				|| addressEntry.AddressEntryUserType == OlAddressEntryUserType.olExchangeRemoteUserAddressEntry
				|| addressEntry.AddressEntryUserType == OlAddressEntryUserType.olSmtpAddressEntry)
			{
				ExchangeUser exchangeUser = addressEntry.GetExchangeUser();
				ContactItem contactItem = addressEntry.GetContact();

				if (exchangeUser != null)
				{
					trace.TraceInfo("exchangeUser != null");

					if (!String.IsNullOrEmpty(addressEntry.Name))
					{
						trace.TraceInfo("SetUser", " !string.IsNullOrEmpty(\"{0}\") == true", addressEntry.Name);
						textBoxName.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Underline, GraphicsUnit.Point, (Byte)(0));
						buttonResolveName.Enabled = false;
					}

					PropertyAccessor exchangeUserPropertyAccessor = exchangeUser.PropertyAccessor;
					
					Dictionary<string, string> userNumbers = PhoneDialerFormOutlookRoutines.GetTelephoneNumbers(exchangeUserPropertyAccessor);
					Dictionary<string, string> faxNumbers = PhoneDialerFormOutlookRoutines.GetFaxNumbers(exchangeUserPropertyAccessor);

					string address = String.Empty;
					if (!String.IsNullOrEmpty(exchangeUser.StreetAddress))
					{
						address = exchangeUser.StreetAddress;
					}
					// The postal code is used only together with a city. For example, "Street 1"
					// with "12345" and "City" gives "Street 1, 12345 City", and a postal code
					// without a city is dropped.
					if (!String.IsNullOrEmpty(exchangeUser.PostalCode) || !String.IsNullOrEmpty(exchangeUser.City))
					{
						if (!String.IsNullOrEmpty(address))
						{
							address = address + ", ";
						}
						if (!String.IsNullOrEmpty(exchangeUser.PostalCode) && !String.IsNullOrEmpty(exchangeUser.City))
						{
							address = address + exchangeUser.PostalCode + " " + exchangeUser.City;
						}
						else if (!String.IsNullOrEmpty(exchangeUser.City))
						{
							address = address + exchangeUser.City;
						}
					}

					// userData must be filled before the labels are shown, because
					// FaxNumberLabelClick passes it to FaxUser.
					userData.Set(exchangeUser.CompanyName, address, exchangeUser.Department, exchangeUser.Name, exchangeUser.PrimarySmtpAddress, exchangeUser.BusinessTelephoneNumber);

					SetTelephoneNumberLabels(userNumbers, faxNumbers);
				}
				else if (contactItem != null)
				{
					SetUser(contactItem);
				}
				else
				{
					RemoveTelephoneNumberLabels();
				}
			}
			else if (addressEntry.AddressEntryUserType == OlAddressEntryUserType.olOutlookContactAddressEntry)
			{
				SetUser(addressEntry.GetContact());
			}
			trace.TraceInfo("SetUser(Outlook.AddressEntry) done");
		}

		private void SetUser(ContactItem contactItem)
		{
			trace.TraceInfo("SetUser(Outlook._ContactItem)");
			if (contactItem != null)
			{
				if (!String.IsNullOrEmpty(contactItem.FileAs))
				{
					SetTextBoxNameText(contactItem.FileAs);
					textBoxName.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Underline, GraphicsUnit.Point, (Byte)(0));
					// A resolved name is underlined and cannot be resolved again until the user
					// edits it.
					buttonResolveName.Enabled = false;
				}

				PropertyAccessor contactPropertyAccessor = contactItem.PropertyAccessor;
				
				Dictionary<string, string> userNumbers = PhoneDialerFormOutlookRoutines.GetTelephoneNumbers(contactPropertyAccessor);
				Dictionary<string, string> faxNumbers = PhoneDialerFormOutlookRoutines.GetFaxNumbers(contactPropertyAccessor);

				string address = String.Empty;
				if (!String.IsNullOrEmpty(contactItem.BusinessAddressStreet))
				{
					address = contactItem.BusinessAddressStreet;
				}
				if (!String.IsNullOrEmpty(contactItem.BusinessAddressPostalCode) || !String.IsNullOrEmpty(contactItem.BusinessAddressCity))	
				{
					if (!String.IsNullOrEmpty(address))
					{
						address = address + ", ";
					}
					if (!String.IsNullOrEmpty(contactItem.BusinessAddressPostalCode) && !String.IsNullOrEmpty(contactItem.BusinessAddressCity))
					{
						address = address + contactItem.BusinessAddressPostalCode + " " + contactItem.BusinessAddressCity;
					}
					else if (!String.IsNullOrEmpty(contactItem.BusinessAddressCity))
					{
						address = address + contactItem.BusinessAddressCity;
					}
				}
				// For contacts, the country is added last with its own separator, for example
				// "Street 1, 12345 City, Country".
				if (!String.IsNullOrEmpty(contactItem.BusinessAddressCountry))
				{
					if (!String.IsNullOrEmpty(address))
					{
						address = address + ", ";
					}
					address = address + contactItem.BusinessAddressCountry;
				}

				bool hasEmailAddress = false;
				byte emailAddressIndex = 0;
				string emailAddress = String.Empty;
				string emailAddressType = String.Empty;
				// Only the first non-empty of the three e-mail slots is used.
				if (!String.IsNullOrEmpty(contactItem.Email1Address))
				{
					trace.TraceInfo("SetUser contactItem.Email1Address");
					hasEmailAddress = true;
					emailAddressIndex = 1;
					emailAddress = contactItem.Email1Address;
					emailAddressType = contactItem.Email1AddressType;
				}
				else if (!String.IsNullOrEmpty(contactItem.Email2Address))
				{
					trace.TraceInfo("SetUser contactItem.Email2Address");
					hasEmailAddress = true;
					emailAddressIndex = 2;
					emailAddress = contactItem.Email2Address;
					emailAddressType = contactItem.Email2AddressType;
				}
				else if (!String.IsNullOrEmpty(contactItem.Email3Address))
				{
					trace.TraceInfo("SetUser contactItem.Email3Address");
					hasEmailAddress = true;
					emailAddressIndex = 3;
					emailAddress = contactItem.Email3Address;
					emailAddressType = contactItem.Email3AddressType;
				}

				string email = String.Empty;
				if (hasEmailAddress)
				{
					// "EX" addresses are converted through ConvertExchangeEmail, and "SMTP"
					// addresses are read from the property of the matching slot. Any other address
					// type leaves the e-mail empty in userData.
					if (emailAddressType == "EX")
					{
						trace.TraceInfo("SetUser", " emailAddressType is \"EX\" = {0}", contactItem.Email1Address);
						email = PhoneDialerFormOutlookRoutines.ConvertExchangeEmail(addIn, emailAddress);
					}
					else if (emailAddressType == "SMTP")
					{
						trace.TraceInfo("SetUser", " emailAddressType is \"SMTP\" = {0}", contactItem.Email1Address);
						if (emailAddressIndex == 1)
						{
							email = contactItem.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/id/{00062004-0000-0000-C000-000000000046}/8084001F") as string;
						}
						else if (emailAddressIndex == 2)
						{
							email = contactItem.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/id/{00062004-0000-0000-C000-000000000046}/8094001F") as string;
						}
						else if (emailAddressIndex == 3)
						{
							email = contactItem.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/id/{00062004-0000-0000-C000-000000000046}/80A4001F") as string;
						}
						
						trace.TraceInfo("SetUser", " email = {0}", email);
					}
				}

				userData.Set(contactItem.CompanyName, address, contactItem.Department, contactItem.FullName, email, contactItem.BusinessTelephoneNumber);

				SetTelephoneNumberLabels(userNumbers, faxNumbers);
			}
			else
			{
				// A null contact, for example from GetContact on an address entry, clears any
				// numbers still shown.
				RemoveTelephoneNumberLabels();
			}
			trace.TraceInfo("SetUser (Outlook._ContactItem) done");
		}

		/// <summary>
		/// Save the new text and disable/enable the <see cref="PhoneDialerForm.TextBoxNameTextChanged(object, EventArgs)"/> method.
		/// </summary>
		/// <param name="text"></param>
		private void SetTextBoxNameText(string text)
		{
			trace.TraceInfo("SetTextBoxNameText", "({0})", text);
			// The flag stays false only while the text is assigned. TextBoxNameTextChanged
			// therefore skips its reset, keeping the number labels and resolved state that the
			// caller set up just before. It still records the new text as oldTextBoxNameText.
			textBoxNameTextChangedEventActive = false;
			textBoxName.Text = text;
			textBoxNameTextChangedEventActive = true;
			trace.TraceInfo("SetTextBoxNameText", "({0}) Done", text);
		}

		/// <summary>
		/// Displays the addressbook dialog.
		/// </summary>
		private void DisplayAddressBook()
		{
			trace.TraceInfo("DisplayAddressBook");

			SelectNamesDialog snd = PhoneDialerFormOutlookRoutines.GetSelectNamesDialog(addIn);
			try
			{
				if (snd == null)
				{
					return;
				}

				if (snd.Display())
				{
					trace.TraceInfo("DisplayAddressBook: snd.Display() == true");
					if (snd.Recipients == null || snd.Recipients.Count == 0)
					{
						return;
					}
					// Only the first selected recipient is used. Cancelling the dialog or
					// selecting no one changes nothing.
					SetUser(snd.Recipients[1].AddressEntry);
				}
			}
			catch (Exception ex)
			{
				trace.TraceException(ex, true);
			}
			trace.TraceInfo("DisplayAddressBook Done");
		}

		/// <summary>
		/// Resolve user by email address or name.
		/// </summary>
		/// <param name="emailOrName">Email address or Display name string.</param>
		private void ResolveUser(string emailOrName = null)
		{
			trace.TraceInfo("ResolveUser", "({0})", emailOrName);

			SelectNamesDialog snd = PhoneDialerFormOutlookRoutines.GetSelectNamesDialog(addIn);
			// If no name dialog can be obtained, the call ends silently without changing the form.
			if (snd == null)
			{
				return;
			}

			if (!String.IsNullOrEmpty(emailOrName))
			{
				trace.TraceInfo("ResolveUser: !string.IsNullOrEmpty(name) == true");

				try
				{
					// Outlook recipient collections start at 1. ResolveAll is false when the text
					// does not resolve to exactly one entry, and in that case the form stays as it
					// is.
					snd.Recipients.Add(emailOrName);

					if (snd.Recipients.ResolveAll())
					{
						trace.TraceInfo("ResolveUser: snd.Recipients.ResolveAll() == true");

						SetUser(snd.Recipients[1].AddressEntry);
					}
				}
				catch (Exception ex)
				{
					trace.TraceException(ex, true);
				}
			}
			trace.TraceInfo("ResolveUser", "({0}) done", emailOrName);
		}
		#endregion
		#region Project code handling

		private void ReloadPrefixCombo()
		{
			comboBoxPrefix.Items.Clear();
			comboBoxPrefix.Items.AddRange(settings.ProjectCodes.ToArray());
			// The chosen code is always at index 0 after a reorder, so selecting index 0 keeps it
			// in the combo text. The list is never empty here because a code was just inserted or
			// moved.
			comboBoxPrefix.SelectedIndex = 0;
			settings.SaveToRegistry(PhoneDialerSettingsSave.ProjectCodes);
		}

		/// <summary>
		/// Get the current project code and sort project code list.
		/// </summary>
		/// <returns></returns>
		private string GetCurrentPrefix()
		{
			// The result is the project code with '*' and '#' removed, for example " 12*34# "
			// becomes "1234". Text that is empty after trimming returns null, meaning no prefix.
			string teilnehmerausweiskode = comboBoxPrefix.Text.Trim().Replace("*", "").Replace("#", "");
			if (String.IsNullOrEmpty(teilnehmerausweiskode))
			{
				return null;
			}
			// The project code list is kept most-recent-first. Picking "33" from [11, 22, 33]
			// gives [33, 11, 22], and a new "44" gives [44, 33, 11, 22]. An entry that is typed
			// instead of selected has SelectedIndex -1, so it is moved too.
			if (settings.ProjectCodes.Contains(teilnehmerausweiskode))
			{
				if (comboBoxPrefix.SelectedIndex != 0)
				{
					settings.ProjectCodes.Remove(teilnehmerausweiskode);
					settings.ProjectCodes.Insert(0, teilnehmerausweiskode);
					ReloadPrefixCombo();
				}
			}
			else
			{
				settings.ProjectCodes.Insert(0, teilnehmerausweiskode);
				ReloadPrefixCombo();
			}
			return teilnehmerausweiskode;
		}
		#endregion
		#endregion

		#region "Windows Form-Designer"
		/// <summary>
		/// Erforderliche Designervariable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		/// <summary>
		/// Alle verwendeten Ressourcen bereinigen.
		/// </summary>
		/// <param name="disposing">True, wenn verwaltete Ressourcen gelöscht werden sollen; andernfalls False.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private Button buttonResolveName;
		private System.Windows.Forms.TextBox textBoxName;
		private Button buttonAddressbook;
		private Label labelName;
		private ComboBox comboBoxPrefix;
		private Label labelProjectCode;
		private Button buttonRemovePrefix;
		private System.Windows.Forms.Label labelStatus;
		private Label labelFaxStatus;

		/// <summary>
		/// Erforderliche Methode für die Designerunterstützung. Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PhoneDialerForm));
			this.textBoxName = new System.Windows.Forms.TextBox();
			this.labelName = new System.Windows.Forms.Label();
			this.comboBoxPrefix = new System.Windows.Forms.ComboBox();
			this.labelProjectCode = new System.Windows.Forms.Label();
			this.buttonResolveName = new System.Windows.Forms.Button();
			this.labelStatus = new System.Windows.Forms.Label();
			this.buttonRemovePrefix = new System.Windows.Forms.Button();
			this.buttonAddressbook = new System.Windows.Forms.Button();
			this.labelFaxStatus = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// textBoxName
			// 
			resources.ApplyResources(this.textBoxName, "textBoxName");
			this.textBoxName.Name = "textBoxName";
			this.textBoxName.TextChanged += new System.EventHandler(this.TextBoxNameTextChanged);
			this.textBoxName.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBoxNameKeyDown);
			this.textBoxName.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TextBoxNameKeyPress);
			// 
			// labelName
			// 
			resources.ApplyResources(this.labelName, "labelName");
			this.labelName.Name = "labelName";
			this.labelName.Text = IpPbxOutlookAddin.Properties.Resources.ResourceManager.GetString("labelName.Text");
			// 
			// comboBoxPrefix
			// 
			resources.ApplyResources(this.comboBoxPrefix, "comboBoxPrefix");
			this.comboBoxPrefix.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
			this.comboBoxPrefix.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
			this.comboBoxPrefix.FormattingEnabled = true;
			this.comboBoxPrefix.Name = "comboBoxPrefix";
			this.comboBoxPrefix.TextChanged += new System.EventHandler(this.ComboBoxPrefixTextChanged);
			this.comboBoxPrefix.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.ComboBoxPrefixKeyPress);
			// 
			// labelProjectCode
			// 
			resources.ApplyResources(this.labelProjectCode, "labelProjectCode");
			this.labelProjectCode.Name = "labelProjectCode";
			this.labelProjectCode.Text = IpPbxOutlookAddin.Properties.Resources.ResourceManager.GetString("labelProjectCode.Text");
			// 
			// buttonResolveName
			// 
			resources.ApplyResources(this.buttonResolveName, "buttonResolveName");
			this.buttonResolveName.FlatAppearance.BorderSize = 0;
			this.buttonResolveName.Name = "buttonResolveName";
			this.buttonResolveName.UseVisualStyleBackColor = true;
			this.buttonResolveName.Click += new System.EventHandler(this.ButtonResolveClick);
			this.buttonResolveName.Text = IpPbxOutlookAddin.Properties.Resources.ResourceManager.GetString("buttonResolveName.Text");
			// 
			// labelStatus
			// 
			resources.ApplyResources(this.labelStatus, "labelStatus");
			this.labelStatus.Name = "labelStatus";
			this.labelStatus.Text = IpPbxOutlookAddin.Properties.Resources.ResourceManager.GetString("labelStatus.Text");
			// 
			// buttonRemovePrefix
			// 
			resources.ApplyResources(this.buttonRemovePrefix, "buttonRemovePrefix");
			this.buttonRemovePrefix.FlatAppearance.BorderSize = 0;
			this.buttonRemovePrefix.Image = global::IpPbxOutlookAddin.Properties.Resources.deleteentry_disabled;
			this.buttonRemovePrefix.Name = "buttonRemovePrefix";
			this.buttonRemovePrefix.UseVisualStyleBackColor = true;
			this.buttonRemovePrefix.Click += new System.EventHandler(this.ButtonRemovePrefixClick);
			// 
			// buttonAddressbook
			// 
			resources.ApplyResources(this.buttonAddressbook, "buttonAddressbook");
			this.buttonAddressbook.FlatAppearance.BorderSize = 0;
			this.buttonAddressbook.Image = global::IpPbxOutlookAddin.Properties.Resources.addressbook;
			this.buttonAddressbook.Name = "buttonAddressbook";
			this.buttonAddressbook.UseVisualStyleBackColor = true;
			this.buttonAddressbook.Click += new System.EventHandler(this.ButtonAddressbookClick);
			// 
			// labelFaxStatus
			// 
			resources.ApplyResources(this.labelFaxStatus, "labelFaxStatus");
			this.labelFaxStatus.Name = "labelFaxStatus";
			this.labelFaxStatus.Text = IpPbxOutlookAddin.Properties.Resources.ResourceManager.GetString("labelFaxStatus.Text");
			// 
			// PhoneDialerForm
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.labelFaxStatus);
			this.Controls.Add(this.labelStatus);
			this.Controls.Add(this.buttonRemovePrefix);
			this.Controls.Add(this.buttonAddressbook);
			this.Controls.Add(this.labelName);
			this.Controls.Add(this.comboBoxPrefix);
			this.Controls.Add(this.labelProjectCode);
			this.Controls.Add(this.buttonResolveName);
			this.Controls.Add(this.textBoxName);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "PhoneDialerForm";
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.PhoneDialerForm_FormClosed);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion
	}
}
