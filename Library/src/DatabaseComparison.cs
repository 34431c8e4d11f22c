/*
 * Reads the object and column catalog of two SQL Server databases into one DataSet and merges the
 * two lists into a side-by-side comparison table. FillDBObjects is called once per database with
 * its own column affixes. It builds a query from the public Fill and Show flags and picks newer or
 * older system catalogs from the server's reported version. FillComparisonTable then walks both
 * result tables in step as a merge of two sorted lists keyed on table and column name. Equal keys
 * share one row and unmatched keys stand alone. It raises ProgressChanged for each consumed row,
 * can be halted through blnStopComparison, and ends by adding an expression column that names
 * which compared values agree.
 */
using System;
using System.Data;
using System.Data.SqlClient;


namespace Library
{
    /// <summary>
    /// Option flags and both connection strings are public fields, so callers set them before
    /// calling the fill methods.
    /// </summary>
    public class DatabaseComparison
    {
        // Database object column names
        public const string COLUMN_NAME_OBJECT_ID = "ObjectID";
        /// <summary>
        /// These are base column names: the query and the comparison wrap each one in a
        /// per-database prefix and postfix, so "RecordCount" becomes "1RecordCount1" for the first
        /// database.
        /// </summary>
        public const string COLUMN_NAME_OBJECT_TYPE = "ObjectType";
        public const string COLUMN_NAME_TABLE = "Table";
        public const string COLUMN_NAME_ACTUAL_TEXT = "Text";
        public const string COLUMN_NAME_ACTUAL_TEXT_LENGTH = "TextLength";
        public const string COLUMN_NAME_RECORD_COUNT = "RecordCount";
        public const string COLUMN_NAME_FIELD = "Column";
        public const string COLUMN_NAME_FIELD_LENGTH = "Length";
        public const string COLUMN_NAME_FIELD_PRECISION = "Precision";
        public const string COLUMN_NAME_FIELD_SCALE = "Scale";
        public const string COLUMN_NAME_FIELD_ISNULLABLE = "IsNullable";
        public const string COLUMN_NAME_FIELD_ISIDENTITY = "IsIdentity";
        public const string COLUMN_NAME_FIELD_TYPE = "Type";
        public const string COLUMN_NAME_FIELD_DESCRIPTION = "Description";
        public const string COLUMN_NAME_MATCHING_COLUMNS = "MatchingColumns";

        private const string COLUMN_CAPTION_OBJECT_ID = "Object ID";
        private const string COLUMN_CAPTION_OBJECT_TYPE = "Object Type";
        private const string COLUMN_CAPTION_TABLE = "Table";
        private const string COLUMN_CAPTION_ACTUAL_TEXT = "Script";
        private const string COLUMN_CAPTION_ACTUAL_TEXT_LENGTH = "Script Length";
        private const string COLUMN_CAPTION_RECORD_COUNT = "Record Count";
        private const string COLUMN_CAPTION_FIELD = "Column";
        private const string COLUMN_CAPTION_FIELD_LENGTH = "Length";
        public const string COLUMN_CAPTION_FIELD_PRECISION = "Precision";
        public const string COLUMN_CAPTION_FIELD_SCALE = "Scale";
        private const string COLUMN_CAPTION_FIELD_ISNULLABLE = "IsNullable";
        private const string COLUMN_CAPTION_FIELD_ISIDENTITY = "Is Identity";
        private const string COLUMN_CAPTION_FIELD_TYPE = "Type";
        private const string COLUMN_CAPTION_FIELD_DESCRIPTION = "Description";
        private const string COLUMN_CAPTION_MATCHING_COLUMNS = "MatchingColumns";

        /// <summary>
        /// With these affixes the base names take the 1...1 and 2...2 forms listed in the
        /// constructor. This keeps the two databases' columns distinct when both land in one
        /// comparison table.
        /// </summary>
        public const string FIRST_DB_COLUMN_PREFIX = "1";
        public const string FIRST_DB_COLUMN_POSTFIX = "1";
        public const string FIRST_DB_TABLE_PREFIX = "";
        public const string FIRST_DB_TABLE_POSTFIX = "1";

        public const string SECOND_DB_COLUMN_PREFIX = "2";
        public const string SECOND_DB_COLUMN_POSTFIX = "2";
        public const string SECOND_DB_TABLE_PREFIX = "";
        public const string SECOND_DB_TABLE_POSTFIX = "2";
        

        // Event handler for progress bar
        public delegate void ProgressChangedEvent(int intCurrentTask, int intTotalTasks);
        /// <summary>
        /// FillComparisonTable raises this once with zero before merging and then once per source
        /// row consumed, so a completed merge ends with current equal to total. It is raised
        /// without a null check, so a handler must be attached before a comparison runs.
        /// </summary>
        public event ProgressChangedEvent ProgressChanged;

        // Variables
        private int intTotalTasks = 0;
        /// <summary>
        /// This is reset to zero at the start of each FillComparisonTable call.
        /// </summary>
        private int intCurrentTaskNo = 0;
        /// <summary>
        /// This holds the share of source rows consumed so far, from 0 to 100, and is recomputed
        /// after every merge step.
        /// </summary>
        private double PercentComplete = 0;
        /// <summary>
        /// This is the name given to the comparison table. A DataSet can hold a table of this name
        /// only once.
        /// </summary>
        private string strComparisonTableName = "Comparison";
        /// <summary>
        /// The flag is read at the top of each merge step, so setting it, for example from a UI
        /// handler that runs during DoEvents, ends the merge after the current row. Nothing in this
        /// class clears it, so it stays set for later calls until a caller resets it.
        /// </summary>
        public bool blnStopComparison = false;

        // Object Options
        public bool FillUserTables = true;
        /// <summary>
        /// Each Fill flag appends a group of object type codes to the WHERE clause built in
        /// FillDBObjects. With every flag off, no filter is added and all objects are returned.
        /// </summary>
        public bool FillSystemTables = true;
        public bool FillStoredProcedures = true;
        public bool FillFunctions = true;
        public bool FillViews = true;
        public bool FillTriggers = true;
        public bool FillConstraints = true;

        /// <summary>
        /// Show flags decide which columns the query selects and which joins it adds. Turning one
        /// off removes that column from the result and therefore from the comparison.
        /// </summary>
        public bool ShowObjectName = true;
        public bool ShowObjectType = true;
        public bool ShowActualText = true;
        public bool ShowActualTextLength = true;
        public bool ShowRecordCount = true;

        public bool ShowFieldName = true;
        public bool ShowFieldType = true;
        public bool ShowFieldIsNull = true;
        public bool ShowFieldIsIdentity = true;
        public bool ShowFieldLength = true;
        public bool ShowFieldDescription = true;

        // Connection Strings
        public ConnectionString objFirstDBConnectionString = new ConnectionString();
        /// <summary>
        /// FillComparisonTable reads these two objects for per-row record counts and scripts.
        /// FillDBObjects takes its connection string as a parameter instead, so those values come
        /// from these connections whichever string FillDBObjects was given.
        /// </summary>
        public ConnectionString objSecondDBConnectionString = new ConnectionString();

        //dataset's column names
        public System.Collections.ArrayList FirstDBColumnNames = new System.Collections.ArrayList();
        public System.Collections.ArrayList SecondDBColumnNames = new System.Collections.ArrayList();

        private string FirstDBColumnNameObject = "1Table1";
        private string SecondDBColumnNameObject = "2Table2";
        private string FirstDBColumnNameObjectType = "1ObjectType1";
        private string SecondDBColumnNameObjectType = "2ObjectType2";
        private string FirstDBColumnNameField = "1Column1";
        private string SecondDBColumnNameField = "2Column2";
        private string FirstDBColumnNameFieldType = "1Type1";
        private string SecondDBColumnNameFieldType = "2Type2";
        private string FirstDBColumnNameFieldLength = "1Length1";
        private string SecondDBColumnNameFieldLength = "2Length2";
        private string FirstDBColumnNameFieldPrecision = "1Precision1";
        private string SecondDBColumnNameFieldPrecision = "2Precision2";
        private string FirstDBColumnNameFieldScale = "1Scale1";
        private string SecondDBColumnNameFieldScale = "2Scale2";
        private string FirstDBColumnNameFieldIsNull = "1IsNullable1";
        private string SecondDBColumnNameFieldIsNull = "2IsNullable2";
        private string FirstDBColumnNameFieldIsIdentity = "1IsIdentity1";
        private string SecondDBColumnNameFieldIsIdentity = "2IsIdentity2";

        /// <summary>
        /// FillComparisonTable reads the object ID through these static names when fetching
        /// scripts. They keep the 1...1 and 2...2 forms regardless of the affix parameters that
        /// method receives.
        /// </summary>
        public static string FirstDBColumnNameObjectID = "1ObjectID1";
        public static string SecondDBColumnNameObjectID = "2ObjectID2";
        public static string FirstDBColumnNameObjectActualText = "1Text1";
        public static string SecondDBColumnNameObjectActualText = "2Text2";


        /// <summary>
        /// The constructor lists every column FillDBObjects can produce under the fixed 1...1 and
        /// 2...2 affixes. FillComparisonTable copies a source column only if its name is in the
        /// matching list and also present in the source table.
        /// </summary>
        public DatabaseComparison()
        {
            FirstDBColumnNames.Add("1ObjectID1");
            FirstDBColumnNames.Add("1Table1");
            FirstDBColumnNames.Add("1ObjectType1");
            FirstDBColumnNames.Add("1Text1");
            FirstDBColumnNames.Add("1TextLength1");
            FirstDBColumnNames.Add("1RecordCount1");
            FirstDBColumnNames.Add("1Column1");
            FirstDBColumnNames.Add("1Type1");
            FirstDBColumnNames.Add("1Length1");
            FirstDBColumnNames.Add("1Precision1");
            FirstDBColumnNames.Add("1Scale1");
            FirstDBColumnNames.Add("1IsNullable1");
            FirstDBColumnNames.Add("1IsIdentity1");
            FirstDBColumnNames.Add("1Description1");

            SecondDBColumnNames.Add("2ObjectID2");
            SecondDBColumnNames.Add("2Table2");
            SecondDBColumnNames.Add("2ObjectType2");
            SecondDBColumnNames.Add("2Text2");
            SecondDBColumnNames.Add("2TextLength2");
            SecondDBColumnNames.Add("2RecordCount2");
            SecondDBColumnNames.Add("2Column2");
            SecondDBColumnNames.Add("2Type2");
            SecondDBColumnNames.Add("2Length2");
            SecondDBColumnNames.Add("2Precision2");
            SecondDBColumnNames.Add("2Scale2");
            SecondDBColumnNames.Add("2IsNullable2");
            SecondDBColumnNames.Add("2IsIdentity2");
            SecondDBColumnNames.Add("2Description2");


        }

        /// <summary>
        /// FullDetail runs the object-and-column query. ObjectNames selects only the object name
        /// column under the same type filter.
        /// </summary>
        public enum enuObjectsDetail
        {
            FullDetail,
            ObjectNames,
        }

        /// <summary>
        /// The method builds one SELECT from the flags, fills dsDBObjects under strTableName
        /// through a SqlDataAdapter, and returns the SQL text it ran. Rows are ordered by object
        /// name and then column name, which is the order FillComparisonTable's merge depends on.
        /// </summary>
        public string FillDBObjects(ConnectionString objConnectionString, DataSet dsDBObjects, string strTableName, string strColumnNamePrefix, string strColumnNamePostfix, enuObjectsDetail FillDetail)
        {
            try
            {
                string strObjectTypes = string.Empty;
                string strFieldNames = string.Empty;
                string strFromClause = string.Empty;
                string strOrderByName = string.Empty;
                string strSQLCommand = string.Empty;
                bool blnUserTable=false;

                // This short-lived connection only reads the server version. The main query later
                // runs on a connection the data adapter opens and closes itself.
                SqlConnection objConnection = new SqlConnection(objConnectionString.ToString());
                String strQuery="SELECT  LEFT(CAST(SERVERPROPERTY('productversion') AS CHAR(1)),1)";
                SqlCommand objCommand = new SqlCommand(strQuery, objConnection);
                objConnection.Open();
                // "9" for SQL Server 2005; "1" for 2008 and later, whose major version has two digits
                string strMajorVersion = objCommand.ExecuteScalar().ToString();
                // blnUserTable selects the sys.* catalog views when true. Otherwise it selects the
                // older sysobjects, syscolumns, systypes and sysproperties tables, and every later
                // branch keys off it.
                if (strMajorVersion == "9" || strMajorVersion == "1")
                {
                    blnUserTable = true;
                }
                else
                {
                    blnUserTable = false; 
                }
                objConnection.Close();

                // Filling the object

                if (FillUserTables)
                    strObjectTypes = strObjectTypes + " T.type='U' OR ";
                // Each enabled group appends its codes ending in "OR ", so the clause becomes an
                // OR chain with one trailing OR to strip.
                if (FillSystemTables)
                    strObjectTypes = strObjectTypes + " T.Type='S' OR ";
                if (FillStoredProcedures)
                    strObjectTypes = strObjectTypes + " T.Type='P' OR T.Type='RF' OR T.Type='X' OR ";
                if (FillFunctions)
                    strObjectTypes = strObjectTypes + " T.Type='FN' OR T.Type='IF' OR T.Type='TF' OR ";
                if (FillViews)
                    strObjectTypes = strObjectTypes + " T.Type='V' OR ";
                if (FillTriggers)
                    strObjectTypes = strObjectTypes + " T.Type='TR' OR ";
                if (FillConstraints)
                    strObjectTypes = strObjectTypes + "T.Type='C' OR T.Type='D' OR T.Type='F' OR T.Type='K' OR T.Type='R' OR T.Type='L' OR ";

                // Substring drops the last three characters, the trailing "OR ". With only views
                // enabled, " T.Type='V' OR " becomes " Where  T.Type='V' ". With every flag off
                // the clause stays empty.
                if (strObjectTypes.Trim() != string.Empty)
                    strObjectTypes = " Where "+ strObjectTypes.Substring(0,strObjectTypes.Length-3);

                // Create select column names
                if (ShowObjectName)
                {
                    // Only this block puts the object table T into the FROM clause, and every
                    // later join references T. The type, nullability, identity, length and
                    // description parts also read alias C, which only the ShowFieldName block
                    // joins.
                    if (blnUserTable)
                    {
                        strFieldNames += "T.Object_Id AS [";
                    }
                    else
                    {
                        strFieldNames += "T.ID AS [";
                    }
                    strFieldNames += strColumnNamePrefix + COLUMN_NAME_OBJECT_ID + strColumnNamePostfix
                                + "], T.[Name] AS [" + strColumnNamePrefix + "Table" + strColumnNamePostfix
                                + "], RTRIM(T.[Type]) AS [" + strColumnNamePrefix + COLUMN_NAME_OBJECT_TYPE + strColumnNamePostfix + "], ";
                    if (blnUserTable)
                    {
                        strFromClause += " sys.objects T ";
                    }
                    else
                    {
                        strFromClause += " sysobjects T ";
                    }
                    strOrderByName += " T.[Name],";
                }

                // Script, script length and record count are selected as placeholders ('' and 0).
                // FillComparisonTable replaces them row by row with values fetched through the
                // Database class.
                if (ShowActualText)
                    strFieldNames += " '' As [" + strColumnNamePrefix + COLUMN_NAME_ACTUAL_TEXT + strColumnNamePostfix + "],";

                if (ShowActualTextLength)
                    strFieldNames += " 0 As [" + strColumnNamePrefix + COLUMN_NAME_ACTUAL_TEXT_LENGTH + strColumnNamePostfix + "],";
                if (ShowRecordCount)
                    strFieldNames += " 0 AS [" + strColumnNamePrefix + COLUMN_NAME_RECORD_COUNT + strColumnNamePostfix + "],";

                if (ShowFieldName)
                {
                    // The left outer join keeps objects that have no rows in the column catalog,
                    // as a single row whose column fields are null.
                    strFieldNames += " C.[Name] As [" + strColumnNamePrefix + "Column" + strColumnNamePostfix + "],";
                    if (blnUserTable)
                    {
                        strFromClause += " Left Outer Join sys.Columns C On T.Object_Id = C.Object_Id ";
                    }
                    else
                    {
                        strFromClause += " Left Outer Join sysColumns C On T.Id = C.Id ";
                    }
                    
                    strOrderByName += " C.[Name],";
                }

                if (ShowFieldType)
                {
                    strFieldNames += " Tp.[Name] As [" + strColumnNamePrefix + "Type" + strColumnNamePostfix + "],";
                    if (blnUserTable)
                    {
                        strFromClause += " Left Outer Join sys.Types Tp On C.User_Type_Id = Tp.User_Type_Id ";
                    }
                    else
                    {
                        strFromClause += " Left Outer Join sysTypes Tp On C.xusertype = Tp.xUserType ";
                    }
                    
                }

                if (ShowFieldIsNull)
                {
                    if (blnUserTable)
                    {
                        // Casting to BIT gives both catalog variants the same result type for this
                        // column.
                        strFieldNames += " CAST(C.[Is_NullAble] AS BIT) As [";
                    }
                    else
                    {
                        strFieldNames += " CAST(C.[IsNullAble] AS BIT) As [";
                    }
                    strFieldNames += strColumnNamePrefix + "IsNullable" + strColumnNamePostfix + "],";
                }

                if (ShowFieldIsIdentity)
                {
                    if (blnUserTable)
                    {
                        // ColumnProperty with 'IsIdentity' returns 1 for an identity column, and
                        // the cast makes it a BIT like the nullable flag.
                        strFieldNames += " CAST(ColumnProperty(C.[Object_Id], C.[Name],'IsIdentity') AS BIT) As [";
                    }
                    else
                    {
                        strFieldNames += " CAST(ColumnProperty(C.[Id], C.[Name],'IsIdentity') AS BIT) As [";
                    }
                    
                    strFieldNames += strColumnNamePrefix + "IsIdentity" + strColumnNamePostfix + "],";
                }

                // One flag brings length, precision and scale together, so the three columns are
                // either all present or all absent.
                if (ShowFieldLength)
                {
                    if (blnUserTable)
                    {
                        strFieldNames += " C.[Max_Length] As [";
                    }
                    else
                    {
                        strFieldNames += " C.[Length] As [";
                    }
                    
                    strFieldNames += strColumnNamePrefix + "Length" + strColumnNamePostfix + "],";
                    if (blnUserTable)
                    {
                        strFieldNames += " C.[Precision] As [";
                    }
                    else
                    {
                        strFieldNames += " C.[Prec] As [";
                    }
                    
                    strFieldNames += strColumnNamePrefix + "Precision" + strColumnNamePostfix + "],";
                    if (blnUserTable)
                    {
                        strFieldNames += " C.[Scale] As [";
                    }
                    else
                    {
                        strFieldNames += " C.[Scale] As [";
                    }
                    
                    strFieldNames += strColumnNamePrefix + "Scale" + strColumnNamePostfix + "],";
                }

                if (ShowFieldDescription)
                {
                    strFieldNames += " P.[Value] As [" + strColumnNamePrefix + "Description" + strColumnNamePostfix + "],";
                    if (blnUserTable)
                    {
                        // Extended properties are matched on object ID and column ID, so each
                        // description belongs to its column. A column with several such properties
                        // yields one row per property.
                        strFromClause += " Left Join sys.Extended_Properties P ON C.Object_Id = P.Major_Id AND C.Column_Id = P.Minor_Id";
                    }
                    else
                    {
                        strFromClause += " Left Join sysProperties P ON C.Id = P.Id AND C.ColId = P.SmallId";
                    }
                }

                // Remove last comma
                if (strFieldNames.Length > 0)
                    strFieldNames = strFieldNames.Substring(0, strFieldNames.Length - 1);

                if (strOrderByName.Length > 0)
                    strOrderByName = strOrderByName.Substring(0, strOrderByName.Length - 1);


                // Create command based on options
                if (FillDetail == enuObjectsDetail.FullDetail)
                {
                    // The type filter already starts with " Where " when any type is enabled, so
                    // it is inserted as it is.
                    strSQLCommand = "Select "
                                        + strFieldNames
                                        + " From "
                                        + strFromClause
                                        +" "+ strObjectTypes + " Order By " + strOrderByName;

                }
                else
                {
                    // ObjectNames mode returns only the name column and ignores the Show flags, so
                    // its table has no Column column for FillComparisonTable to read.
                    strSQLCommand = "Select T.[Name] As [" + strColumnNamePrefix + "Table" + strColumnNamePostfix + "]";

                    if (blnUserTable)
                    {
                        strSQLCommand += " From sys.Objects T ";
                    }
                    else
                    {
                        strSQLCommand += " From sysObjects T ";
                    }
                    strSQLCommand += strObjectTypes + " Order By T.[Name]";
                }

                // The adapter opens and closes its own connection from the string. Fill creates
                // strTableName in the DataSet if it is absent, taking column names from the AS
                // aliases.
                SqlDataAdapter objSqlDataAdapter = new SqlDataAdapter(strSQLCommand, objConnectionString.ToString());

                objSqlDataAdapter.Fill(dsDBObjects, strTableName);

                return strSQLCommand;
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }


        /// <summary>
        /// This overload behaves like the six-argument one with FullDetail.
        /// </summary>
        public string FillDBObjects(ConnectionString objConnectionString, DataSet dsDBObjects, string strTableName, string strColumnNamePrefix, string strColumnNamePostfix)
        {
            try
            {
                return FillDBObjects(objConnectionString, dsDBObjects, strTableName, strColumnNamePrefix, strColumnNamePostfix, enuObjectsDetail.FullDetail);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// The method expects strTable1 and strTable2 in dsDBObjects, both filled by FillDBObjects
        /// with full detail and different affixes and sorted by table and then column name. It
        /// builds a table holding every column of both, merges the rows, fetches record counts and
        /// scripts for each consumed row, and adds the result to dsDBObjects.
        /// </summary>
        public void FillComparisonTable(DataSet dsDBObjects, string strTable1, string strTable2, string strOutput, string strFirstDBColumnPrefix, string strFirstDBColumnPostfix, string strSecond_DB_Column_Prefix, string strSecond_DB_Column_Postfix)
        {
            try
            {
                //Prepare Column names with prefix and postfix for the first database
                string FirstDBColumnNameTable = strFirstDBColumnPrefix + "Table" + strFirstDBColumnPostfix;
                // These names follow the affix parameters, while the copy loops below use the
                // fixed lists from the constructor. Values are therefore copied in full only when
                // the affixes are 1/1 and 2/2.
                string FirstDBColumnNameRecordCount = strFirstDBColumnPrefix + DatabaseComparison.COLUMN_NAME_RECORD_COUNT + strFirstDBColumnPostfix;
                string FirstDBColumnNameText = strFirstDBColumnPrefix + DatabaseComparison.COLUMN_NAME_ACTUAL_TEXT + strFirstDBColumnPostfix;
                string FirstDBColumnNameTextLength = strFirstDBColumnPrefix + DatabaseComparison.COLUMN_NAME_ACTUAL_TEXT_LENGTH + strFirstDBColumnPostfix;
                string FirstDBColumnNameColumn = strFirstDBColumnPrefix + "Column" + strFirstDBColumnPostfix;
                string FirstDBColumnNameType = strFirstDBColumnPrefix + "Type" + strFirstDBColumnPostfix;
                string FirstDBColumnNameLength = strFirstDBColumnPrefix + "Length" + strFirstDBColumnPostfix;
                string FirstDBColumnNamePrecision = strFirstDBColumnPrefix + "Precision" + strFirstDBColumnPostfix;
                string FirstDBColumnNameScale = strFirstDBColumnPrefix + "Scale" + strFirstDBColumnPostfix;
                string FirstDBColumnNameIsNullable = strFirstDBColumnPrefix + "IsNullable" + strFirstDBColumnPostfix;
                string FirstDBColumnNameIsIdentity = strFirstDBColumnPrefix + DatabaseComparison.COLUMN_NAME_FIELD_ISIDENTITY + strFirstDBColumnPostfix;
                string FirstDBColumnNameDescription = strFirstDBColumnPrefix + "Description" + strFirstDBColumnPostfix;

                //Prepare Column names with prefix and postfix for the second database
                string SecondDBColumnNameTable = strSecond_DB_Column_Prefix + "Table" + strSecond_DB_Column_Postfix;
                string SecondDBColumnNameRecordCount = strSecond_DB_Column_Prefix + DatabaseComparison.COLUMN_NAME_RECORD_COUNT + strSecond_DB_Column_Postfix;
                string SecondDBColumnNameText = strSecond_DB_Column_Prefix + DatabaseComparison.COLUMN_NAME_ACTUAL_TEXT + strSecond_DB_Column_Postfix;
                string SecondDBColumnNameTextLength = strSecond_DB_Column_Prefix + DatabaseComparison.COLUMN_NAME_ACTUAL_TEXT_LENGTH + strSecond_DB_Column_Postfix;
                string SecondDBColumnNameColumn = strSecond_DB_Column_Prefix + "Column" + strSecond_DB_Column_Postfix;
                string SecondDBColumnNameType = strSecond_DB_Column_Prefix + "Type" + strSecond_DB_Column_Postfix;
                string SecondDBColumnNameLength = strSecond_DB_Column_Prefix + "Length" + strSecond_DB_Column_Postfix;
                string SecondDBColumnNamePrecision = strSecond_DB_Column_Prefix + "Precision" + strSecond_DB_Column_Postfix;
                string SecondDBColumnNameScale = strSecond_DB_Column_Prefix + "Scale" + strSecond_DB_Column_Postfix;
                string SecondDBColumnNameIsNullable = strSecond_DB_Column_Prefix + "IsNullable" + strSecond_DB_Column_Postfix;
                string SecondDBColumnNameIsIdentity = strSecond_DB_Column_Prefix + DatabaseComparison.COLUMN_NAME_FIELD_ISIDENTITY + strSecond_DB_Column_Postfix;
                string SecondDBColumnNameDescription = strSecond_DB_Column_Prefix + "Description" + strSecond_DB_Column_Postfix;


                // Creating comparison datatable
                DataTable dtComparison = new DataTable(strComparisonTableName);
  
                // Matching expression to find mismatches based among server names, tables and columns
                string strMatchingColumns = string.Empty;
                // Both flags are set in every branch of the row choice below: first only, second
                // only, or both when table and column names match.
                bool blnFirstRecord;
                bool blnSecondRecord;


                // Create matching database copies
                for (int i = 0; i < dsDBObjects.Tables[strTable1].Columns.Count; i++)
                    dtComparison.Columns.Add(dsDBObjects.Tables[strTable1].Columns[i].ToString());
                

                // Columns.Add with only a name creates string columns, so every copied value is
                // stored as text and the MatchingColumns tests compare strings. A name shared by
                // both source tables would throw a duplicate-name error, which the distinct
                // affixes prevent.
                for (int i = 0; i < dsDBObjects.Tables[strTable2].Columns.Count; i++)
                    dtComparison.Columns.Add(dsDBObjects.Tables[strTable2].Columns[i].ToString());
                
               
                // Start filling in the comparison data that match
                intTotalTasks = dsDBObjects.Tables[strTable1].Rows.Count + dsDBObjects.Tables[strTable2].Rows.Count;
                // Each source row counts as one task, and each side of a paired row counts
                // separately. Two matched rows therefore advance progress by two.
                intCurrentTaskNo = 0;
                ProgressChanged(intCurrentTaskNo, intTotalTasks);
                
                // With both tables empty the loop never runs, which also keeps the percentage
                // below from dividing by zero.
                bool blnFilling = intTotalTasks > 0;
                int intFirstIndex = 0;
                int intSecondIndex = 0;
                // The loop is a two-way merge. Take first rows (Orders, Id) and (Orders, Total)
                // and second rows (Orders, Id) and (Users, Id). The result is a paired row for
                // Orders.Id, then Orders.Total alone because "orders" sorts before "users", then
                // Users.Id alone once the first table is used up. That makes three comparison rows
                // and four progress steps.
                while (blnFilling && !(blnStopComparison))
                {
                    DataRow drComparisonData = dtComparison.NewRow();

                    DataRow drFirstDBDataRow = null;
                    DataRow drSecondDBDataRow = null;

                    // Take a row from each database
                    if (intFirstIndex > dsDBObjects.Tables[strTable1].Rows.Count - 1)
                    {
                        // Once the first table is used up only second rows remain, and the next
                        // branch handles the reverse case.
                        blnFirstRecord = false;
                        blnSecondRecord = true;
                        drSecondDBDataRow = dsDBObjects.Tables[strTable2].Rows[intSecondIndex];
                     }
                    else
                        if (intSecondIndex > dsDBObjects.Tables[strTable2].Rows.Count - 1)
                        {
                            blnFirstRecord = true;
                            blnSecondRecord = false;
                            drFirstDBDataRow = dsDBObjects.Tables[strTable1].Rows[intFirstIndex];
                        }
                        else
                        {
                            // Take a row from the first database
                            drFirstDBDataRow = dsDBObjects.Tables[strTable1].Rows[intFirstIndex];

                            // Take a row from the second database
                            drSecondDBDataRow = dsDBObjects.Tables[strTable2].Rows[intSecondIndex];

                            // Keys are compared after ToLower, so names differing only in case
                            // pair up. A null column value reads as an empty string, so objects
                            // without columns pair by name alone.
                            if ((drFirstDBDataRow[FirstDBColumnNameTable].ToString().ToLower()
                                    == drSecondDBDataRow[SecondDBColumnNameTable].ToString().ToLower())
                                && drFirstDBDataRow[FirstDBColumnNameColumn].ToString().ToLower()
                                        == drSecondDBDataRow[SecondDBColumnNameColumn].ToString().ToLower())
                            {
                                blnFirstRecord = true;
                                blnSecondRecord = true;
                            }
                            else
                                if (drFirstDBDataRow[FirstDBColumnNameTable].ToString().ToLower()
                                        .CompareTo(drSecondDBDataRow[SecondDBColumnNameTable].ToString().ToLower()) < 0)
                                {
                                    // The side with the smaller table name goes alone and only its
                                    // index advances, so the other row is compared again on the
                                    // next step.
                                    blnFirstRecord = true;
                                    blnSecondRecord = false;
                                }
                                else
                                    if (drFirstDBDataRow[FirstDBColumnNameTable].ToString().ToLower()
                                            .CompareTo(drSecondDBDataRow[SecondDBColumnNameTable].ToString().ToLower()) > 0)
                                    {
                                        blnFirstRecord = false;
                                        blnSecondRecord = true;
                                    }
                                    else
                                        if (drFirstDBDataRow[FirstDBColumnNameColumn].ToString().ToLower()
                                                .CompareTo(drSecondDBDataRow[SecondDBColumnNameColumn].ToString().ToLower()) < 0)
                                        {
                                            // When the table names are equal but the column names
                                            // differ, the smaller column name goes alone. The
                                            // final else is reached only when the second column
                                            // name is smaller, since equality was handled first.
                                            blnFirstRecord = true;
                                            blnSecondRecord = false;
                                        }
                                        else
                                        {
                                            blnFirstRecord = false;
                                            blnSecondRecord = true;
                                        }
                        }


                    // Fill the comparison table
                    if (blnFirstRecord)
                    {
                        // Only columns present in strTable1 that also appear in FirstDBColumnNames
                        // are copied. The placeholder script, length and count values copied here
                        // are overwritten below.
                        for (int j = 0; j < FirstDBColumnNames.Count; j++)
                            if (dsDBObjects.Tables[strTable1].Columns.Contains(FirstDBColumnNames[j].ToString()))
                                drComparisonData[FirstDBColumnNames[j].ToString()] = drFirstDBDataRow[FirstDBColumnNames[j].ToString()];

                        // The 0 placeholder is replaced with the value from
                        // Database.GetRecordCount on the first connection. This runs once per
                        // comparison row, so a table with many column rows is looked up once for
                        // each.
                        if (dsDBObjects.Tables[strTable1].Columns.Contains(FirstDBColumnNameRecordCount))
                            drComparisonData[FirstDBColumnNameRecordCount] =
                                    Database.GetRecordCount(
                                        drFirstDBDataRow[FirstDBColumnNameTable].ToString(),
                                        FIRST_DB_COLUMN_PREFIX + drFirstDBDataRow[FirstDBColumnNameTable].ToString() + FIRST_DB_COLUMN_POSTFIX,
                                        objFirstDBConnectionString);

                        // The script is looked up by the object ID column, which exists only when
                        // FillDBObjects ran with ShowObjectName.
                        if (dsDBObjects.Tables[strTable1].Columns.Contains(FirstDBColumnNameText))
                            drComparisonData[FirstDBColumnNameText] =
                                    Database.GetActualText(
                                        drFirstDBDataRow[FirstDBColumnNameObjectID].ToString(),
                                        objFirstDBConnectionString);

                        // When the script column exists, the value just stored is measured, so a
                        // script "abc" gives 3. Otherwise the script is fetched only to take its
                        // length, and this step must follow the script step.
                        if (dsDBObjects.Tables[strTable1].Columns.Contains(FirstDBColumnNameTextLength))
                            if (dsDBObjects.Tables[strTable1].Columns.Contains(FirstDBColumnNameText))
                                drComparisonData[FirstDBColumnNameTextLength] = drComparisonData[FirstDBColumnNameText].ToString().Length;
                            else
                                drComparisonData[FirstDBColumnNameTextLength] = Database.GetActualText(drFirstDBDataRow[FirstDBColumnNameObjectID].ToString(), objFirstDBConnectionString).Length;

                        // Advancing the index is what moves the merge forward. Every branch of the
                        // row choice advances at least one side, so the loop reaches its end.
                        intFirstIndex++;
                        intCurrentTaskNo++;
                        ProgressChanged(intCurrentTaskNo, intTotalTasks);
                    }

                    if (blnSecondRecord)
                    {
                        // This mirrors the first side, using the second connection and the 2...2
                        // names. A paired row fills both halves of the same comparison row.
                        for (int j = 0; j < SecondDBColumnNames.Count; j++)
                            if (dsDBObjects.Tables[strTable2].Columns.Contains(SecondDBColumnNames[j].ToString()))
                                drComparisonData[SecondDBColumnNames[j].ToString()] = drSecondDBDataRow[SecondDBColumnNames[j].ToString()];

                        if (dsDBObjects.Tables[strTable2].Columns.Contains(SecondDBColumnNameRecordCount))
                            drComparisonData[SecondDBColumnNameRecordCount] =
                                    Database.GetRecordCount(
                                        drSecondDBDataRow[SecondDBColumnNameTable].ToString(),
                                        SECOND_DB_TABLE_PREFIX + drSecondDBDataRow[SecondDBColumnNameTable].ToString() + SECOND_DB_TABLE_POSTFIX,
                                        objSecondDBConnectionString);

                        if (dsDBObjects.Tables[strTable2].Columns.Contains(SecondDBColumnNameText))
                            drComparisonData[SecondDBColumnNameText] =
                                    Database.GetActualText(
                                        drSecondDBDataRow[SecondDBColumnNameObjectID].ToString(),
                                        objSecondDBConnectionString);

                        if (dsDBObjects.Tables[strTable2].Columns.Contains(SecondDBColumnNameTextLength))
                            if (dsDBObjects.Tables[strTable2].Columns.Contains(SecondDBColumnNameText))
                                drComparisonData[SecondDBColumnNameTextLength] = drComparisonData[SecondDBColumnNameText].ToString().Length;
                            else
                                drComparisonData[SecondDBColumnNameTextLength] =
                                    Database.GetActualText(drSecondDBDataRow[SecondDBColumnNameObjectID].ToString(), objSecondDBConnectionString).Length;

                            
                        intSecondIndex++;
                        intCurrentTaskNo++;
                        ProgressChanged(intCurrentTaskNo, intTotalTasks);
                    }

                    // After the second step of the example above, (2 + 1) / 4 × 100 gives 75.
                    PercentComplete = ((double)(intFirstIndex + intSecondIndex) / (dsDBObjects.Tables[strTable1].Rows.Count + dsDBObjects.Tables[strTable2].Rows.Count)) * 100;

                    // Every step adds exactly one row, and the side that was not taken keeps null
                    // values.
                    dtComparison.Rows.Add(drComparisonData);

                    // The loop ends once both indexes pass their last row. A stop request ends it
                    // earlier, and the rows added so far remain, still followed by the
                    // MatchingColumns step.
                    if (intFirstIndex > dsDBObjects.Tables[strTable1].Rows.Count - 1 && intSecondIndex > dsDBObjects.Tables[strTable2].Rows.Count - 1 )
                    {
                        blnFilling = false;
                    }

                    // This lets the Windows Forms message loop run between rows, so progress
                    // handlers can repaint and a stop request can set blnStopComparison.
                    System.Windows.Forms.Application.DoEvents();
                }

                // These lines build a DataColumn expression evaluated per row: each present
                // attribute adds its label when both sides are equal and an empty string
                // otherwise, joined with "-". With only table, column and type compared, equal
                // table and column but a different type yield "Table-Column-".
                if (dtComparison.Columns.Contains(FirstDBColumnNameTable))
                    strMatchingColumns += "IIF([" + FirstDBColumnNameTable + "] = [" + SecondDBColumnNameTable + "],'Table','')";

                if (dtComparison.Columns.Contains(FirstDBColumnNameText))
                    strMatchingColumns += " + '-' + IIF([" + FirstDBColumnNameText + "] = [" + SecondDBColumnNameText + "],'Script','')";

                if (dtComparison.Columns.Contains(FirstDBColumnNameTextLength))
                    strMatchingColumns += " + '-' + IIF([" + FirstDBColumnNameTextLength + "] = [" + SecondDBColumnNameTextLength + "],'Script Length','')";

                if (dtComparison.Columns.Contains(FirstDBColumnNameRecordCount))
                    strMatchingColumns += " + '-' + IIF([" + FirstDBColumnNameRecordCount + "] = [" + SecondDBColumnNameRecordCount + "],'Record Count','')";

                if (dtComparison.Columns.Contains(FirstDBColumnNameColumn))
                    strMatchingColumns += " + '-' + IIF([" + FirstDBColumnNameColumn + "] = [" + SecondDBColumnNameColumn + "],'Column','')";

                if (dtComparison.Columns.Contains(FirstDBColumnNameType))
                    strMatchingColumns += " + '-' + IIF([" + FirstDBColumnNameType + "] = [" + SecondDBColumnNameType + "],'Type','')";

                if (dtComparison.Columns.Contains(FirstDBColumnNameDescription))
                    strMatchingColumns += " + '-' + IIF([" + FirstDBColumnNameDescription + "] = [" + SecondDBColumnNameDescription + "],'Description','')";

                if (dtComparison.Columns.Contains(FirstDBColumnNameLength))
                    strMatchingColumns += " + '-' + IIF([" + FirstDBColumnNameLength + "] = [" + SecondDBColumnNameLength + "],'Length','')";

                if (dtComparison.Columns.Contains(FirstDBColumnNamePrecision))
                    strMatchingColumns += " + '-' + IIF([" + FirstDBColumnNamePrecision + "] = [" + SecondDBColumnNamePrecision + "],'Precision','')";

                // This checks the length column because ShowFieldLength selects length, precision
                // and scale together, so its presence implies the scale columns exist.
                if (dtComparison.Columns.Contains(FirstDBColumnNameLength))
                    strMatchingColumns += " + '-' + IIF([" + FirstDBColumnNameScale + "] = [" + SecondDBColumnNameScale + "],'Scale','')";
  
                if (dtComparison.Columns.Contains(FirstDBColumnNameIsNullable))
                    strMatchingColumns += " + '-' + IIF([" + FirstDBColumnNameIsNullable + "] = [" + SecondDBColumnNameIsNullable + "],'IsNullable','')";

                // The DataTable computes an expression column itself, so the labels follow any
                // later change to the compared cells.
                dtComparison.Columns.Add("MatchingColumns", Type.GetType("System.String"), strMatchingColumns);

                // The table is added under the name "Comparison", and a DataSet that already holds
                // that name makes this call throw.
                dsDBObjects.Tables.Add(dtComparison);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
