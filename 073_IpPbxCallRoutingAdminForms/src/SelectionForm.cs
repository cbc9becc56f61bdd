/*
 * Walks an administrator down a reseller → tenant → user chain in one reused grid, and returns the
 * chosen IDs and UPN when the dialog closes with OK. On load, the user's roles decide which levels
 * appear on the left tool strip, and the first button is clicked right away. Each Fill method
 * switches activeDataGrid, rebuilds the grid's columns and rows from a facade call, and resets the
 * search box and the start button. A row click stores that level's ID and fills the next level
 * down. The start button is enabled only for a single selected row on the user grid. The
 * LibManager, configured with the passed tokens, is shared by every fill and is disposed with the
 * form.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using IpPbx.Cloud.Configuration.Model;
using IpPbx.CallRoutingAdmin.Properties;
using IpPbx.Web.Model;

using SWConfigDataClientLib;
using SWConfigDataClientLib.Proxies.Admin;
using SWConfigDataClientLib.Proxies.CloudAdmin;

namespace IpPbx.CallRoutingAdmin.Forms
{
    public partial class SelectionForm : Form
    {
        /// <summary>
        /// None holds only until the first Fill method runs. Each other value names the level shown
        /// in the grid and is stored in a tool strip button's Tag.
        /// </summary>
        private enum ActiveDataGrid { None, Reseller, Tenant, User };

        private Font buttonFontDefault;
        private Font buttonFontBold;
        /// <summary>
        /// Row background under the mouse, computed once in the constructor from the system
        /// highlight colour.
        /// </summary>
        private Color gridMouseOverColor;

        private ActiveDataGrid activeDataGrid = ActiveDataGrid.None;

        /// <summary>
        /// Search texts kept per level. They change only when the search button is clicked, so text
        /// typed but not searched is lost on a level switch.
        /// </summary>
        private string lastSearchUser = String.Empty;
        private string lastSearchTenant = String.Empty;

        /// <summary>
        /// Environment.TickCount at the moment the grid was last refilled, read by the double-click
        /// handler.
        /// </summary>
        private int tickCountDataGridShown;

        /// <summary>
        /// Stays null until a reseller row is clicked. While null, FillTenantList looks up the
        /// reseller of the current tenant instead.
        /// </summary>
        public int? SelectedResellerId
        {
            get;
            private set;
        }

        /// <summary>
        /// Stays null until a tenant row is clicked. While null, FillUserList uses the current
        /// tenant.
        /// </summary>
        public int? SelectedTenantId
        {
            get;
            private set;
        }

        public int? SelectedUserId
        {
            get;
            private set;
        }

        public string SelectedUpn
        {
            get;
            private set;
        }

        /// <summary>
        /// Owned by this form and created with it. The constructor must set its authentication
        /// before any facade call, and DisposeForm releases it.
        /// </summary>
        private LibManager libManager = new LibManager();

        [DllImport("user32.dll", CharSet = CharSet.Unicode)]
        private static extern IntPtr SendMessage(IntPtr hWnd, int Msg, int wParam, [MarshalAs(UnmanagedType.LPWStr)] string lParam);

        /// <summary>
        /// Throws ArgumentNullException when authenticationToken is null, which happens only after
        /// InitializeComponent and the optional icon have been applied.
        /// </summary>
        public SelectionForm(AuthenticationResult authenticationToken, Icon applicationIcon = null)
        {
            InitializeComponent();
            this.Text = Resources.ApplicationName;

            this.DialogResult = DialogResult.None;

            if (applicationIcon != null) this.Icon = applicationIcon;

            if (authenticationToken == null) throw new ArgumentNullException("authenticationToken");

            Color baseColor = Color.FromKnownColor(KnownColor.Highlight);
            // Moves each channel 90% of the way to white. For a highlight of (0, 120, 215) that
            // gives 0+229, 120+121 and 215+36, i.e. (229, 241, 251). Math.Min keeps any rounding
            // within 255.
            gridMouseOverColor = Color.FromArgb(Math.Min(255, baseColor.R + (int)(0.9 * (255 - baseColor.R))),
                                                Math.Min(255, baseColor.G + (int)(0.9 * (255 - baseColor.G))),
                                                Math.Min(255, baseColor.B + (int)(0.9 * (255 - baseColor.B))));

            // The web service address and both tokens go to the library here, so that every facade
            // obtained later uses this session.
            libManager.AuthenticationMode = SProxyObject.AuthenticationMode.Astaro;
            libManager.WSBaseUrl = Classes.CommonLoginWrapper.TunnelEndpointAddress;

            libManager.EncodedJasonWebToken = authenticationToken.AccessToken;
            libManager.RefreshToken = authenticationToken.RefreshToken;
        }

        private void SelectionForm_Load(object sender, EventArgs e)
        {
            // Fonts are created here and not in the constructor. UpdateToolStripButtons needs
            // them, and it first runs through the PerformClick at the end of this method.
            buttonFontDefault = new Font(toolStripButton1.Font, toolStripButton1.Font.Style);
            buttonFontBold = new Font(buttonFontDefault, FontStyle.Bold);

            toolTipMoreData.SetToolTip(pictureBoxInfo, Resources.ToolTipMoreData);
            toolTipMoreData.SetToolTip(labelMoreData, Resources.ToolTipMoreData);

            // 0x1501 is the Win32 EM_SETCUEBANNER message. It sets the grey placeholder text of
            // the search box, and wParam 1 keeps it shown while the box has focus and is still
            // empty. Where the system has no such call (no user32) the box stays without it.
            try
            {
                SendMessage(textBoxSearch.Handle, 0x1501, 1, Resources.TextSearch);
            }
            catch (Exception ex) when (ex is DllNotFoundException || ex is EntryPointNotFoundException)
            {
            }

            // Each role check asks the library about the signed-in user, and the three results
            // choose how many levels the tool strip offers.
            bool hasResellerManagerRole = libManager.HasCurrentUserRole(WSConfigManager.BuildInRoles.ResellerManagerAdmin);
            bool hasTenantManagerRole = libManager.HasCurrentUserRole(WSConfigManager.BuildInRoles.TenantManagerAdmin);
            bool hasCallRoutingAdminRole = libManager.HasCurrentUserRole(WSConfigManager.BuildInRoles.CallRoutingAdmin);

            // With all three roles, three levels are numbered 1 to 3. Each button's Tag records
            // its level so UpdateToolStripButtons can bold the active one.
            if (hasResellerManagerRole && hasTenantManagerRole && hasCallRoutingAdminRole)
            {
                this.toolStripButton1.Text = "1. " + Resources.ButtonTextReseller;
                this.toolStripButton1.Tag = ActiveDataGrid.Reseller;
                this.toolStripButton1.Click += new EventHandler(ToolStripButtonReseller_Click);
                this.toolStripButton2.Text = "2. " + Resources.ButtonTextTenant;
                this.toolStripButton2.Tag = ActiveDataGrid.Tenant;
                this.toolStripButton2.Click += new EventHandler(ToolStripButtonTenant_Click);
                this.toolStripButton3.Text = "3. " + Resources.ButtonTextUser;
                this.toolStripButton3.Tag = ActiveDataGrid.User;
                this.toolStripButton3.Click += new EventHandler(ToolStripButtonUser_Click);
            }
            else if (hasTenantManagerRole && hasCallRoutingAdminRole)
            {
                this.toolStripButton1.Text = "1. " + Resources.ButtonTextTenant;
                this.toolStripButton1.Tag = ActiveDataGrid.Tenant;
                this.toolStripButton1.Click += new EventHandler(ToolStripButtonTenant_Click);
                this.toolStripButton2.Text = "2. " + Resources.ButtonTextUser;
                this.toolStripButton2.Tag = ActiveDataGrid.User;
                this.toolStripButton2.Click += new EventHandler(ToolStripButtonUser_Click);
                this.toolStripButton3.Visible = false;
            }
            else if (hasCallRoutingAdminRole)
            {
                this.toolStripButton1.Text = Resources.ButtonTextUser;
                this.toolStripButton1.Tag = ActiveDataGrid.User;
                this.toolStripButton1.Click += new EventHandler(ToolStripButtonUser_Click);
                this.toolStripButton2.Visible = false;
                this.toolStripButton3.Visible = false;
            }
            else
            {
                // Without the call routing role the form closes at once with DialogResult.None, so
                // the caller receives no selection.
                MessageBox.Show(Resources.ErrorNotAdmin, Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error);

                this.DialogResult = DialogResult.None;
                this.Close();
                return;
            }

            // Raises the Click handler attached above, which fills the top level the user may see.
            this.toolStripButton1.PerformClick();
        }

        private void ToolStripButtonReseller_Click(object sender, EventArgs e)
        {
            FillResellerList();
        }

        private void ToolStripButtonTenant_Click(object sender, EventArgs e)
        {
            FillTenantList();
        }

        private void ToolStripButtonUser_Click(object sender, EventArgs e)
        {
            FillUserList();
        }

        private void buttonStartCRM_Click(object sender, EventArgs e)
        {
            // Keyboard navigation can select a row without raising CellClick, so the selected row
            // is read here.
            if (activeDataGrid == ActiveDataGrid.User && dataGridView.SelectedRows.Count == 1)
            { 
                DataGridViewRow dataGridRow = dataGridView.SelectedRows[0];

                // The hidden "UserID" and "Upn" columns are looked up by name. Renaming them in
                // FillUserList would break this read and the one in dataGridView_CellClick.
                SelectedUserId = Convert.ToInt32(dataGridRow.Cells["UserID"].Value);
                SelectedUpn = dataGridRow.Cells["Upn"].Value.ToString();
            }

            // Also set in the designer through the button's DialogResult, which closes the modal
            // dialog and hands the Selected properties to the caller.
            this.DialogResult = DialogResult.OK;
        }

        private void buttonSearch_Click(object sender, EventArgs e)
        {
            // The reseller grid has no search: UpdateSearchField disables the panel there, so
            // nothing is stored or refreshed for it.
            switch (activeDataGrid)
            {
                case ActiveDataGrid.Reseller:
                    break;
                case ActiveDataGrid.Tenant:
                    lastSearchTenant = textBoxSearch.Text;
                    FillTenantList();
                    break;
                case ActiveDataGrid.User:
                    lastSearchUser = textBoxSearch.Text;
                    FillUserList();
                    break;
            }
        }
        
        private void dataGridView_CellMouseEnter(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0)
            {
                // Row index -1 is the header row. The row's own style overrides the grid default
                // until the leave handler restores it.
                dataGridView.Rows[e.RowIndex].DefaultCellStyle.BackColor = gridMouseOverColor;
                this.Cursor = Cursors.Hand;
            }
        }

        private void dataGridView_CellMouseLeave(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0)
            {
                // Restores the grid's default back colour, and the cursor returns to the arrow.
                dataGridView.Rows[e.RowIndex].DefaultCellStyle.BackColor = dataGridView.DefaultCellStyle.BackColor;
                this.Cursor = Cursors.Default;
            }
        }

        private void dataGridView_KeyDown(object sender, KeyEventArgs e)
        {
            // Return starts the dialog when a user row is selected. Otherwise it acts as a click
            // on the selected row, passing null event args, and drills one level down. Handled
            // stops the grid from moving to the next row.
            if (e.KeyCode == Keys.Return)
            {
                if (buttonStartCRM.Enabled)
                    buttonStartCRM.PerformClick();
                else
                    dataGridView_CellClick(sender, null);
                e.Handled = true;
            }
        }

        private void dataGridView_SelectionChanged(object sender, EventArgs e)
        {
            // Runs on every selection move, including the one caused by refilling rows, so only
            // one selected user row enables the start button.
            buttonStartCRM.Enabled = (activeDataGrid == ActiveDataGrid.User && dataGridView.SelectedRows.Count == 1);
        }

        private void dataGridView_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // A click takes its own row (under Mono the selection moves only after CellClick), and header
            // clicks (row index -1) are ignored. Without a click (Return key) exactly one selected row is needed.
            if (e == null ? dataGridView.SelectedRows.Count != 1 : e.RowIndex < 0)
                return;

            // With e null (the Return key) the selected row is used. Otherwise the clicked row is
            // used, whatever the selection.
            DataGridViewRow dataGridRow = (e != null ? dataGridView.Rows[e.RowIndex] : dataGridView.SelectedRows[0]);

            switch (activeDataGrid)
            {
                case ActiveDataGrid.Reseller:
                    // Storing the reseller before FillTenantList matters, because FillTenantList
                    // reads SelectedResellerId to decide which tenants to load.
                    SelectedResellerId = Convert.ToInt32(dataGridRow.Cells["ResellerID"].Value);
                    FillTenantList();
                    break;
                case ActiveDataGrid.Tenant:
                    SelectedTenantId = Convert.ToInt32(dataGridRow.Cells["TenantID"].Value);
                    FillUserList();
                    break;
                case ActiveDataGrid.User:
                    // Only records the user. The dialog finishes through the start button, Return
                    // or a double click.
                    SelectedUserId = Convert.ToInt32(dataGridRow.Cells["UserID"].Value);
                    SelectedUpn = dataGridRow.Cells["Upn"].Value.ToString();
                    break;
            }
        }

        private void dataGridView_DoubleClick(object sender, EventArgs e)
        {
            // The first click of a double click on a reseller or tenant row already refills the
            // grid, so the second click lands on the new list. A double click within
            // DoubleClickTime of the refill is ignored. For example, with a 500 ms double-click
            // time, a refill at tick 10000 and a double click at 10300 give 300, which does not
            // start the dialog.
            TimeSpan tickTimespan = TimeSpan.FromMilliseconds(System.Environment.TickCount - tickCountDataGridShown);
            if (tickTimespan.TotalMilliseconds > SystemInformation.DoubleClickTime && buttonStartCRM.Enabled)
                buttonStartCRM.PerformClick();
        }

        private void DisposeForm()
        {
            // Each field is nulled after disposal, so a second call does nothing.
            if (buttonFontDefault != null)
            {
                buttonFontDefault.Dispose();
                buttonFontDefault = null;
            }

            if (buttonFontBold != null)
            {
                buttonFontBold.Dispose();
                buttonFontBold = null;
            }

            if (libManager != null)
            {
                libManager.Dispose();
                libManager = null;
            }
        }

        private void FillResellerList()
        {
            // Set first, because UpdateToolStripButtons and UpdateSearchField both branch on it.
            activeDataGrid = ActiveDataGrid.Reseller;
            tickCountDataGridShown = System.Environment.TickCount;

            UpdateToolStripButtons();
            UpdateSearchField();

            tableLayoutPanelMoreData.Visible = false;
            buttonStartCRM.Enabled = false;

            MultiTenantAdminFacade multiTenantAdminFacade = libManager.GetMultiTenantAdminFacade();
            ICollection<Reseller> resellerCollection = multiTenantAdminFacade.GetResellers();

            dataGridView.SuspendLayout();
            // Columns are rebuilt on every fill, because each level has its own hidden ID column
            // and its own visible columns.
            dataGridView.Columns.Clear();
            dataGridView.Rows.Clear();
            dataGridView.Columns.Add("ResellerID", "ResellerID");
            dataGridView.Columns.Add("Name", Resources.ColumnTextName);
            dataGridView.Columns.Add("CompanyName", Resources.ColumnTextCompanyName);
            dataGridView.Columns.Add("ContactName", Resources.ColumnTextContactName);
            dataGridView.Columns["ResellerID"].Visible = false;
            dataGridView.Columns["Name"].AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            dataGridView.Columns["CompanyName"].AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            dataGridView.Columns["ContactName"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

            // Resellers are listed without any search filter, in the order the facade returns
            // them.
            foreach (Reseller reseller in resellerCollection)
                dataGridView.Rows.Add(reseller.ResellerID, reseller.Name, reseller.CompanyName, reseller.ContactName);

            dataGridView.ResumeLayout();
        }

        private void FillTenantList()
        {
            activeDataGrid = ActiveDataGrid.Tenant;
            tickCountDataGridShown = System.Environment.TickCount;

            UpdateToolStripButtons();
            UpdateSearchField();

            tableLayoutPanelMoreData.Visible = false;
            buttonStartCRM.Enabled = false;

            MultiTenantAdminFacade multiTenantAdminFacade = libManager.GetMultiTenantAdminFacade();

            // Uses the clicked reseller, or else the reseller of the signed-in user's current
            // tenant.
            int? resellerId = SelectedResellerId;

            if (!resellerId.HasValue)
            {
                AdminFacade adminFacade = libManager.GetAdminFacade();
                int tenantId = adminFacade.GetCurrentTenantID();

                resellerId = multiTenantAdminFacade.GetResellerIdByTenantId(tenantId);
            }
            
            // Passed by ref and compared afterwards with MaxTenantsInList. When it is larger, the
            // hint that more tenants exist is shown next to the start button.
            int maxTenants = -1;

            // The filter is the search box text, which UpdateSearchField has just set to
            // lastSearchTenant.
            List<Tenant> tenantList = multiTenantAdminFacade.GetTenantView(resellerId, textBoxSearch.Text, 
                                                                           true, true, false, 1, IpPbx.CallRoutingAdmin.Properties.Settings.Default.MaxTenantsInList,
                                                                           ref maxTenants);

            tableLayoutPanelMoreData.Visible = maxTenants > IpPbx.CallRoutingAdmin.Properties.Settings.Default.MaxTenantsInList;

            dataGridView.SuspendLayout();
            dataGridView.Columns.Clear();
            dataGridView.Rows.Clear();
            dataGridView.Columns.Add("TenantID", "TenantID");
            dataGridView.Columns.Add("Name", Resources.ColumnTextName);
            dataGridView.Columns.Add("Domain", Resources.ColumnTextDomain);
            dataGridView.Columns["TenantID"].Visible = false;
            dataGridView.Columns["Name"].AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            dataGridView.Columns["Domain"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

            foreach (Tenant tenant in tenantList)
            {
                int rowindex = dataGridView.Rows.Add(tenant.TenantID, tenant.Name, tenant.DomainName);
                // Disabled tenants stay clickable and are only shown in grey text.
                if (!tenant.Enabled)
                    dataGridView.Rows[rowindex].DefaultCellStyle.ForeColor = Color.FromKnownColor(KnownColor.GrayText);
            }

            dataGridView.ResumeLayout();
        }

        private void FillUserList()
        {
            activeDataGrid = ActiveDataGrid.User;
            tickCountDataGridShown = System.Environment.TickCount;

            UpdateToolStripButtons();
            UpdateSearchField();

            tableLayoutPanelMoreData.Visible = false;
            buttonStartCRM.Enabled = false;

            AdminFacade adminFacade = libManager.GetAdminFacade();

            int forTenantID = -1;

            // Without a clicked tenant, the current tenant of the signed-in user is listed. This
            // is the only path when the role allows just the user level.
            if (!SelectedTenantId.HasValue)
                forTenantID = adminFacade.GetCurrentTenantID();
            else
                forTenantID = SelectedTenantId.Value;

            // Filtered by the search box text, which UpdateSearchField has just set to
            // lastSearchUser.
            ICollection<UserWebInfo> userWebInfoCollection = adminFacade.GetUserWebAdminView(forTenantID, false, textBoxSearch.Text);

            dataGridView.SuspendLayout();
            dataGridView.Columns.Clear();
            dataGridView.Rows.Clear();
            dataGridView.Columns.Add("UserID", "UserID");
            dataGridView.Columns.Add("Name", Resources.ColumnTextName);
            dataGridView.Columns.Add("Upn", Resources.ColumnTextUPN);
            dataGridView.Columns["UserID"].Visible = false;
            dataGridView.Columns["Name"].AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            dataGridView.Columns["Upn"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

            foreach (UserWebInfo user in userWebInfoCollection)
            {
                int rowindex = dataGridView.Rows.Add(user.UserID, user.Name, user.UniquePrincipalName, user.Comment);
                // Locked users stay selectable and are only drawn in grey.
                if (user.Locked)
                    dataGridView.Rows[rowindex].DefaultCellStyle.ForeColor = Color.FromKnownColor(KnownColor.GrayText);
            }

            dataGridView.ResumeLayout();
        }

        private void UpdateSearchField()
        {
            switch (activeDataGrid)
            {
                case ActiveDataGrid.Reseller:
                    panelSearch.Enabled = false;
                    textBoxSearch.Text = string.Empty;
                    break;
                case ActiveDataGrid.Tenant:
                    panelSearch.Enabled = true;
                    textBoxSearch.Text = lastSearchTenant;
                    break;
                case ActiveDataGrid.User:
                    panelSearch.Enabled = true;
                    textBoxSearch.Text = lastSearchUser;
                    break;
            }

            // The panel's colour follows its Enabled state, so the reseller level shows the
            // control colour instead of the window white.
            KnownColor backColor = (panelSearch.Enabled ? KnownColor.Window : KnownColor.Control);
            panelSearch.BackColor = Color.FromKnownColor(backColor);
        }

        private void UpdateToolStripButtons()
        {
            ToolStripButton[] toolStripButtons = new ToolStripButton[] { toolStripButton1, toolStripButton2, toolStripButton3 };

            foreach (ToolStripButton toolStripButton in toolStripButtons)
            {
                // Buttons hidden in SelectionForm_Load have no Tag and are skipped.
                if (toolStripButton.Tag != null)
                {
                    ActiveDataGrid currentTAG = (ActiveDataGrid)toolStripButton.Tag;
                    // Exactly one visible button, the one whose Tag equals activeDataGrid, is bold
                    // after each fill.
                    toolStripButton.Font = (currentTAG == activeDataGrid ? buttonFontBold : buttonFontDefault);
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // Releases the fonts and the service library after the designer components and the controls that
            // still draw with the fonts.
            base.Dispose(disposing);
            DisposeForm();
        }
    }
}
