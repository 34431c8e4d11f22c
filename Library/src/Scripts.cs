/*
 * Builds one SQL Server change script from a DataTable that compares two databases' tables and
 * procedures: columns named with a 1 describe the first database, columns named with a 2 the
 * second. Callers set DBObjects, which is copied, along with the prefix, the postfix and the
 * optional embedded line, and then call GenerateScript. GenerateScript walks the rows in order.
 * For each object it opens a CREATE TABLE, ALTER TABLE or drop-and-recreate procedure statement
 * and adds column definitions from table rows. Each finished statement, followed by the separator
 * from GetScriptSeparator, is appended to the _script field, which the method returns.
 */
using System;
using System.Data;
using System.Data.SqlClient;


namespace Library
{
    public class Scripts
    {
        
        #region Read/Write Properties
        
        /// <summary>
        /// Setting stores a copy of the given table and clears the copy's view filter, so
        /// GenerateScript's filtering never touches the caller's table and starts unfiltered.
        /// </summary>
        public DataTable DBObjects
        { 
            get { return _DBObjects; }
            set 
            {
                _DBObjects = value.Copy();
                _DBObjects.DefaultView.RowFilter = "";
            }
        }

        private string _EmbedLineBetweenScripts;
        
        /// <summary>
        /// Optional line written between statements, after the postfix; null or empty leaves it
        /// out.
        /// </summary>
        public string EmbedLineBetweenScripts
        {
            get { return _EmbedLineBetweenScripts; }
            set { _EmbedLineBetweenScripts = value; }
        }

        /// <summary>
        /// Text written after each finished statement: the postfix and a newline, then the embedded
        /// line and another newline only when one is set.
        /// </summary>
        private string GetScriptSeparator()
        {
            if (!string.IsNullOrEmpty(EmbedLineBetweenScripts))
                return ScriptPostfix + System.Environment.NewLine + EmbedLineBetweenScripts + System.Environment.NewLine;
            else
                return ScriptPostfix +System.Environment.NewLine;
        }
        private string _ScriptPrefix;
        
        /// <summary>
        /// Written before every statement; a procedure gets it a second time before its body, after
        /// the drop statement.
        /// </summary>
        public string ScriptPrefix
        {
            get { return _ScriptPrefix; }
            set { _ScriptPrefix = value; }
        }

        private string _ScriptPostfix;
        
        public string ScriptPostfix
        {
            get { return _ScriptPostfix; }
            set { _ScriptPostfix = value; }
        }
        #endregion
        

        #region Methods

        /// <summary>
        /// Rows of one object must be adjacent, because a statement ends when the next row's
        /// first-database name differs. IncludeVerificationScript guards only CREATE TABLE. The
        /// connection string is passed to Database.GetActualText along with the procedure's object
        /// ID.
        /// </summary>
        public string GenerateScript(bool IncludeVerificationScript,ConnectionString objFirstDBConnectionString)
        {
            try
            {
                string FirstDBColumnNameTable, SecondDBColumnNameTable, FirstDBColumnNameObjectType,
                        FirstDBColumnNameColumn, SecondDBColumnNameColumn, FirstDBColumnNameColumnType,
                        SecondDBColumnNameColumnType, FirstDBColumnNameLength, SecondDBColumnNameLength,
                        FirstDBColumnNamePrecision, FirstDBColumnNameScale,
                        FirstDBColumnNameIsNullable, SecondDBColumnNameIsNullable,
                        FirstDBColumnNameIsIdentity, SecondDBColumnNameIsIdentity;

                string strPreviousObjectName = string.Empty, strPreviousObjectType = string.Empty;
                // True while a CREATE TABLE or a scripted procedure is open; false puts the table
                // in alter mode, where every row starts and flushes its own ALTER TABLE statement.
                bool bolIsAdded = false;
                // In alter mode, true means the column is missing in the second database and gets
                // ADD; false means it differs there and gets ALTER COLUMN.
                bool bolIsAltered = false;
                bool bolIsEligibleForColumnModificationScript = false;
                // True right after a table header, before any column is written; it suppresses the
                // leading comma, and at flush time it marks a header with no columns so that
                // header is dropped.
                bool bolColumnAdded = false;
                string strScript = string.Empty;

                // Column names of the comparison table; names with a 1 refer to the first
                // database, names with a 2 to the second.
                FirstDBColumnNameTable = "1Table1";
                SecondDBColumnNameTable = "2Table2";
                FirstDBColumnNameObjectType = "1ObjectType1";
                FirstDBColumnNameColumn = "1Column1";
                SecondDBColumnNameColumn = "2Column2";
                FirstDBColumnNameColumnType = "1Type1";
                SecondDBColumnNameColumnType = "2Type2";
                FirstDBColumnNameLength = "1Length1";
                SecondDBColumnNameLength = "2Length2";
                FirstDBColumnNamePrecision = "1Precision1";
                FirstDBColumnNameScale = "1Scale1";
                FirstDBColumnNameIsNullable = "1IsNullable1";
                SecondDBColumnNameIsNullable = "2IsNullable2";
                FirstDBColumnNameIsIdentity = "1IsIdentity1";
                SecondDBColumnNameIsIdentity = "2IsIdentity2";
                // _script is reset so repeated calls don't pile up output; strScript holds the
                // statement being built.
                strScript = ScriptPrefix;
                _script = string.Empty;

                for (int inti = 0; inti < DBObjects.Rows.Count; inti++)
                {
                    // In create mode only the first row of a table writes a header; in alter mode
                    // every row does, so two changed columns of table T give two ALTER TABLE [T]
                    // statements.
                    if (strPreviousObjectName != _DBObjects.Rows[inti][FirstDBColumnNameTable].ToString() || !bolIsAdded)
                    {
                        if (_DBObjects.Rows[inti][FirstDBColumnNameObjectType].ToString() == "U")
                        {
                            // Table has been added or altered 
                            _DBObjects.DefaultView.RowFilter = "[" + SecondDBColumnNameTable + "]='" + _DBObjects.Rows[inti][FirstDBColumnNameTable].ToString().Replace("'", "''") + "'";
                            // No row whose second-database table name matches means the table is
                            // absent there, so it is created. The quote doubling keeps a name such
                            // as O'Neil valid inside the filter expression.
                            if (!(_DBObjects.DefaultView.Count > 0))
                            {
                                if (IncludeVerificationScript)
                                    strScript += "IF NOT EXISTS (SELECT * FROM dbo.sysobjects WHERE id = OBJECT_ID(N'[" + _DBObjects.Rows[inti][FirstDBColumnNameTable].ToString() + "]') AND OBJECTPROPERTY(id, N'IsUserTable') = 1) ";
                                strScript += "CREATE TABLE [" + _DBObjects.Rows[inti][FirstDBColumnNameTable].ToString() + "] (";
                                bolColumnAdded = true;
                                bolIsAdded = true;
                            }
                            else
                            {
                                strScript += "ALTER TABLE [" + _DBObjects.Rows[inti][FirstDBColumnNameTable].ToString() + "] ";
                                bolColumnAdded = true;
                                bolIsAdded = false;  //because this is considered as an alter table script
                            }
                       
                        } 
                        else if (_DBObjects.Rows[inti][FirstDBColumnNameObjectType].ToString() == "P")
                        {
                            // Without the texts in the comparison a procedure is scripted as a changed one
                            if (!_DBObjects.Columns.Contains(DatabaseComparison.FirstDBColumnNameObjectActualText) ||
                                _DBObjects.Rows[inti][DatabaseComparison.FirstDBColumnNameObjectActualText].ToString() != _DBObjects.Rows[inti][DatabaseComparison.SecondDBColumnNameObjectActualText].ToString())
                            {
                                // The procedure is dropped if it exists and then recreated from
                                // its first-database text. Equal texts skip all of this and leave
                                // strScript as the bare prefix, which the flush ignores.
                                strScript = strScript + "IF EXISTS (SELECT * FROM dbo.sysobjects WHERE id = OBJECT_ID(N'[" + _DBObjects.Rows[inti][FirstDBColumnNameTable].ToString() + "]') AND OBJECTPROPERTY(id, N'IsProcedure') = 1) " +
                                    "DROP PROCEDURE " + _DBObjects.Rows[inti][FirstDBColumnNameTable].ToString();
                                strScript += GetScriptSeparator();
                                strScript += ScriptPrefix;

                                // Get the Actual Text 
                                strScript += Database.GetActualText(_DBObjects.Rows[inti][DatabaseComparison.FirstDBColumnNameObjectID].ToString(), objFirstDBConnectionString);
                                bolIsAdded = true;
                            }
                        }

                    }
                    
                    #region For Columns Alter and Add

                    if (_DBObjects.Rows[inti][FirstDBColumnNameObjectType].ToString() == "U")
                    {
                        bolIsEligibleForColumnModificationScript = false;
                        // A table being created takes every column. Otherwise an empty second
                        // column name means the column is new, and a differing type, length,
                        // nullability or identity flag means it changed; precision and scale are
                        // not compared.
                        if (bolIsAdded)
                            bolIsEligibleForColumnModificationScript = true;
                        else if (_DBObjects.Rows[inti][SecondDBColumnNameColumn].ToString() == string.Empty) // Means column added so don't check any other field but only rows are going to introduce
                        {
                            bolIsEligibleForColumnModificationScript = true;
                            bolIsAltered = true;
                        }
                        else if (_DBObjects.Rows[inti][FirstDBColumnNameColumnType].ToString() != _DBObjects.Rows[inti][SecondDBColumnNameColumnType].ToString() ||
                            _DBObjects.Rows[inti][FirstDBColumnNameLength].ToString() != _DBObjects.Rows[inti][SecondDBColumnNameLength].ToString() ||
                            _DBObjects.Rows[inti][FirstDBColumnNameIsNullable].ToString() != _DBObjects.Rows[inti][SecondDBColumnNameIsNullable].ToString() ||
                            _DBObjects.Rows[inti][FirstDBColumnNameIsIdentity].ToString() != _DBObjects.Rows[inti][SecondDBColumnNameIsIdentity].ToString())
                        {
                            bolIsEligibleForColumnModificationScript = true;
                            bolIsAltered = false; 
                        }

                        if (bolIsEligibleForColumnModificationScript)
                        {
                            // Only the later columns of a CREATE TABLE reach here with
                            // bolColumnAdded false, so the first column gets no comma.
                            if (!bolColumnAdded)
                                strScript += ", ";

                            // Columns of a created table are listed as bare definitions with no
                            // keyword.
                            if (!bolIsAdded && bolIsAltered)
                                strScript += " ADD ";
                            else if (!bolIsAdded && !bolIsAltered)
                                strScript += " ALTER COLUMN ";
                            strScript += "[" + _DBObjects.Rows[inti][FirstDBColumnNameColumn].ToString() + "] " +
                                        _DBObjects.Rows[inti][FirstDBColumnNameColumnType].ToString();

                            if (_DBObjects.Rows[inti][FirstDBColumnNameColumnType].ToString().ToLower() == "varchar" ||
                                _DBObjects.Rows[inti][FirstDBColumnNameColumnType].ToString().ToLower() == "char")
                            {
                                // -1 is the length of a (MAX) column
                                strScript += " (" + (_DBObjects.Rows[inti][FirstDBColumnNameLength].ToString() == "-1" ? "MAX" : _DBObjects.Rows[inti][FirstDBColumnNameLength].ToString()) + ")";
                            }
                            else if (_DBObjects.Rows[inti][FirstDBColumnNameColumnType].ToString().ToLower() == "nvarchar" ||
                                _DBObjects.Rows[inti][FirstDBColumnNameColumnType].ToString().ToLower() == "nchar")
                            {
                                // The stored length is halved, treated as bytes at two per
                                // character, so 100 gives (50); -1 still gives MAX.
                                strScript += " (" + (Convert.ToInt32(_DBObjects.Rows[inti][FirstDBColumnNameLength]) == -1 ? "MAX" : (Convert.ToInt32(_DBObjects.Rows[inti][FirstDBColumnNameLength]) / 2).ToString()) + ")";
                            }
                            else if (_DBObjects.Rows[inti][FirstDBColumnNameColumnType].ToString().ToLower() == "decimal")
                            {
                                // Decimal takes precision and scale, so 18 and 2 give (18,2).
                                strScript += " (" + Convert.ToInt32(_DBObjects.Rows[inti][FirstDBColumnNamePrecision])
                                          + "," + Convert.ToInt32(_DBObjects.Rows[inti][FirstDBColumnNameScale])
                                          + ")";
                            }
                            // Nullability counts only when it is the text true in any case;
                            // anything else, including an empty value, gives NOT NULL.
                            if (_DBObjects.Rows[inti][FirstDBColumnNameIsNullable].ToString().ToLower()=="true")
                                strScript += " NULL";
                            else
                            {
                                // Only a column that the target holds already can be updated
                                if (!bolIsAdded && !bolIsAltered)
                                    strScript = "Update [" + _DBObjects.Rows[inti][FirstDBColumnNameTable].ToString() + "] SET [" + 
                                                _DBObjects.Rows[inti][FirstDBColumnNameColumn].ToString()
                                                +"]=0 WHERE [" + _DBObjects.Rows[inti][FirstDBColumnNameColumn].ToString()
                                                + "] IS NULL"
                                                + GetScriptSeparator()
                                                + strScript;
                                // The UPDATE built above is placed before the whole statement, so
                                // it runs before the ALTER COLUMN. It turns NULLs into 0 so the
                                // change to NOT NULL doesn't fail on existing rows.
                                strScript += " NOT NULL";
                            }

                            //  to Cover  IDENTITY Columns to be added
                            if (_DBObjects.Rows[inti][FirstDBColumnNameIsIdentity].ToString().ToLower()=="true")
                                strScript += " IDENTITY";
                            
                            // Marks that a column was written, so the next column gets a comma and
                            // the flush keeps the statement.
                            bolColumnAdded = false;
                        }
                    
                    }

                    #endregion
                   
                    // Kept for the flush test below and for the header test on the next row.
                    strPreviousObjectName = _DBObjects.Rows[inti][FirstDBColumnNameTable].ToString();
                    strPreviousObjectType = _DBObjects.Rows[inti][FirstDBColumnNameObjectType].ToString();

                    // A statement ends at the last row, when the next row belongs to another
                    // object, or on every row in alter mode.
                    if (inti==_DBObjects.Rows.Count-1 || _DBObjects.Rows[inti][FirstDBColumnNameTable].ToString() != _DBObjects.Rows[inti + 1][FirstDBColumnNameTable].ToString() || !bolIsAdded )
                    {
                        if (strPreviousObjectType == "U")
                        {
                            // Only a CREATE TABLE has an open parenthesis to close.
                            if (bolIsAdded)
                            strScript += ")";

                            // bolColumnAdded still being true means the header got no column, such
                            // as an existing table's row whose column matches, so the statement is
                            // discarded.
                            if (!bolColumnAdded)
                                _script = _script + strScript + GetScriptSeparator(); 
                        }
                        else if (strPreviousObjectType == "P" && strScript != ScriptPrefix)
                        {
                            _script = _script + strScript + GetScriptSeparator();
                        }
                        // Each flush starts the next statement again from the prefix.
                        strScript = ScriptPrefix;
                    }
                }
                return _script;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        #endregion
        
        #region Instance Variables

        /// <summary>
        /// Holds the copy set through DBObjects; GenerateScript changes its view filter and leaves
        /// it set.
        /// </summary>
        private DataTable _DBObjects = new DataTable();
        /// <summary>
        /// Output of the latest GenerateScript call.
        /// </summary>
        private string _script = string.Empty;
        
        #endregion
    }
}
