/*
 * Reads two facts about a SQL Server object: how many rows a table holds, and the definition text
 * stored for an object. Each method opens its own SqlConnection, and its using block closes it on
 * return or on an exception. QuoteName brackets names that have to be spliced into SQL text.
 */
using System;
using System.Data;
using System.Data.SqlClient;


namespace Library
{
    public class Database
    {
        // Number of rows in a table; objects that hold no rows count none
        public static int GetRecordCount(string strTableName, string strColumnName, ConnectionString objConnectionString)
        {
            using (SqlConnection objConnection = new SqlConnection(objConnectionString.ToString()))
            {
                // 'U' and 'S' are user and system tables, so a view or a procedure returns 0
                // before any row count is taken.
                SqlCommand objCommand = new SqlCommand("SELECT COUNT(*) FROM sysobjects WHERE name = @TableName AND type IN ('U', 'S')", objConnection);
                objCommand.Parameters.AddWithValue("@TableName", strTableName);
                objConnection.Open();
                if (Convert.ToInt32(objCommand.ExecuteScalar()) == 0)
                    return 0;

                // A table name can not be a parameter, so it goes in as a quoted identifier
                objCommand = new SqlCommand("SELECT COUNT(*) AS " + QuoteName(strColumnName) + " FROM " + QuoteName(strTableName), objConnection);
                return Convert.ToInt32(objCommand.ExecuteScalar());
            }
        }

        // SQL text that defines the object; empty for a table
        public static string GetActualText(string strObjectID, ConnectionString objConnectionString)
        {
            string strActualText = string.Empty;

            using (SqlConnection objConnection = new SqlConnection(objConnectionString.ToString()))
            {
                SqlCommand objCommand = new SqlCommand("SELECT text FROM syscomments WHERE id = @ObjectID ORDER BY colid", objConnection);
                // Convert.ToInt32 throws FormatException for an id that is not a number, before
                // any connection is opened.
                objCommand.Parameters.AddWithValue("@ObjectID", Convert.ToInt32(strObjectID));
                objConnection.Open();
                using (SqlDataReader objReader = objCommand.ExecuteReader())
                {
                    // Joining the syscomments rows in colid order rebuilds a definition that is
                    // split over several rows.
                    while (objReader.Read())
                        strActualText += objReader.GetString(0);
                }
            }
            return strActualText;
        }

        private static string QuoteName(string strName)
        {
            // Doubling each ] keeps it inside the bracketed identifier: a]b becomes [a]]b].
            return "[" + strName.Replace("]", "]]") + "]";
        }
    }
}
