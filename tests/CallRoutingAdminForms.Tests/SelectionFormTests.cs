using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using IpPbx.CallRoutingAdmin.Classes;
using IpPbx.CallRoutingAdmin.Forms;
using IpPbx.Web.Model;
using Xunit;

namespace CallRoutingAdminForms.Tests
{
    /// <summary>The selection of the user whose call routing is edited, on the PBX stand-in's configuration (IPPBX_CONFIG_DIR/pbx.xml).</summary>
    public class SelectionFormTests : IDisposable
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "cra-" + Guid.NewGuid().ToString("N"));

        public SelectionFormTests()
        {
            Directory.CreateDirectory(dir);
            Environment.SetEnvironmentVariable("IPPBX_CONFIG_DIR", dir);
            File.WriteAllText(Path.Combine(dir, "pbx.xml"),
                "<IpPbx><Reseller ID='1' Name='Resell'/><Tenant ID='1' Name='Alpha' Domain='alpha.test' ResellerID='1'/><Tenant ID='2' Name='Beta' Domain='beta.test' ResellerID='1'/>" +
                "<User ID='1' Name='Admin' Upn='admin@alpha.test' TenantID='1' Roles='CallRoutingAdmin'/>" +
                "<User ID='2' Name='Manager' Upn='manager@alpha.test' TenantID='1' Roles='TenantManagerAdmin CallRoutingAdmin'/>" +
                "<User ID='3' Name='Carla' Upn='carla@beta.test' TenantID='2'/><User ID='4' Name='operator' Shortname='operator' TenantID='2'/></IpPbx>");
            CommonLoginWrapper.TunnelEndpointAddress = "pbx";
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("IPPBX_CONFIG_DIR", null);
            Directory.Delete(dir, true);
        }

        private static string Token(string upn) =>
            B64("{\"alg\":\"none\"}") + "." + B64("{\"upn\":\"" + upn + "\"}") + ".";

        private static string B64(string text) => Convert.ToBase64String(Encoding.UTF8.GetBytes(text)).TrimEnd('=').Replace('+', '-').Replace('/', '_');

        private static T Field<T>(SelectionForm form, string name) =>
            (T)typeof(SelectionForm).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);

        private static string[] Names(DataGridView grid) => grid.Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells["Name"].Value).ToArray();

        [DllImport("libX11")] private static extern IntPtr XOpenDisplay(IntPtr name);
        [DllImport("libX11")] private static extern int XFlush(IntPtr display);
        [DllImport("libXtst.so.6")] private static extern int XTestFakeMotionEvent(IntPtr display, int screen, int x, int y, UIntPtr delay);
        [DllImport("libXtst.so.6")] private static extern int XTestFakeButtonEvent(IntPtr display, uint button, bool press, UIntPtr delay);
        private static readonly IntPtr X = XOpenDisplay(IntPtr.Zero);

        /// <summary>Moves the pointer onto the control's point and clicks there through the X server, then waits for done.</summary>
        private static void ClickAt(Control control, Point point, Func<bool> done)
        {
            Point at = control.PointToScreen(point);
            XTestFakeMotionEvent(X, -1, at.X, at.Y, UIntPtr.Zero);
            XTestFakeButtonEvent(X, 1, true, UIntPtr.Zero);
            XTestFakeButtonEvent(X, 1, false, UIntPtr.Zero);
            XFlush(X);
            for (DateTime limit = DateTime.Now.AddMinutes(2); !done() && DateTime.Now < limit; ) Application.DoEvents();
        }

        [Fact]
        public void CallRoutingAdmin_ClicksAUserOfTheOwnTenant_ThenStart_TakesTheClickedUser()
        {
            using (var form = new SelectionForm(new AuthenticationResult { AccessToken = Token("admin@alpha.test") }))
            {
                form.Show();
                var grid = Field<DataGridView>(form, "dataGridView");
                Assert.Equal(new[] { "Admin", "Manager" }, Names(grid));
                var start = Field<Button>(form, "buttonStartCRM");
                Rectangle cell = grid.GetCellDisplayRectangle(1, 1, false);
                ClickAt(grid, new Point(cell.X + cell.Width / 2, cell.Y + cell.Height / 2), () => grid.CurrentCell.RowIndex == 1 && start.Enabled);
                ClickAt(start, new Point(start.Width / 2, start.Height / 2), () => form.DialogResult == DialogResult.OK);

                Assert.Equal(DialogResult.OK, form.DialogResult);
                Assert.Equal(2, form.SelectedUserId);
                Assert.Equal("manager@alpha.test", form.SelectedUpn);
            }
        }

        [Fact]
        public void TenantManager_ChoosesATenantThenSeesItsUsersWithoutSystemUsers()
        {
            using (var form = new SelectionForm(new AuthenticationResult { AccessToken = Token("manager@alpha.test") }))
            {
                form.Show();
                var grid = Field<DataGridView>(form, "dataGridView");
                Assert.Equal(new[] { "Alpha", "Beta" }, Names(grid));

                Rectangle cell = grid.GetCellDisplayRectangle(1, 1, false);
                ClickAt(grid, new Point(cell.X + cell.Width / 2, cell.Y + cell.Height / 2), () => form.SelectedTenantId == 2);

                Assert.Equal(2, form.SelectedTenantId);
                Assert.Equal(new[] { "Carla" }, Names(grid));
            }
        }
    }
}
