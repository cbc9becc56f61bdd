using System.Data;
using System.Data.SqlClient;
using Xunit;

namespace SqlServer.Tests
{
    /// <summary>Mono's System.Data.SqlClient against the stand-in, which runs the T-SQL on PostgreSQL.</summary>
    public class StandInTests : IClassFixture<PostgresFixture>
    {
        readonly PostgresFixture pg;
        public StandInTests(PostgresFixture pg) { this.pg = pg; }

        SqlConnection Open() { var c = new SqlConnection(pg.ConnectionString); c.Open(); return c; }
        static object Scalar(SqlConnection c, string sql, SqlTransaction t = null) => new SqlCommand(sql, c, t).ExecuteScalar();

        static void Table(SqlConnection c, string name) =>
            new SqlCommand("CREATE TABLE [dbo].[" + name + "]([ID] [int] IDENTITY(1,1) NOT NULL, [Name] [nvarchar](50) NULL, [IsLoginAllowed] [bit] NOT NULL DEFAULT ((1)), " +
                "CONSTRAINT [PK_" + name + "] PRIMARY KEY CLUSTERED ([ID] ASC) WITH (PAD_INDEX = OFF) ON [PRIMARY]) ON [PRIMARY]", c).ExecuteNonQuery();

        static int Insert(SqlConnection c, string table, string name)
        {
            var cmd = new SqlCommand("INSERT INTO " + table + " (Name) VALUES (@Name); SELECT SCOPE_IDENTITY()", c);
            cmd.Parameters.AddWithValue("@Name", name);
            return System.Convert.ToInt32(cmd.ExecuteScalar());
        }

        [Fact]
        public void InsertWithParametersReturnsScopeIdentity()
        {
            using (var c = Open())
            {
                Table(c, "Agents");
                Assert.Equal(1, Insert(c, "Agents", "Anna"));
                Assert.Equal(2, Insert(c, "Agents", "Bert"));
                Assert.Equal("Bert", Scalar(c, "SELECT Name FROM Agents WHERE ID = 2 AND IsLoginAllowed = 1"));
            }
        }

        [Fact]
        public void SelectTopTakesTheFirstRowsInOrder()
        {
            using (var c = Open())
            {
                Table(c, "Skills");
                foreach (var n in new[] { "b", "d", "a", "c" }) Insert(c, "Skills", n);
                var r = new SqlCommand("SELECT TOP(2) [Name] FROM Skills ORDER BY Name DESC", c).ExecuteReader();
                Assert.True(r.Read()); Assert.Equal("d", r.GetString(0));
                Assert.True(r.Read()); Assert.Equal("c", r.GetString(0));
                Assert.False(r.Read());
            }
        }

        [Fact]
        public void AdapterUpdatesThroughCommandBuilder()
        {
            using (var c = Open())
            {
                Table(c, "Managers");
                Insert(c, "Managers", "Anna"); Insert(c, "Managers", "Bert");
                var da = new SqlDataAdapter("Select * from Managers", c);
                new SqlCommandBuilder(da);
                var dt = new DataTable();
                da.Fill(dt);
                Assert.Equal(new[] { "ID", "Name", "IsLoginAllowed" }, new[] { dt.Columns[0].ColumnName, dt.Columns[1].ColumnName, dt.Columns[2].ColumnName });
                dt.Rows[0]["Name"] = "Anne";
                dt.Rows[1].Delete();
                var row = dt.NewRow(); row["Name"] = "Cleo"; row["IsLoginAllowed"] = false; dt.Rows.Add(row);
                Assert.Equal(3, da.Update(dt));
                Assert.Equal("Anne,Cleo:False", Scalar(c, "SELECT STRING_AGG(Name, ',') FROM (SELECT TOP 5 Name FROM Managers ORDER BY ID) x") + ":" + Scalar(c, "SELECT IsLoginAllowed FROM Managers WHERE Name = 'Cleo'"));
            }
        }

        [Fact]
        public void RolledBackTransactionLeavesNoRows()
        {
            using (var c = Open())
            {
                Table(c, "Calls");
                var t = c.BeginTransaction();
                var cmd = new SqlCommand("INSERT INTO Calls (Name) VALUES (@n)", c, t);
                cmd.Parameters.AddWithValue("@n", "x");
                Assert.Equal(1, cmd.ExecuteNonQuery());
                Assert.Equal(1, Scalar(c, "SELECT COUNT(*) FROM Calls", t));
                t.Rollback();
                Assert.Equal(0, Scalar(c, "SELECT COUNT(*) FROM Calls"));
            }
        }

        [Fact]
        public void StoredProcedureRunsThroughExec()
        {
            using (var c = Open())
            {
                Table(c, "Holidays");
                Insert(c, "Holidays", "a"); Insert(c, "Holidays", "b"); Insert(c, "Holidays", "c");
                new SqlCommand("CREATE PROCEDURE Maintenance @KeepFrom int = 1 AS BEGIN SET NOCOUNT ON; DELETE FROM Holidays WHERE ID < @KeepFrom; " +
                    "IF @@ROWCOUNT > 0 SELECT COUNT(*) AS Remaining FROM Holidays ELSE SELECT -1 END", c).ExecuteNonQuery();
                Assert.Equal(1, Scalar(c, "EXEC Maintenance @KeepFrom = 3"));
                Assert.Equal(-1, Scalar(c, "EXEC Maintenance"));
            }
        }

        [Fact]
        public void SqlErrorIsRaisedAsSqlException()
        {
            using (var c = Open())
            {
                var e = Assert.Throws<SqlException>(() => Scalar(c, "SELECT * FROM NoSuchTable"));
                Assert.Equal(208, e.Number);
                Assert.Contains("nosuchtable", e.Errors[0].Message);
                Assert.Equal(1, Scalar(c, "SELECT 1")); // the connection stays usable
            }
        }
    }
}
