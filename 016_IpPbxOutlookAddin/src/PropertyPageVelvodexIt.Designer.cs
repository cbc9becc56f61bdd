namespace IpPbxOutlookAddin
{
    partial class PropertyPageVelvodexIt
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PropertyPageVelvodexIt));
            this.tableLayoutPanelPropertyPage = new System.Windows.Forms.TableLayoutPanel();
            this.groupBoxSearch = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanelPropertyR1 = new System.Windows.Forms.TableLayoutPanel();
            this.comboBoxShowContact = new System.Windows.Forms.ComboBox();
            this.labelCreateContactForUnknown = new System.Windows.Forms.Label();
            this.labelShowContact = new System.Windows.Forms.Label();
            this.comboBoxCreateContactForUnknown = new System.Windows.Forms.ComboBox();
            this.groupBoxVoiceMail = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanelPropertyR4 = new System.Windows.Forms.TableLayoutPanel();
            this.checkBoxUseVoiceMailPlayerInExplorer = new System.Windows.Forms.CheckBox();
            this.numericUpDownDeleteStartDelay = new System.Windows.Forms.NumericUpDown();
            this.checkBoxUseVoiceMailPlayerInInspector = new System.Windows.Forms.CheckBox();
            this.labelStartDeleteDelay = new System.Windows.Forms.Label();
            this.checkBoxVoiceMailDeletingEnabled = new System.Windows.Forms.CheckBox();
            this.groupBoxJournalIncoming = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanelPropertyR2 = new System.Windows.Forms.TableLayoutPanel();
            this.comboBoxJournalIncomingExternal = new System.Windows.Forms.ComboBox();
            this.labelJournalIncomingInternal = new System.Windows.Forms.Label();
            this.comboBoxJournalIncomingInternal = new System.Windows.Forms.ComboBox();
            this.labelJournalIncomingExternal = new System.Windows.Forms.Label();
            this.groupBoxOutgoingCalls = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanelPropertyR3 = new System.Windows.Forms.TableLayoutPanel();
            this.comboBoxJournalOutgoingFromOutlook = new System.Windows.Forms.ComboBox();
            this.labelJournalOutgoingFromOutlook = new System.Windows.Forms.Label();
            this.tableLayoutPanelPropertyPage.SuspendLayout();
            this.groupBoxSearch.SuspendLayout();
            this.tableLayoutPanelPropertyR1.SuspendLayout();
            this.groupBoxVoiceMail.SuspendLayout();
            this.tableLayoutPanelPropertyR4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownDeleteStartDelay)).BeginInit();
            this.groupBoxJournalIncoming.SuspendLayout();
            this.tableLayoutPanelPropertyR2.SuspendLayout();
            this.groupBoxOutgoingCalls.SuspendLayout();
            this.tableLayoutPanelPropertyR3.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanelPropertyPage
            // 
            resources.ApplyResources(this.tableLayoutPanelPropertyPage, "tableLayoutPanelPropertyPage");
            this.tableLayoutPanelPropertyPage.Controls.Add(this.groupBoxSearch, 0, 0);
            this.tableLayoutPanelPropertyPage.Controls.Add(this.groupBoxVoiceMail, 0, 3);
            this.tableLayoutPanelPropertyPage.Controls.Add(this.groupBoxJournalIncoming, 0, 1);
            this.tableLayoutPanelPropertyPage.Controls.Add(this.groupBoxOutgoingCalls, 0, 2);
            this.tableLayoutPanelPropertyPage.Name = "tableLayoutPanelPropertyPage";
            // 
            // groupBoxSearch
            // 
            resources.ApplyResources(this.groupBoxSearch, "groupBoxSearch");
            this.groupBoxSearch.Controls.Add(this.tableLayoutPanelPropertyR1);
            this.groupBoxSearch.Name = "groupBoxSearch";
            this.groupBoxSearch.TabStop = false;
            // 
            // tableLayoutPanelPropertyR1
            // 
            resources.ApplyResources(this.tableLayoutPanelPropertyR1, "tableLayoutPanelPropertyR1");
            this.tableLayoutPanelPropertyR1.Controls.Add(this.comboBoxShowContact, 1, 0);
            this.tableLayoutPanelPropertyR1.Controls.Add(this.labelCreateContactForUnknown, 0, 1);
            this.tableLayoutPanelPropertyR1.Controls.Add(this.labelShowContact, 0, 0);
            this.tableLayoutPanelPropertyR1.Controls.Add(this.comboBoxCreateContactForUnknown, 1, 1);
            this.tableLayoutPanelPropertyR1.Name = "tableLayoutPanelPropertyR1";
            // 
            // comboBoxShowContact
            // 
            resources.ApplyResources(this.comboBoxShowContact, "comboBoxShowContact");
            this.comboBoxShowContact.FormattingEnabled = true;
            this.comboBoxShowContact.Items.AddRange(new object[] {
            resources.GetString("comboBoxShowContact.Items"),
            resources.GetString("comboBoxShowContact.Items1"),
            resources.GetString("comboBoxShowContact.Items2"),
            resources.GetString("comboBoxShowContact.Items3")});
            this.comboBoxShowContact.Name = "comboBoxShowContact";
            this.comboBoxShowContact.SelectedIndexChanged += new System.EventHandler(this.ComboBoxShowContactSelectedIndexChanged);
            // 
            // labelCreateContactForUnknown
            // 
            resources.ApplyResources(this.labelCreateContactForUnknown, "labelCreateContactForUnknown");
            this.labelCreateContactForUnknown.Name = "labelCreateContactForUnknown";
            // 
            // labelShowContact
            // 
            resources.ApplyResources(this.labelShowContact, "labelShowContact");
            this.labelShowContact.Name = "labelShowContact";
            // 
            // comboBoxCreateContactForUnknown
            // 
            resources.ApplyResources(this.comboBoxCreateContactForUnknown, "comboBoxCreateContactForUnknown");
            this.comboBoxCreateContactForUnknown.FormattingEnabled = true;
            this.comboBoxCreateContactForUnknown.Items.AddRange(new object[] {
            resources.GetString("comboBoxCreateContactForUnknown.Items"),
            resources.GetString("comboBoxCreateContactForUnknown.Items1")});
            this.comboBoxCreateContactForUnknown.Name = "comboBoxCreateContactForUnknown";
            this.comboBoxCreateContactForUnknown.SelectedIndexChanged += new System.EventHandler(this.ComboBoxCreateContactForUnknownSelectedIndexChanged);
            // 
            // groupBoxVoiceMail
            // 
            resources.ApplyResources(this.groupBoxVoiceMail, "groupBoxVoiceMail");
            this.groupBoxVoiceMail.Controls.Add(this.tableLayoutPanelPropertyR4);
            this.groupBoxVoiceMail.Name = "groupBoxVoiceMail";
            this.groupBoxVoiceMail.TabStop = false;
            // 
            // tableLayoutPanelPropertyR4
            // 
            resources.ApplyResources(this.tableLayoutPanelPropertyR4, "tableLayoutPanelPropertyR4");
            this.tableLayoutPanelPropertyR4.Controls.Add(this.checkBoxUseVoiceMailPlayerInExplorer, 0, 0);
            this.tableLayoutPanelPropertyR4.Controls.Add(this.numericUpDownDeleteStartDelay, 0, 4);
            this.tableLayoutPanelPropertyR4.Controls.Add(this.checkBoxUseVoiceMailPlayerInInspector, 0, 1);
            this.tableLayoutPanelPropertyR4.Controls.Add(this.labelStartDeleteDelay, 0, 3);
            this.tableLayoutPanelPropertyR4.Controls.Add(this.checkBoxVoiceMailDeletingEnabled, 0, 2);
            this.tableLayoutPanelPropertyR4.Name = "tableLayoutPanelPropertyR4";
            // 
            // checkBoxUseVoiceMailPlayerInExplorer
            // 
            resources.ApplyResources(this.checkBoxUseVoiceMailPlayerInExplorer, "checkBoxUseVoiceMailPlayerInExplorer");
            this.checkBoxUseVoiceMailPlayerInExplorer.Name = "checkBoxUseVoiceMailPlayerInExplorer";
            this.checkBoxUseVoiceMailPlayerInExplorer.UseVisualStyleBackColor = true;
            this.checkBoxUseVoiceMailPlayerInExplorer.CheckedChanged += new System.EventHandler(this.CheckBoxUseVoiceMailPlayerInExplorerCheckedChanged);
            // 
            // numericUpDownDeleteStartDelay
            // 
            resources.ApplyResources(this.numericUpDownDeleteStartDelay, "numericUpDownDeleteStartDelay");
            this.numericUpDownDeleteStartDelay.Maximum = new decimal(new int[] {
            10000,
            0,
            0,
            0});
            this.numericUpDownDeleteStartDelay.Name = "numericUpDownDeleteStartDelay";
            this.numericUpDownDeleteStartDelay.ValueChanged += new System.EventHandler(this.numericUpDownDeleteStartDelayValueChanged);
            this.numericUpDownDeleteStartDelay.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.numericUpDownDeleteStartDelayKeyPress);
            // 
            // checkBoxUseVoiceMailPlayerInInspector
            // 
            resources.ApplyResources(this.checkBoxUseVoiceMailPlayerInInspector, "checkBoxUseVoiceMailPlayerInInspector");
            this.checkBoxUseVoiceMailPlayerInInspector.Name = "checkBoxUseVoiceMailPlayerInInspector";
            this.checkBoxUseVoiceMailPlayerInInspector.UseVisualStyleBackColor = true;
            this.checkBoxUseVoiceMailPlayerInInspector.CheckedChanged += new System.EventHandler(this.CheckBoxUseVoiceMailPlayerInInspectorCheckedChanged);
            // 
            // labelStartDeleteDelay
            // 
            resources.ApplyResources(this.labelStartDeleteDelay, "labelStartDeleteDelay");
            this.labelStartDeleteDelay.Name = "labelStartDeleteDelay";
            // 
            // checkBoxVoiceMailDeletingEnabled
            // 
            resources.ApplyResources(this.checkBoxVoiceMailDeletingEnabled, "checkBoxVoiceMailDeletingEnabled");
            this.checkBoxVoiceMailDeletingEnabled.Name = "checkBoxVoiceMailDeletingEnabled";
            this.checkBoxVoiceMailDeletingEnabled.UseVisualStyleBackColor = true;
            this.checkBoxVoiceMailDeletingEnabled.CheckedChanged += new System.EventHandler(this.CheckBoxVoiceMailDeletingEnabledCheckedChanged);
            // 
            // groupBoxJournalIncoming
            // 
            resources.ApplyResources(this.groupBoxJournalIncoming, "groupBoxJournalIncoming");
            this.groupBoxJournalIncoming.Controls.Add(this.tableLayoutPanelPropertyR2);
            this.groupBoxJournalIncoming.Name = "groupBoxJournalIncoming";
            this.groupBoxJournalIncoming.TabStop = false;
            // 
            // tableLayoutPanelPropertyR2
            // 
            resources.ApplyResources(this.tableLayoutPanelPropertyR2, "tableLayoutPanelPropertyR2");
            this.tableLayoutPanelPropertyR2.Controls.Add(this.comboBoxJournalIncomingExternal, 1, 0);
            this.tableLayoutPanelPropertyR2.Controls.Add(this.labelJournalIncomingInternal, 0, 1);
            this.tableLayoutPanelPropertyR2.Controls.Add(this.comboBoxJournalIncomingInternal, 1, 1);
            this.tableLayoutPanelPropertyR2.Controls.Add(this.labelJournalIncomingExternal, 0, 0);
            this.tableLayoutPanelPropertyR2.Name = "tableLayoutPanelPropertyR2";
            // 
            // comboBoxJournalIncomingExternal
            // 
            resources.ApplyResources(this.comboBoxJournalIncomingExternal, "comboBoxJournalIncomingExternal");
            this.comboBoxJournalIncomingExternal.FormattingEnabled = true;
            this.comboBoxJournalIncomingExternal.Items.AddRange(new object[] {
            resources.GetString("comboBoxJournalIncomingExternal.Items"),
            resources.GetString("comboBoxJournalIncomingExternal.Items1"),
            resources.GetString("comboBoxJournalIncomingExternal.Items2")});
            this.comboBoxJournalIncomingExternal.Name = "comboBoxJournalIncomingExternal";
            this.comboBoxJournalIncomingExternal.SelectedIndexChanged += new System.EventHandler(this.ComboBoxJournalIncomingExternalSelectedIndexChanged);
            // 
            // labelJournalIncomingInternal
            // 
            resources.ApplyResources(this.labelJournalIncomingInternal, "labelJournalIncomingInternal");
            this.labelJournalIncomingInternal.Name = "labelJournalIncomingInternal";
            // 
            // comboBoxJournalIncomingInternal
            // 
            resources.ApplyResources(this.comboBoxJournalIncomingInternal, "comboBoxJournalIncomingInternal");
            this.comboBoxJournalIncomingInternal.FormattingEnabled = true;
            this.comboBoxJournalIncomingInternal.Items.AddRange(new object[] {
            resources.GetString("comboBoxJournalIncomingInternal.Items"),
            resources.GetString("comboBoxJournalIncomingInternal.Items1"),
            resources.GetString("comboBoxJournalIncomingInternal.Items2")});
            this.comboBoxJournalIncomingInternal.Name = "comboBoxJournalIncomingInternal";
            this.comboBoxJournalIncomingInternal.SelectedIndexChanged += new System.EventHandler(this.ComboBoxJournalIncomingInternalSelectedIndexChanged);
            // 
            // labelJournalIncomingExternal
            // 
            resources.ApplyResources(this.labelJournalIncomingExternal, "labelJournalIncomingExternal");
            this.labelJournalIncomingExternal.Name = "labelJournalIncomingExternal";
            // 
            // groupBoxOutgoingCalls
            // 
            resources.ApplyResources(this.groupBoxOutgoingCalls, "groupBoxOutgoingCalls");
            this.groupBoxOutgoingCalls.Controls.Add(this.tableLayoutPanelPropertyR3);
            this.groupBoxOutgoingCalls.Name = "groupBoxOutgoingCalls";
            this.groupBoxOutgoingCalls.TabStop = false;
            // 
            // tableLayoutPanelPropertyR3
            // 
            resources.ApplyResources(this.tableLayoutPanelPropertyR3, "tableLayoutPanelPropertyR3");
            this.tableLayoutPanelPropertyR3.Controls.Add(this.comboBoxJournalOutgoingFromOutlook, 1, 0);
            this.tableLayoutPanelPropertyR3.Controls.Add(this.labelJournalOutgoingFromOutlook, 0, 0);
            this.tableLayoutPanelPropertyR3.Name = "tableLayoutPanelPropertyR3";
            // 
            // comboBoxJournalOutgoingFromOutlook
            // 
            resources.ApplyResources(this.comboBoxJournalOutgoingFromOutlook, "comboBoxJournalOutgoingFromOutlook");
            this.comboBoxJournalOutgoingFromOutlook.FormattingEnabled = true;
            this.comboBoxJournalOutgoingFromOutlook.Items.AddRange(new object[] {
            resources.GetString("comboBoxJournalOutgoingFromOutlook.Items"),
            resources.GetString("comboBoxJournalOutgoingFromOutlook.Items1"),
            resources.GetString("comboBoxJournalOutgoingFromOutlook.Items2"),
            resources.GetString("comboBoxJournalOutgoingFromOutlook.Items3"),
            resources.GetString("comboBoxJournalOutgoingFromOutlook.Items4")});
            this.comboBoxJournalOutgoingFromOutlook.Name = "comboBoxJournalOutgoingFromOutlook";
            this.comboBoxJournalOutgoingFromOutlook.SelectedIndexChanged += new System.EventHandler(this.ComboBoxJournalOutgoingFromOutlookSelectedIndexChanged);
            // 
            // labelJournalOutgoingFromOutlook
            // 
            resources.ApplyResources(this.labelJournalOutgoingFromOutlook, "labelJournalOutgoingFromOutlook");
            this.labelJournalOutgoingFromOutlook.Name = "labelJournalOutgoingFromOutlook";
            // 
            // $this
            // 
            resources.ApplyResources(this, "$this");
            this.Controls.Add(this.tableLayoutPanelPropertyPage);
            this.Name = "PropertyPageVelvodexIt";
            this.Dirty += new AddinExpress.MSO.ADXDirty_EventHandler(this.VelvodexItPropertyPage_Dirty);
            this.Apply += new System.EventHandler(this.VelvodexItPropertyPage_Apply);
            this.VisibleChanged += new System.EventHandler(this.PropertyPageVelvodexIt_VisibleChanged);
            this.tableLayoutPanelPropertyPage.ResumeLayout(false);
            this.tableLayoutPanelPropertyPage.PerformLayout();
            this.groupBoxSearch.ResumeLayout(false);
            this.groupBoxSearch.PerformLayout();
            this.tableLayoutPanelPropertyR1.ResumeLayout(false);
            this.tableLayoutPanelPropertyR1.PerformLayout();
            this.groupBoxVoiceMail.ResumeLayout(false);
            this.groupBoxVoiceMail.PerformLayout();
            this.tableLayoutPanelPropertyR4.ResumeLayout(false);
            this.tableLayoutPanelPropertyR4.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownDeleteStartDelay)).EndInit();
            this.groupBoxJournalIncoming.ResumeLayout(false);
            this.groupBoxJournalIncoming.PerformLayout();
            this.tableLayoutPanelPropertyR2.ResumeLayout(false);
            this.tableLayoutPanelPropertyR2.PerformLayout();
            this.groupBoxOutgoingCalls.ResumeLayout(false);
            this.groupBoxOutgoingCalls.PerformLayout();
            this.tableLayoutPanelPropertyR3.ResumeLayout(false);
            this.tableLayoutPanelPropertyR3.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelPropertyPage;
        private System.Windows.Forms.GroupBox groupBoxSearch;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelPropertyR1;
        private System.Windows.Forms.ComboBox comboBoxShowContact;
        private System.Windows.Forms.Label labelCreateContactForUnknown;
        private System.Windows.Forms.Label labelShowContact;
        private System.Windows.Forms.ComboBox comboBoxCreateContactForUnknown;
        private System.Windows.Forms.GroupBox groupBoxVoiceMail;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelPropertyR4;
        private System.Windows.Forms.CheckBox checkBoxUseVoiceMailPlayerInExplorer;
        private System.Windows.Forms.NumericUpDown numericUpDownDeleteStartDelay;
        private System.Windows.Forms.CheckBox checkBoxUseVoiceMailPlayerInInspector;
        private System.Windows.Forms.Label labelStartDeleteDelay;
        private System.Windows.Forms.CheckBox checkBoxVoiceMailDeletingEnabled;
        private System.Windows.Forms.GroupBox groupBoxJournalIncoming;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelPropertyR2;
        private System.Windows.Forms.ComboBox comboBoxJournalIncomingExternal;
        private System.Windows.Forms.Label labelJournalIncomingInternal;
        private System.Windows.Forms.ComboBox comboBoxJournalIncomingInternal;
        private System.Windows.Forms.Label labelJournalIncomingExternal;
        private System.Windows.Forms.GroupBox groupBoxOutgoingCalls;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelPropertyR3;
        private System.Windows.Forms.ComboBox comboBoxJournalOutgoingFromOutlook;
        private System.Windows.Forms.Label labelJournalOutgoingFromOutlook;
    }
}
