/*
 * Checks how DatabaseComparison merges two sides' object tables into one comparison table, and how
 * Scripts turns comparison rows into SQL. The merge tests either build small sides in memory with
 * Side or fill them from the two test databases. Side names each column with the side marker at
 * both ends, as in 1Table1 and 2Type2. Compare runs the merge into a table named Comparison. The
 * script tests fill a Comparison table by hand through Add and check the exact text GenerateScript
 * returns.
 */
using System;
using System.Data;
using Xunit;

namespace Library.Tests
{
    public class FillComparisonTableTests
    {
        // One side's objects as "table.column.type"
        private static DataTable Side(string strName, string strSide, params string[] Objects)
        {
            DataTable dt = new DataTable(strName);
            foreach (string strField in new[] { "Table", "Column", "Type" })
                dt.Columns.Add(strSide + strField + strSide);
            // Each object splits on its dots into Table, Column and Type: B.y.int gives B, y and
            // int, while more than three parts make Rows.Add throw.
            foreach (string strObject in Objects)
                dt.Rows.Add(strObject.Split('.'));
            return dt;
        }

        private static DataTable Compare(DatabaseComparison objDBComparison, DataSet ds)
        {
            // Passes each side's table name with the markers that Side wrapped around the field
            // names, so the merge finds columns such as 1Table1 and 2Table2.
            objDBComparison.FillComparisonTable(ds, ds.Tables[0].TableName, ds.Tables[1].TableName, "Comparison", "1", "1", "2", "2");
            return ds.Tables["Comparison"];
        }

        private static DataSet TwoSides()
        {
            DataSet ds = new DataSet();
            // The sides meet on b, spelt B in the source and typed int against bigint, and on c,
            // which is identical; each side also holds one object the other lacks, a and d.
            ds.Tables.Add(Side("Source1", "1", "a.x.int", "B.y.int", "c.z.int"));
            ds.Tables.Add(Side("Target2", "2", "b.y.bigint", "c.z.int", "d.w.int"));
            return ds;
        }

        [Fact]
        public void MergesObjectsByNameRegardlessOfCase()
        {
            DatabaseComparison objDBComparison = new DatabaseComparison();
            objDBComparison.ProgressChanged += delegate { };

            DataTable dt = Compare(objDBComparison, TwoSides());

            // There are four rows, not six: B and b merge despite their case. Rows come in lowered
            // name order a, b, c, d, with DBNull on the side that lacks the object.
            Assert.Equal(4, dt.Rows.Count);
            Assert.Equal(new object[] { "a", DBNull.Value }, new[] { dt.Rows[0]["1Table1"], dt.Rows[0]["2Table2"] });
            Assert.Equal(new object[] { "B", "b" }, new[] { dt.Rows[1]["1Table1"], dt.Rows[1]["2Table2"] });
            Assert.Equal(new object[] { DBNull.Value, "d" }, new[] { dt.Rows[3]["1Table1"], dt.Rows[3]["2Table2"] });
            // For b the type differs, which leaves Type out of Table-Column-; c agrees on all
            // three fields.
            Assert.Equal("Table-Column-", dt.Rows[1]["MatchingColumns"]);
            Assert.Equal("Table-Column-Type", dt.Rows[2]["MatchingColumns"]);
        }

        [Fact]
        public void StopEndsTheFillWithTheRowsMergedSoFar()
        {
            DatabaseComparison objDBComparison = new DatabaseComparison();
            // The handler sets the stop flag once a report's task number is above 0, so the fill
            // stops with the rows merged up to then; the test expects exactly one.
            objDBComparison.ProgressChanged += (intCurrentTask, intTotalTasks) => objDBComparison.blnStopComparison = intCurrentTask > 0;

            Assert.Single(Compare(objDBComparison, TwoSides()).Rows);
        }

        [Fact]
        public void ComparesRecordCountsAndTextsOfTwoDatabases()
        {
            DatabaseComparison objDBComparison = new DatabaseComparison();
            objDBComparison.ProgressChanged += delegate { };
            // Both connection strings are set on the object, and not only passed to FillDBObjects,
            // before the merge whose record counts and texts this test checks.
            objDBComparison.objFirstDBConnectionString = Databases.Connection("dba_test_source");
            objDBComparison.objSecondDBConnectionString = Databases.Connection("dba_test_target");
            DataSet ds = new DataSet();
            objDBComparison.FillDBObjects(objDBComparison.objFirstDBConnectionString, ds, "dba_test_source1", "1", "1");
            objDBComparison.FillDBObjects(objDBComparison.objSecondDBConnectionString, ds, "dba_test_target2", "2", "2");

            DataTable dt = Compare(objDBComparison, ds);

            // Each Databases.Row filter must match exactly one row, so these lookups also check
            // that the merge made no duplicates.
            DataRow drCity = Databases.Row(dt, "[1Table1] = 'customers' AND [1Column1] = 'city'");
            // Counts come back as strings: three customers rows in the source against one in the
            // target, so Record Count is not among the matching fields.
            Assert.Equal(new object[] { "3", "1" }, new[] { drCity["1RecordCount1"], drCity["2RecordCount2"] });
            Assert.DoesNotContain("Record Count", drCity["MatchingColumns"].ToString());
            DataRow drView = Databases.Row(dt, "[1Table1] = 'rich_customers'");
            Assert.Contains("1000", drView["1Text1"].ToString());
            Assert.Contains("5000", drView["2Text2"].ToString());
            Assert.Equal(drView["1Text1"].ToString().Length.ToString(), drView["1TextLength1"]);
            Assert.Equal("products", Databases.Row(dt, "[1Table1] = 'Products' AND [1Column1] = 'code'")["2Table2"]);
            Assert.Equal(DBNull.Value, Databases.Row(dt, "[1Table1] = 'only_in_source'")["2Table2"]);
            Assert.Equal(DBNull.Value, Databases.Row(dt, "[2Table2] = 'customers' AND [2Column2] = 'email'")["1Column1"]);
        }
    }

    public class ScriptsTests
    {
        /// <summary>
        /// Fields gives the order of the values passed to Add; each side's column is the field with
        /// that side's digit at both ends.
        /// </summary>
        private static readonly string[] Fields = { "ObjectID", "Table", "ObjectType", "Column", "Type", "Length", "Precision", "Scale", "IsNullable", "IsIdentity", "Text" };
        private static readonly string NL = Environment.NewLine;

        private static DataTable Comparison()
        {
            DataTable dt = new DataTable("Comparison");
            foreach (string strSide in new[] { "1", "2" })
                foreach (string strField in Fields)
                    dt.Columns.Add(strSide + strField + strSide);
            return dt;
        }

        // A row from the fields of each side, in the order of Fields; null leaves a side empty
        private static void Add(DataTable dt, object[] Source, object[] Target)
        {
            DataRow dr = dt.NewRow();
            for (int i = 0; i < Fields.Length; i++)
            {
                dr["1" + Fields[i] + "1"] = Source[i];
                // With Target null, the target columns keep the DBNull a new row starts with, as
                // for an object found only in the source.
                if (Target != null)
                    dr["2" + Fields[i] + "2"] = Target[i];
            }
            dt.Rows.Add(dr);
        }

        private static string Generate(DataTable dt, bool blnVerify, string strPrefix, string strPostfix, string strEmbedLine)
        {
            Scripts objScripts = new Scripts();
            objScripts.DBObjects = dt;
            objScripts.ScriptPrefix = strPrefix;
            objScripts.ScriptPostfix = strPostfix;
            objScripts.EmbedLineBetweenScripts = strEmbedLine;
            return objScripts.GenerateScript(blnVerify, Databases.Connection("dba_test_source"));
        }

        [Fact]
        public void CreatesAMissingTableWithVerificationPrefixPostfixAndEmbedLine()
        {
            DataTable dt = Comparison();
            Add(dt, new object[] { 1, "t_new", "U", "a", "int", 4, 10, 0, false, true, "" }, null);
            Add(dt, new object[] { 1, "t_new", "U", "b", "nvarchar", 20, 0, 0, true, false, "" }, null);
            Add(dt, new object[] { 1, "t_new", "U", "c", "decimal", 9, 9, 2, true, false, "" }, null);
            Add(dt, new object[] { 1, "t_new", "U", "d", "varchar", -1, 0, 0, true, false, "" }, null);
            Add(dt, new object[] { 1, "t_new", "U", "e", "nvarchar", -1, 0, 0, true, false, "" }, null);

            string strSeparator = "GO" + NL + "--" + NL;
            // Traced through the rows above: a is not nullable and is an identity, so it gives NOT
            // NULL IDENTITY. b's length of 20 gives nvarchar (10), since nvarchar lengths count
            // bytes, two per character. c gives decimal (9,2) from precision 9 and scale 2, a
            // length of -1 gives (MAX), and int gets no size. With verification on, IF NOT EXISTS
            // guards the CREATE; the prefix comes first, and the postfix and embed line follow,
            // each on its own line.
            Assert.Equal("/*p*/IF NOT EXISTS (SELECT * FROM dbo.sysobjects WHERE id = OBJECT_ID(N'[t_new]') AND OBJECTPROPERTY(id, N'IsUserTable') = 1) "
                         + "CREATE TABLE [t_new] ([a] int NOT NULL IDENTITY, [b] nvarchar (10) NULL, [c] decimal (9,2) NULL, [d] varchar (MAX) NULL, [e] nvarchar (MAX) NULL)" + strSeparator,
                         Generate(dt, true, "/*p*/", "GO", "--"));
        }

        [Fact]
        public void AltersChangedColumnsAndAddsMissingOnes()
        {
            DataTable dt = Comparison();
            Add(dt, new object[] { 2, "customers", "U", "city", "varchar", 30, 0, 0, true, false, "" },
                    new object[] { 3, "customers", "U", "city", "varchar", 30, 0, 0, true, false, "" });
            // name is 50 long in the source and 80 in the target, so the script first sets NULLs
            // to 0 and then alters the column to the source definition.
            Add(dt, new object[] { 2, "customers", "U", "name", "varchar", 50, 0, 0, false, false, "" },
                    new object[] { 3, "customers", "U", "name", "varchar", 80, 0, 0, false, false, "" });
            // A target side that holds only the table, with DBNull in every field, marks a column
            // missing from the target, so notes and code are added.
            Add(dt, new object[] { 2, "customers", "U", "notes", "char", 16, 0, 0, true, false, "" },
                    new object[] { 3, "customers", DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, "" });
            Add(dt, new object[] { 2, "customers", "U", "code", "int", 4, 10, 0, false, false, "" },
                    new object[] { 3, "customers", DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, "" });

            string strExpected = "Update [customers] SET [name]=0 WHERE [name] IS NULL" + NL
                                 + "ALTER TABLE [customers]  ALTER COLUMN [name] varchar (50) NOT NULL" + NL
                                 + "ALTER TABLE [customers]  ADD [notes] char (16) NULL" + NL
                                 + "ALTER TABLE [customers]  ADD [code] int NOT NULL" + NL;
            Assert.Equal(strExpected, Generate(dt, false, "", "", ""));
            // Prefix, postfix and embed line left unset read as empty
            Assert.Equal(strExpected, Generate(dt, false, null, null, null));
        }

        [Fact]
        public void DropsAndRecreatesAProcedureWhoseTextDiffers()
        {
            DataTable dt = Comparison();
            string strID = Databases.SourceObjectID("clear_orders");
            // The Text fields one and two differ, and that makes the procedure be dropped and
            // recreated.
            Add(dt, new object[] { strID, "clear_orders", "P", "", "", 0, 0, 0, "", "", "one" },
                    new object[] { 9, "clear_orders", "P", "", "", 0, 0, 0, "", "", "two" });

            // The recreated body is not the row's Text but the definition read from the source
            // database for the source ObjectID, as the expected value and the DELETE check show.
            Assert.Equal("IF EXISTS (SELECT * FROM dbo.sysobjects WHERE id = OBJECT_ID(N'[clear_orders]') AND OBJECTPROPERTY(id, N'IsProcedure') = 1) DROP PROCEDURE clear_orders" + NL
                         + Database.GetActualText(strID, Databases.Connection("dba_test_source")) + NL,
                         Generate(dt, false, "", "", ""));
            Assert.Contains("DELETE FROM orders", Generate(dt, false, "", "", ""));
        }
    }
}
