/*
 * Runs DatabaseComparison.FillDBObjects and Database against the test databases. Databases holds
 * the shared helpers: a ConnectionString per database and server, a session count, a single-row
 * lookup, and the source objects with their ObjectIDs, which the script and text tests need.
 * FillDBObjects is checked on three servers that answer through different catalog views, for its
 * object-type and field options, and for releasing its connections. The Database tests check row
 * counts and definition text.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using Xunit;

namespace Library.Tests
{
    // sql/source.sql and sql/target.sql made the databases; the SQL Server stand-in answers on localhost as
    // SQL Server 2005 (sys. views), on localhost,1434 as SQL Server 2000 (sysobjects) and on localhost,1435 as
    // SQL Server 2008 R2 (sys. views).
    internal static class Databases
    {
        /// <summary>
        /// These are const because InlineData attributes take them as arguments, and attribute
        /// arguments must be constants.
        /// </summary>
        public const string NEW_CATALOG = "localhost";
        public const string OLD_CATALOG = "localhost,1434";
        public const string TWO_DIGIT_VERSION = "localhost,1435";

        /// <summary>
        /// A default parameter value must be a constant as well; every call builds a new
        /// ConnectionString with the same fixed login.
        /// </summary>
        public static ConnectionString Connection(string strDatabase, string strServer = NEW_CATALOG)
        {
            ConnectionString cn = new ConnectionString();
            cn.SqlServerInstance = strServer;
            cn.DatabaseName = strDatabase;
            cn.UserName = "dba";
            cn.Password = "dba";
            return cn;
        }

        // Sessions on the source database: the stand-in holds a PostgreSQL session for each connection
        public static int Sessions()
        {
            using (SqlConnection objConnection = new SqlConnection(Connection("dba_test_source").ToString()))
            {
                objConnection.Open();
                return Convert.ToInt32(new SqlCommand("SELECT COUNT(*) FROM pg_stat_activity WHERE datname = 'dba_test_source'", objConnection).ExecuteScalar());
            }
        }

        public static DataRow Row(DataTable dt, string strFilter)
        {
            // Single throws when the filter matches no row or several, so each lookup also asserts
            // uniqueness; names such as 1Table1 start with a digit and need brackets in the
            // filter.
            return dt.Select(strFilter).Single();
        }

        // Objects of the source database, one row each
        public static DataTable SourceObjects()
        {
            DatabaseComparison objDBComparison = new DatabaseComparison();
            // With every ShowField option off, the table has no column fields, so each object
            // fills one row and 1Table1 finds it once.
            objDBComparison.ShowFieldName = objDBComparison.ShowFieldType = objDBComparison.ShowFieldIsNull = false;
            objDBComparison.ShowFieldIsIdentity = objDBComparison.ShowFieldLength = objDBComparison.ShowFieldDescription = false;
            DataSet ds = new DataSet();
            objDBComparison.FillDBObjects(Connection("dba_test_source"), ds, "Source", "1", "1");
            return ds.Tables["Source"];
        }

        public static string SourceObjectID(string strName)
        {
            // The ObjectID is returned as a string, the form GetActualText takes.
            return Row(SourceObjects(), "[1Table1] = '" + strName + "'")["1ObjectID1"].ToString();
        }
    }

    public class FillDBObjectsTests
    {
        /// <summary>
        /// Each server row names the catalog the query must use; only the old catalog gives a
        /// primary key row of type K, so the expected type is null for the others.
        /// </summary>
        [Theory]
        [InlineData(Databases.NEW_CATALOG, "sys.objects", null)]
        [InlineData(Databases.OLD_CATALOG, "sysobjects", "K")]
        [InlineData(Databases.TWO_DIGIT_VERSION, "sys.objects", null)]
        public void ReadsObjectsAndColumnsFromEitherCatalog(string strServer, string strCatalog, string strKeyType)
        {
            DataSet ds = new DataSet();
            // FillDBObjects returns its SQL text, so the test can see which catalog it read.
            string strSQL = new DatabaseComparison().FillDBObjects(Databases.Connection("dba_test_source", strServer), ds, "Source", "1", "1");
            DataTable dt = ds.Tables["Source"];

            Assert.Contains(strCatalog, strSQL);
            DataRow drName = Databases.Row(dt, "[1Table1] = 'customers' AND [1Column1] = 'name'");
            Assert.Equal("U", drName["1ObjectType1"]);
            Assert.Equal("varchar", drName["1Type1"]);
            // Convert.ToInt32 lets the test accept whichever integer type each catalog gives for
            // length, precision and scale.
            Assert.Equal(50, Convert.ToInt32(drName["1Length1"]));
            Assert.Equal(false, drName["1IsNullable1"]);
            Assert.Equal(false, drName["1IsIdentity1"]);
            Assert.Equal("Customer name", drName["1Description1"]);
            DataRow drBalance = Databases.Row(dt, "[1Table1] = 'customers' AND [1Column1] = 'balance'");
            Assert.Equal("decimal", drBalance["1Type1"]);
            Assert.Equal(new[] { 10, 2 }, new[] { Convert.ToInt32(drBalance["1Precision1"]), Convert.ToInt32(drBalance["1Scale1"]) });
            Assert.Equal(true, Databases.Row(dt, "[1Table1] = 'customers' AND [1Column1] = 'id'")["1IsIdentity1"]);
            Assert.Equal(true, Databases.Row(dt, "[1Table1] = 'orders' AND [1Column1] = 'order_id'")["1IsIdentity1"]);
            Assert.Equal("V", Databases.Row(dt, "[1Table1] = 'rich_customers' AND [1Column1] = 'name'")["1ObjectType1"]);
            Assert.Equal("FN", Databases.Row(dt, "[1Table1] = 'order_total'")["1ObjectType1"]);
            Assert.Equal("P", Databases.Row(dt, "[1Table1] = 'clear_orders'")["1ObjectType1"]);
            // The options ask for type K, which only the old catalog gives primary keys
            Assert.Equal(strKeyType, dt.Select("[1Table1] = 'customers_pkey'").Select(dr => dr["1ObjectType1"]).SingleOrDefault());

            // Names come in the order that FillComparisonTable's merge compares them: lowered
            string[] Names = dt.Rows.Cast<DataRow>().Select(dr => dr["1Table1"].ToString()).Distinct().ToArray();
            // Distinct keeps first appearances, and the ordering compares lowered names: Products
            // sorts as products, after orders, though an ordinal comparison would put the capital
            // P first.
            Assert.Equal(Names.OrderBy(strName => strName.ToLower(), StringComparer.CurrentCulture), Names);
        }

        [Fact]
        public void OptionsChooseObjectTypesAndFields()
        {
            DatabaseComparison objDBComparison = new DatabaseComparison();
            // Only tables are left to fill, and with every ShowField option off no column fields
            // appear, as the checks below show.
            objDBComparison.FillStoredProcedures = objDBComparison.FillFunctions = objDBComparison.FillViews = false;
            objDBComparison.FillTriggers = objDBComparison.FillConstraints = objDBComparison.FillSystemTables = false;
            objDBComparison.ShowFieldName = objDBComparison.ShowFieldType = objDBComparison.ShowFieldIsNull = false;
            objDBComparison.ShowFieldIsIdentity = objDBComparison.ShowFieldLength = objDBComparison.ShowFieldDescription = false;
            DataSet ds = new DataSet();

            objDBComparison.FillDBObjects(Databases.Connection("dba_test_source"), ds, "Tables", "1", "1");
            // Empty markers leave the single column named plain Table, and ObjectNames keeps only
            // that column.
            objDBComparison.FillDBObjects(Databases.Connection("dba_test_source"), ds, "Names", "", "", DatabaseComparison.enuObjectsDetail.ObjectNames);

            // Four tables in lowered name order with Products last; no views, functions or
            // procedures appear with those options off.
            Assert.Equal(new[] { "customers", "only_in_source", "orders", "Products" },
                         ds.Tables["Tables"].Rows.Cast<DataRow>().Select(dr => dr["1Table1"]));
            Assert.False(ds.Tables["Tables"].Columns.Contains("1Column1"));
            // The record count column stays even though every ShowField option is off.
            Assert.True(ds.Tables["Tables"].Columns.Contains("1RecordCount1"));
            Assert.Equal(new[] { "Table" }, ds.Tables["Names"].Columns.Cast<DataColumn>().Select(dc => dc.ColumnName));
            Assert.Equal(4, ds.Tables["Names"].Rows.Count);

            // With the default options too, one row an object
            new DatabaseComparison().FillDBObjects(Databases.Connection("dba_test_source"), ds, "AllNames", "", "", DatabaseComparison.enuObjectsDetail.ObjectNames);
            // customers has several columns, yet with ObjectNames it gives one row, even with
            // views, procedures and the other types filled.
            Assert.Single(ds.Tables["AllNames"].Select("[Table] = 'customers'"));
        }

        [Fact]
        public void FillingGivesBackItsConnections()
        {
            DatabaseComparison objDBComparison = new DatabaseComparison();
            objDBComparison.FillStoredProcedures = objDBComparison.FillFunctions = objDBComparison.FillViews = false;
            objDBComparison.FillTriggers = objDBComparison.FillConstraints = objDBComparison.FillSystemTables = false;
            DataSet ds = new DataSet();

            int intSessions = Databases.Sessions();

            for (int i = 0; i < 40; i++)
                objDBComparison.FillDBObjects(Databases.Connection("dba_test_source", "127.0.0.1"), ds, "Names", "", "", DatabaseComparison.enuObjectsDetail.ObjectNames);
            // A closed connection waits in the pool for the next fill; other tests may open a few meanwhile
            Assert.True(Databases.Sessions() - intSessions < 10);
        }
    }

    public class DatabaseTests
    {
        [Fact]
        public void CountsTheRowsOfTablesOnly()
        {
            ConnectionString cn = Databases.Connection("dba_test_source");

            // The second argument only names the result column; customers holds three rows.
            Assert.Equal(3, Database.GetRecordCount("customers", "1customers1", cn));
            Assert.Equal(0, Database.GetRecordCount("Products", "1Products1", cn));
            // rich_customers is a view, so it counts 0 without any count query.
            Assert.Equal(0, Database.GetRecordCount("rich_customers", "1rich_customers1", cn));
        }

        [Fact]
        public void ReadsTheTextThatDefinesAnObject()
        {
            ConnectionString cn = Databases.Connection("dba_test_source");

            Assert.Contains("1000", Database.GetActualText(Databases.SourceObjectID("rich_customers"), cn));
            Assert.Equal("", Database.GetActualText(Databases.SourceObjectID("customers"), cn));
        }
    }
}
