/*
 * Holds the server, database and login settings for one SQL Server database and turns them into a
 * connection string in ToString. FillDBObjects and FillComparisonTable pass that string to
 * SqlClient. WorkStationName and SqlServerVersion are stored but are not written into the string.
 */
namespace Library
{
    public class ConnectionString
    {
        private string strWorkStationName;
        private string strSqlServerInstance;
        private string strDatabaseName;
        private string strUserName;
        private string strPassword;
        private string strSQLServerVersion;

        public string WorkStationName
        {
            get { return strWorkStationName; }
            set { strWorkStationName = value; }
        }
        public string SqlServerInstance
        {
            get { return strSqlServerInstance; }
            set { strSqlServerInstance = value; }
        }
        public string SqlServerVersion
        {
            get { return strSQLServerVersion; }
            set { strSQLServerVersion = value; }
        }
        public string DatabaseName
        {
            get { return strDatabaseName; }
            set { strDatabaseName = value; }
        }
        public string UserName
        {
            get { return strUserName; }
            set { strUserName = value; }
        }
        public string Password
        {
            get { return strPassword; }
            set { strPassword = value; }
        }

        /// <summary>
        /// Joins instance, database, user and password in a fixed order, inserting the values as
        /// they are. For example, instance "srv" and database "db" give "Data Source=srv;Initial
        /// Catalog=db;user id=" followed by the user and password. A null property adds nothing
        /// after its key, because string concatenation treats null as empty.
        /// </summary>
        public override string ToString()
        {
            string strConnectionString;

            strConnectionString = "Data Source="
                                          + this.SqlServerInstance
                                          + ";Initial Catalog="
                                          + this.DatabaseName
                                          + ";user id=" + this.UserName
                                          + ";password=" + this.Password;

            return strConnectionString;
        }

    }
}
