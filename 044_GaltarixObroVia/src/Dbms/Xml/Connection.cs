namespace Galtarix.ObroVia.Dbms.Xml
{
    using System;
    using System.IO;
    using System.Text;

    using Galtarix.RENLETEC;
    using Galtarix.RENLETEC.Log;
    using Galtarix.IObroVia;

    using System.Collections;
    using System.Data;
    using System.Text.RegularExpressions;
    using System.Xml;


    // *****************************************************************************
    // class Connection - implements the IDorvolinConnection interface
    // *****************************************************************************
    public class Connection : IDorvolinConnection, IDorvolinConnectionMethods, Galtarix.IKfxDb.IKfxConnection
    {
        private DataSet m_oDataSet;
        private String m_strXmlFile;
        // The data as it stood when the current DBMS-level transaction began; null outside one.
        private DataSet m_oDataSetAtBeginTransaction;
        private ObroViaMultiTransactionCache m_oTransactionCache;
        // A table was made, changed or dropped since the file was read or written.
        private Boolean m_bDefinitionsChanged;

        // **********************************************************************
        // public Connection - constructor
        // **********************************************************************
        public Connection(String strXmlFile, String strXmlFile2)
        {
            // Both files are read at construction, so a missing or malformed file fails here and
            // not in Open. Open itself is not implemented.
            using (KdbLog log = new KdbLog())
            {
                log.Assert(strXmlFile != null, "DorvolinXmlConnection constructor precondition\"strXmlFile != null\" not satisfied.");

                m_strXmlFile = strXmlFile;

                m_oDataSet = new DataSet();
                // ReadSchema takes the table definitions from the inline schema in the file. The
                // connection keeps the whole data set in memory until Close.
                m_oDataSet.ReadXml(strXmlFile, XmlReadMode.ReadSchema);
                string strDataSetName = m_oDataSet.DataSetName;

                //
                // Merge content of 2nd xml file to the first
                //
                if (strXmlFile2 != null && strXmlFile2.Length > 0)
                {
                    // The second file's tables and rows are merged into the same DataSet. Close
                    // writes everything back to the first file only, so rows from the second file
                    // end up stored in the first.
                    m_oDataSet.ReadXml(strXmlFile2, XmlReadMode.ReadSchema);
                    // the dataset name is reset with reading second file
                    m_oDataSet.DataSetName = strDataSetName;
                }

                // AcceptChanges marks the loaded data as unchanged. HasChanges in Close then
                // reports only edits made through Execute, and the second file's rows alone do not
                // force a write.
                m_oDataSet.AcceptChanges();
            }
        }

        //***********************************************************************
        // public properties
        //***********************************************************************
        public String Name
        {
            get
            {
                // The name is also the path of the first XML file.
                return m_strXmlFile;
            }
        }

        public DorvolinVersionEnum Version
        {
            get
            {
                // The version depends only on the DataSet name, which is why the constructor
                // restores the first file's name after reading the second. Any name other than the
                // two checked here is treated as V4X.
                if (m_oDataSet.DataSetName.Equals("BatchRuntime", StringComparison.OrdinalIgnoreCase))
                    return DorvolinVersionEnum.V5X_RUNTIME;
                else if (m_oDataSet.DataSetName.Equals("BatchClassDefinition", StringComparison.OrdinalIgnoreCase))
                    return DorvolinVersionEnum.V5X;
                else
                    return DorvolinVersionEnum.V4X;
            }
        }

        public DorvolinEditionEnum Edition
        {
            get
            {
                // The edition is always unspecified for XML files.
                return DorvolinEditionEnum.UNSPECIFIED;
            }
        }

        public DorvolinConnectionTypeEnum ConnectionType
        {
            get
            {
                // The type is reported as XML so callers can branch on it.
                return DorvolinConnectionTypeEnum.XML;
            }
        }

        public String ConnectionString
        {
            get
            {
                // The connection string is the path of the first XML file.
                return m_strXmlFile;
            }
            set
            {
                ThrowNotImplemented();
            }
        }

        public DorvolinTransactionIsolationLevelEnum TransactionIsolationLevel
        {
            get
            {
                ThrowNotImplemented();
                // This line is never reached. It is there only to satisfy the compiler.
                return DorvolinTransactionIsolationLevelEnum.SERIALIZABLE;
            }
            set
            {
                ThrowNotImplemented();
            }
        }

        /// <summary>
        /// Turning retry off is accepted as a no-op. Turning it on is not supported.
        /// </summary>
        public Boolean TransactionCacheRetryEnabled
        {
            get
            {
                return false;
            }
            set
            {
                if (value)
                    ThrowNotImplemented();
            }
        }

        public IDorvolinSQLFormatterHelper FormatterHelper
        {
            get
            {
                return new FormatterHelper();
            }
        }

        public Boolean SupportsJoins
        {
            get
            {
                return false;
            }
        }

        public Boolean SupportsRepair
        {
            get
            {
                return false;
            }
        }


        //***********************************************************************
        // public methods
        //***********************************************************************

        public void Init(String strDbPath, Boolean bExclusive, Boolean bReadOnly, String strPwd)
        {
            // Setup happens in the constructor, so Init is not supported.
            ThrowNotImplemented();
        }

        public void Open()
        {
            ThrowNotImplemented();
        }

        public void Create()
        {
            ThrowNotImplemented();
        }

        /// <summary>
        /// The file is written only if rows or tables changed, and it is written with its schema so it can be
        /// reopened with ReadSchema. Without any change the file is left untouched. What was written counts as
        /// unchanged from then on, so a row added and written is deleted from the file by a later delete.
        /// </summary>
        public void Close()
        {
            using (KdbLog log = new KdbLog())
            {
                log.Assert(m_strXmlFile != null, "DorvolinXmlConnection Close method precondition\"m_strXmlFile != null\" not satisfied.");

                if (m_oDataSet.HasChanges() || m_bDefinitionsChanged)
                {
                    m_oDataSet.WriteXml(m_strXmlFile, XmlWriteMode.WriteSchema);
                    m_oDataSet.AcceptChanges();
                    m_bDefinitionsChanged = false;
                }
            }
        }

        /// <summary>
        /// Open means only that the first XML file still exists on disk. It does not reflect any
        /// Open or Close call.
        /// </summary>
        public Boolean IsOpen()
        {
            FileInfo fileInfo = new FileInfo(m_strXmlFile);

            Boolean bIsOpen = false;

            using (KdbLog log = new KdbLog())
            {
                log.Assert(m_strXmlFile != null, "DorvolinXmlConnection Close method precondition\"m_strXmlFile != null\" not satisfied.");

                if (fileInfo.Exists)
                {
                    bIsOpen = true;
                }
                else
                {
                    bIsOpen = false;
                }
                return bIsOpen;
            }
        }

        /// <summary>
        /// Transactions go through the multi-transaction cache: statements are held until a
        /// commit or a read flushes them, and a rollback drops what was not flushed and restores
        /// the data as it stood at the begin.
        /// </summary>
        public void BeginTransaction()
        {
            TransactionCache.BeginTransaction();
        }

        public void CommitTransaction()
        {
            // The held statements run before the commit lets go of the data as it stood at the
            // begin, so that one that fails leaves the transaction to be rolled back whole.
            if (IsInTransaction())
            {
                TransactionCache.FlushTransactionCache();
            }
            TransactionCache.CommitTransaction();
        }

        public void RollbackTransaction()
        {
            TransactionCache.RollbackTransaction();
        }

        public Boolean IsInTransaction()
        {
            return TransactionCache.IsInCachedTransaction;
        }

        public void FlushTransactionCache()
        {
            TransactionCache.FlushTransactionCache();
        }

        public int Execute(String strSQL, Boolean bWantReturn)
        {
            return TransactionCache.Execute(strSQL, bWantReturn);
        }

        private ObroViaMultiTransactionCache TransactionCache
        {
            get
            {
                if (m_oTransactionCache == null)
                {
                    // Each statement is executed on its own, so no batch delimiter is added.
                    m_oTransactionCache = new ObroViaMultiTransactionCache(this, "");
                }
                return m_oTransactionCache;
            }
        }

        /// <summary>
        /// One INSERT, UPDATE or DELETE statement is run against the in-memory tables. The return
        /// value is the number of the rows inserted, updated or deleted.
        /// </summary>
        public int ConnectionExecute(String strSQL, Boolean bWantReturn)
        {
            int iReturn = 0;

            using (KdbLog log = new KdbLog())
            {
                log.Assert(strSQL != null, "DorvolinXmlConnection Execute method precondition\"strSQL != null\" not satisfied.");

                // An empty statement, which the transaction cache drops as well, runs nothing.
                if (strSQL.Trim().Length == 0)
                {
                    return 0;
                }

                //
                // Call translator class to handle Update, Insert and
                // Delete SQL statements ...
                //
                SqlStmtTranslator sqlStmtTranslator = new SqlStmtTranslator(strSQL, m_oDataSet);
                //
                // Parse the Data Manipulation (DML) SQL statement.
                //
                sqlStmtTranslator.Parse();

                //
                // Execute the DML SQL statement ...
                //
                if (SqlStmtTranslator.SymbolTable.StmtTypeEnum.StmtUpdate ==
                    sqlStmtTranslator.Symbols.StatementType)
                {
                    // Changes go to the DataSet. They are saved only when Close is called.
                    iReturn = sqlStmtTranslator.Exec.UpdateDataSet();
                }
                else if (SqlStmtTranslator.SymbolTable.StmtTypeEnum.StmtDelete ==
                    sqlStmtTranslator.Symbols.StatementType)
                {
                    // A deleted row stays marked until Close writes the file.
                    iReturn = sqlStmtTranslator.Exec.DeleteFromDataSet();
                }
                else if (SqlStmtTranslator.SymbolTable.StmtTypeEnum.StmtInsert ==
                    sqlStmtTranslator.Symbols.StatementType)
                {
                    iReturn = sqlStmtTranslator.Exec.InsertRowIntoDataSet();
                }
                else if (SqlStmtTranslator.SymbolTable.StmtTypeEnum.StmtDefinition ==
                    sqlStmtTranslator.Symbols.StatementType)
                {
                    // The file is written with the new definitions even when no row changed.
                    sqlStmtTranslator.Exec.ChangeDefinitions();
                    m_bDefinitionsChanged = true;
                }
                else
                {
                    //
                    // We should never get here, but ...
                    //
                    Exception e = new Exception();
                    // A SELECT passed to Execute ends here.
                    throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, "", e.Source, e.StackTrace);
                }
            }
            return iReturn;
        }

        public int ExecuteStoredProc(String strName, IDorvolinParameterList oParameterList, Boolean bWantReturn, Boolean bExplicitLocking)
        {
            ThrowNotImplemented();
            // This line is never reached. It is there only to satisfy the compiler.
            return 0;
        }

        public IDorvolinDataReader GetDataReader(String strSQL)
        {
            return TransactionCache.GetDataReader(strSQL);
        }

        /// <summary>
        /// Only SELECT is accepted. The reader gets rows from a separate result copy, so it does
        /// not see later changes to the connection's data.
        /// </summary>
        public IDorvolinDataReader ConnectionGetDataReader(String strSQL)
        {
            using (KdbLog log = new KdbLog())
            {
                log.Assert(strSQL != null, "GetDataReader method precondition\"strSQL != null\" not satisfied.");

                //
                // Call translator class to handle SQL Select statements ...
                //
                SqlStmtTranslator sqlStmtTranslator = new SqlStmtTranslator(strSQL, m_oDataSet);
                //
                // Parse the Data Manipulation (DML) SQL Select statement.
                //
                sqlStmtTranslator.Parse();


                if (SqlStmtTranslator.SymbolTable.StmtTypeEnum.StmtSelect ==
                    sqlStmtTranslator.Symbols.StatementType)
                {
                    // The rows come from a separate result copy of the data.
                    DataRow[] selectedRows = sqlStmtTranslator.Exec.GetSelectedDataRows();
                    // This must be read after GetSelectedDataRows, because the column collection
                    // is built during that call.
                    DataColumnCollection dataColumns = sqlStmtTranslator.Exec.SelectListColumns;
                    return new DataReader(selectedRows, dataColumns);
                }
                else
                {
                    //
                    // We should never get here, but ...
                    //
                    Exception e = new Exception();
                    // A non-SELECT statement is rejected after parsing, so none of its changes are
                    // applied.
                    throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS_NOT_SELECT, "", e.Source, e.StackTrace);
                }
            }
        }

        public IDorvolinDataReader GetDataReaderFromStoredPro(String strName, IDorvolinParameterList oParameterList, Boolean bExplicitLocking)
        {
            // Stored procedures are not supported for XML files.
            ThrowNotImplemented(); return null;
        }

        public IDorvolinDataReader GetDataReaderFromFunction(String strName, IDorvolinParameterList oParameterList)
        {
            ThrowNotImplemented(); return null;
        }

        /// <summary>
        /// Blob support is not implemented.
        /// </summary>
        public Boolean SupportsBlobs()
        {
            ThrowNotImplemented(); return false;
        }

        public Boolean SupportsExecuteImmediate()
        {
            ThrowNotImplemented(); return false;
        }

        public IDorvolinBlobReader GetBlobs(String strTable, String strParentIDField, int nParentID, String strIDField, int nID, String strMiscField, String strBlobField)
        {
            ThrowNotImplemented(); return null;
        }

        public void PutBlob(String strFilename, String strTable, String strParentIDField, int nParentID, String strIDField, int nID, String strBlobField)
        {
            ThrowNotImplemented();
        }

        public String[] Check()
        {
            ThrowNotImplemented(); return null;
        }

        public void Repair()
        {
            ThrowNotImplemented();
        }

        public void Compact()
        {
            ThrowNotImplemented();
        }

        public String[] GetSchema()
        {
            ThrowNotImplemented(); return null;
        }
          

        public void ChangePassword(string strUserID, string strOld, string strNew)
        {
            ThrowNotImplemented();
        }


        public void DeleteDatabase()
        {
            ThrowNotImplemented();
        }

        public void SetConnection(Object oConnection)
        {
            ThrowNotImplemented();
        }

        public void ResubmitTransactionCache()
        {
            ThrowNotImplemented();
        }

        public void InitTransactionCache()
        {
            ThrowNotImplemented();
        }

        /// <summary>
        /// Unsaved changes are lost unless Close is called first.
        /// </summary>
        public void Dispose()
        {
            if (m_oTransactionCache != null)
            {
                m_oTransactionCache.Dispose();
                m_oTransactionCache = null;
            }
            m_oDataSetAtBeginTransaction = null;
        }

        #region IDorvolinConnectionMethods - the DBMS side of the transaction cache

        public void ConnectionBeginTransaction()
        {
            m_oDataSetAtBeginTransaction = m_oDataSet.Copy();
        }

        public void ConnectionCommitTransaction()
        {
            m_oDataSetAtBeginTransaction = null;
        }

        public void ConnectionRollbackTransaction()
        {
            if (m_oDataSetAtBeginTransaction != null)
            {
                m_oDataSet = m_oDataSetAtBeginTransaction;
                m_oDataSetAtBeginTransaction = null;
            }
        }

        public void ConnectionExecuteRollbackTransaction()
        {
        }

        public void DisposeTransaction()
        {
            m_oDataSetAtBeginTransaction = null;
        }

        public String FormatBeginTransaction()
        {
            return "";
        }

        public String FormatCommit()
        {
            return "";
        }

        public String FormatDataReader(String strSql)
        {
            return strSql;
        }

        public Boolean IsTooBigForCache(IDorvolinParameterList oParameterList)
        {
            return false;
        }

        /// <summary>
        /// A replay runs the held statements again; a read among them is run as a read.
        /// </summary>
        void IDorvolinConnectionMethods.ExecuteCachedItem(TransactionCacheItem oItem)
        {
            if (oItem.Text.TrimStart().StartsWith("SELECT", StringComparison.OrdinalIgnoreCase))
                ConnectionGetDataReader(oItem.Text);
            else
                ConnectionExecute(oItem.Text, false);
        }

        public int ConnectionExecuteStoredProcedure(String strStatement, IDorvolinParameterList oParameterList, Boolean bWantReturn)
        {
            ThrowNotImplemented(); return 0;
        }

        public IDorvolinDataReader ConnectionGetDataReaderFromStoredProcedure(String strName, IDorvolinParameterList oParameterList)
        {
            ThrowNotImplemented(); return null;
        }

        public String FormatFunction(String strName, IDorvolinParameterList oParameterList)
        {
            ThrowNotImplemented(); return null;
        }

        public String FormatStoredProcedure(String strName, IDorvolinParameterList oParameterList, Boolean bAsReader)
        {
            ThrowNotImplemented(); return null;
        }
        #endregion

        #region IKfxConnection - the table import and export
        Galtarix.IKfxDb.KfxConnectionTypeEnum Galtarix.IKfxDb.IKfxConnection.ConnectionType
        {
            get { return Galtarix.IKfxDb.KfxConnectionTypeEnum.KfxConnectionXml; }
        }

        Galtarix.IKfxDb.IKfxSQLFormatterHelper Galtarix.IKfxDb.IKfxConnection.FormatterHelper
        {
            get { return new FormatterHelper(); }
        }

        Galtarix.IKfxDb.IKfxDataReader Galtarix.IKfxDb.IKfxConnection.GetDataReader(String strSQL)
        {
            return (Galtarix.IKfxDb.IKfxDataReader)GetDataReader(strSQL);
        }

        Galtarix.IKfxDb.IKfxDataReader Galtarix.IKfxDb.IKfxConnection.GetDataReaderFromStoredPro(String strName, IDorvolinParameterList oParameterList, Boolean bExplicitLocking)
        {
            return (Galtarix.IKfxDb.IKfxDataReader)GetDataReaderFromStoredPro(strName, oParameterList, bExplicitLocking);
        }
        #endregion

        /// <summary>
        /// A new Exception is created only to pass its Source and StackTrace. Both are empty
        /// because it is never thrown.
        /// </summary>
        private void ThrowNotImplemented()
        {
            Exception e = new Exception();
            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_NOT_IMPLEMENTED, "", e.Source, e.StackTrace);
        }

        public void VerifyDatabaseIsEmpty()
        {
            ThrowNotImplemented();
        }

        #region class SqlStmtTranslator

        /// <summary>
        /// Summary description for SqlStmtTranslator.
        /// </summary>
        internal class SqlStmtTranslator
        {
            //
            // Private member variables
            //
            private Parser m_oParser;
            private Scanner m_oScanner;
            private Input m_oInput;
            private SymbolTable m_oSymbolTable;
            private Executor m_oExecutor;

            //
            // Constructor
            //
            public SqlStmtTranslator(String strSqlStmt, DataSet oDataSet)
            {
                // Construction order matters: the scanner reads from the input, the parser fills
                // the symbol table from the scanner, and the executor reads the same symbol table.
                m_oInput = new Input(strSqlStmt);
                m_oScanner = new Scanner(m_oInput);
                m_oSymbolTable = new SymbolTable();
                m_oParser = new Parser(m_oSymbolTable, m_oScanner);
                m_oExecutor = new Executor(m_oSymbolTable, oDataSet);
            }

            //
            // Public Properties
            //
            public SymbolTable Symbols
            {
                get { return m_oSymbolTable; }
            }
            public Executor Exec
            {
                get { return m_oExecutor; }
            }

            //
            // Public Methods
            //
            public void Parse()
            {
                m_oParser.ParseSqlStmt();
            }

            /// <summary>
            /// The index of the parenthesis that closes one opened just before iStart; parentheses
            /// in quoted literals are skipped. Without one the statement is a syntax error.
            /// </summary>
            internal static int ClosingParenthesis(String strText, int iStart)
            {
                Boolean bInLiteral = false;
                for (int iDepth = 1, iIndex = iStart; iIndex < strText.Length; iIndex++)
                {
                    char chCurrent = strText[iIndex];
                    if ('\'' == chCurrent)
                    {
                        bInLiteral = !bInLiteral;
                    }
                    else if (!bInLiteral && '(' == chCurrent)
                    {
                        iDepth++;
                    }
                    else if (!bInLiteral && ')' == chCurrent && --iDepth == 0)
                    {
                        return iIndex;
                    }
                }
                Exception e = new Exception();
                throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_PARSE_ERROR,
                    new ObroViaRes().GetString(ObroViaRes.ERR_KDB_SYNTAX_ERROR), e.Source, e.StackTrace);
            }

            // *****************************************************************
            // class Token
            // *****************************************************************
            internal class Token
            {
                public enum TokenEnum {
                    TError          = -1, 
                    TUnknown        = 0,
                    TIdentifier     = 1, 
                    TStringLiteral  = 2, 
                    TNumericLiteral = 3,

                    TComma          = 100, 
                    TSemicolon      = 101, 
                    TPeriod         = 102,
                    TAsterisk       = 103, 
                    TEqual          = 104,
                    TNotEqual       = 105, 
                    TLeftParen      = 106,
                    TRightParen     = 107,

                    TSelect         = 200, 
                    TFrom           = 201, 
                    TWhere          = 202,
                    TOrder          = 203, 
                    TAsc            = 204,
                    TDesc           = 205, 
                    TBy             = 206,
                    TUpdate         = 207, 
                    TSet            = 208,
                    TAnd            = 209,
                    TOr             = 210,
                    TInsert         = 211,
                    TValues         = 212,
                    TInto           = 213,
                    TDelete         = 214,
                    TTrue           = 215,
                    TFalse          = 216,
                    TTop            = 217,

                    TEOS            = 900 

                   };
                // *************************
                // private member variables
                // *************************
                private TokenEnum m_eTokenID;
                private String m_strLexeme;
                // *********************
                // public methods
                // *********************
                public Token()
                {
                    m_eTokenID = TokenEnum.TUnknown;
                    m_strLexeme = "";
                }
                public Token(TokenEnum eTokenID, String strLexeme)
                {
                    m_eTokenID = eTokenID;
                    m_strLexeme = strLexeme;
                }
                // *******************
                // Public properties
                // *******************
                public TokenEnum TokenID
                {
                    get { return m_eTokenID; }
                    set { m_eTokenID = value; }

                }
                public String Lexeme
                {
                    get { return m_strLexeme; }
                    set { m_strLexeme = value; }

                }
            }

            // *****************************************************************
            // class Input 
            // *****************************************************************
            internal class Input
            {
                //
                // Member variables
                //
                public const char c_chEOS = (char)0;
                /// <summary>
                /// c_chEOS is NUL. A literal NUL inside the SQL text is therefore read as end of
                /// statement.
                /// </summary>
                private String m_strInputString;
                private int m_iLoc;

                public Input(String strInputString)
                {
                    m_iLoc = 0;
                    m_strInputString = strInputString;
                }

                public String InputString
                {
                get  { return m_strInputString; }
                set  { m_strInputString = value;}
                }

                public int InputIndex
                {
                get  { return m_iLoc; }
                set  { m_iLoc = value;}
                }
                /// <summary>
                /// This advances first and then returns the character at the new position, so the
                /// result is the character after the one GetCurrentChar returned before the call.
                /// Stepping off the last character returns c_chEOS and leaves m_iLoc equal to the
                /// length. Any further call keeps returning c_chEOS without moving.
                /// </summary>
                public char GetChar()
                {
                    int iStrLen = 0;
                    char chLeastRecentChar = c_chEOS;
                    iStrLen = m_strInputString.Length;

                    if (m_iLoc == iStrLen-1)        // We're at end of string
                    {
                        m_iLoc++;
                        chLeastRecentChar = c_chEOS;
                    }
                    else if (m_iLoc < iStrLen)      // We're in the middle of string ...
                    {
                        m_iLoc++;
                        chLeastRecentChar = (char)m_strInputString[m_iLoc];
                    }
                    else                            // We tried to read past end of string
                    {
                        chLeastRecentChar = c_chEOS;
                    }
                    return chLeastRecentChar;
                }
                public char UngetChar()
                {
                    // Stepping back from index 0 leaves the index at 0. The character returned is
                    // the one at the old position, not the new one.
                    int iOriginalPos = m_iLoc;

                    if (m_iLoc > 0)              // We're in the middle of string ...
                    {
                        m_iLoc--;
                    }
                    return (char)m_strInputString[iOriginalPos];
                }
                /// <summary>
                /// This returns c_chEOS once the index has reached or passed the end, which is how
                /// the scanner detects end of statement.
                /// </summary>
                public char GetCurrentChar()
                {
                    int iStrLen = m_strInputString.Length;
                    char chLeastRecentChar = c_chEOS;

                    if (m_iLoc < iStrLen)     // We're in the middle of string ...
                    {
                        chLeastRecentChar = ((char[])(m_strInputString.ToCharArray()))[m_iLoc];
                    }
                    else
                    {
                        chLeastRecentChar = c_chEOS;
                    }
                    return chLeastRecentChar;
                }
            }

            // *****************************************************************
            // class SymbolTable
            // *****************************************************************
            public class SymbolTable
            {
                public enum StmtTypeEnum { 
                    StmtError   = -1, 
                    StmtUnknown = 0, 
                    StmtSelect  = 1, 
                    StmtUpdate  = 2, 
                    StmtInsert  = 3, 
                    StmtDelete  = 4,
                    StmtDefinition = 5};

                //
                // Member variables
                //
                private StmtTypeEnum m_eStmtType;
                private String m_strTableName;
                private ArrayList m_strColumnNameArray;
                private ArrayList m_strTableNameArray;
                private ArrayList m_oValueArray;
                private ArrayList m_oColumnQualifierArray;
                private ArrayList m_oJoinConditionArray;
                private AttrSelectStmt m_oAttrSelectStmt;
                private AttrUpdateStmt m_oAttrUpdateStmt;
                private AttrDeleteStmt m_oAttrDeleteStmt;
                private TopRowCount m_oTopRowCount;
                private String m_strInsertSelect;
                private ArrayList m_oDefinitions = new ArrayList();

                public SymbolTable()
                {
                    m_eStmtType = StmtTypeEnum.StmtUnknown;
                    // An empty table name marks that no FROM or UPDATE target has been parsed yet.
                    m_strTableName = "";
                    m_strColumnNameArray = new ArrayList();
                    m_strTableNameArray = new ArrayList();
                    m_oValueArray = new ArrayList();
                    m_oColumnQualifierArray = new ArrayList();
                    m_oJoinConditionArray = new ArrayList();
                    m_oAttrSelectStmt = new AttrSelectStmt(this);
                    m_oAttrUpdateStmt = new AttrUpdateStmt(this);
                    m_oAttrDeleteStmt = new AttrDeleteStmt(this);
                    // This default value means no TOP was given.
                    m_oTopRowCount = new TopRowCount();
                }

                public StmtTypeEnum StatementType
                {
                get  { return m_eStmtType; }
                set  { m_eStmtType = value;}
                }

                public String TableName
                {
                    get { return m_strTableName; }
                    set { m_strTableName = value; }
                }

                public ArrayList ColumnNames
                {
                    get { return m_strColumnNameArray; }
                }

                public ArrayList TableNames
                {
                    get { return m_strTableNameArray; }
                }

                public ArrayList Values
                {
                    get { return m_oValueArray; }
                }

                // The table that qualifies each select-list column, or null.
                public ArrayList ColumnQualifiers
                {
                    get { return m_oColumnQualifierArray; }
                }

                // For each FROM table after the first, its "ON a = b" names, or null for a comma join.
                public ArrayList JoinConditions
                {
                    get { return m_oJoinConditionArray; }
                }

                public AttrSelectStmt SelectStmtAttributes
                {
                    get { return m_oAttrSelectStmt; }
                }

                public AttrUpdateStmt UpdateStmtAttributes
                {
                    get { return m_oAttrUpdateStmt; }
                }

                public AttrDeleteStmt DeleteStmtAttributes
                {
                    get { return m_oAttrDeleteStmt; }
                }

                public TopRowCount TopRowCount
                {
                    get { return m_oTopRowCount; }
                    set { m_oTopRowCount = value; }
                }

                // The changes of a CREATE, ALTER or DROP TABLE to the table TableName, in order: a
                // ColumnDefinition to add ("ADD") or to change ("ALTER"), a column to drop ("DROP"),
                // a key ("KEY": name, columns, primary) to add, a constraint to drop ("DROPKEY"),
                // the table to make ("CREATE") or to drop ("DROPTABLE"); each as { action, argument }.
                public ArrayList Definitions
                {
                    get { return m_oDefinitions; }
                }

                // A column of a CREATE or ALTER TABLE.
                public class ColumnDefinition
                {
                    public String Name;
                    public Type DataType;
                    public int MaxLength = -1;
                    public Boolean NotNull;
                    public Boolean AutoNumber;
                    public Boolean PrimaryKey;
                    // The DEFAULT literal as written, or null.
                    public String Default;
                }

                // The SELECT of an INSERT ... SELECT, or null.
                public String InsertSelect
                {
                    get { return m_strInsertSelect; }
                    set { m_strInsertSelect = value; }
                }

                /// <summary>
                /// This compares names ignoring case, and brackets on either side are stripped.
                /// "[Name]" matches a select-list entry "name", and "Name" matches "[NAME]". An
                /// empty name or "[]" never matches.
                /// </summary>
                public bool IsColumnInColumns(String strColumnName)
                {
                    bool bIsColumnInColumns = false;

                    char[] chBrackets = { '[', ']' };
                    String strIdentifierUnbracketed = null;

                    //
                    // Test for pathological cases that throw exceptions ...
                    //
                    String strIdentifierLowerCase = strColumnName.ToLowerInvariant();

                    // The length check keeps single-character names, such as "[", from being
                    // trimmed, which protects the index arithmetic below.
                    if (strIdentifierLowerCase.Length > 1)
                    {
                        if ('[' == strIdentifierLowerCase[0] &&
                            ']' == strIdentifierLowerCase[strIdentifierLowerCase.Length - 1])
                        {
                            strIdentifierUnbracketed =
                                strIdentifierLowerCase.Trim(chBrackets);
                        }
                        else
                        {
                            strIdentifierUnbracketed = strIdentifierLowerCase;
                        }
                    }
                    else
                    {
                        strIdentifierUnbracketed = strIdentifierLowerCase;
                    }

                    if (strIdentifierUnbracketed.Length < 1)
                    {
                        bIsColumnInColumns = false;
                        return bIsColumnInColumns;
                    }

                    int iColumnCount = m_strColumnNameArray.Count;
                    for (int iIndex = 0; iIndex < iColumnCount; iIndex++)
                    {
                        String strColumnUnBracketed =
                            ((String)m_strColumnNameArray[iIndex]).ToLowerInvariant();

                        //
                        // Case 1: Test if column is bracketed 
                        //         and add column id as is ...
                        //
                        if (strColumnUnBracketed == strIdentifierUnbracketed)
                        {
                            bIsColumnInColumns = true;
                            break;
                        }

                        //
                        // Case 2: Test if column is not bracketed 
                        //         and reference as unbracketed ...
                        //
                        int iLen = strColumnUnBracketed.Length;
                        if (iLen > 1 &&
                            '[' == strColumnUnBracketed[0] && ']' == strColumnUnBracketed[iLen - 1])
                        {
                            String strColumnBracketed = strColumnUnBracketed.Trim(chBrackets);
                            if (strColumnBracketed == strIdentifierUnbracketed)
                            {
                                bIsColumnInColumns = true;
                                break;
                            }
                        }
                    }
                    return bIsColumnInColumns;
                }


                // *****************************************************************
                // class AttrSelectStmt
                // *****************************************************************
                public class AttrSelectStmt
                {
                    //
                    // Member variables
                    //
                    private SymbolTable m_oSymbolTable;
                    private String m_strFilterExpr;
                    private String m_strOrderByColumnName;
                    private Boolean m_bSelectAllColumns;
                    private Boolean m_bAscEncountered;
                    private Boolean m_bDescEncountered;
                    private Boolean m_bFilterExprEncountered;
                    private Boolean m_bOrderByEncountered;
                    private ArrayList m_oAggregates;
                    private Hashtable m_oLiterals;
                    private Boolean m_bDistinct;
                    private Hashtable m_oColumnAliases;

                    public AttrSelectStmt(SymbolTable oSymbolTable)
                    {
                        m_oSymbolTable = oSymbolTable;
                        m_strFilterExpr = null;
                        m_strOrderByColumnName = null;
                        m_bSelectAllColumns = false;
                        m_bAscEncountered = false;
                        m_bDescEncountered = false;
                        m_bFilterExprEncountered = false;
                        m_bOrderByEncountered = false;
                        m_oAggregates = new ArrayList();
                        m_oLiterals = new Hashtable(StringComparer.OrdinalIgnoreCase);
                        m_bDistinct = false;
                        m_oColumnAliases = new Hashtable(StringComparer.OrdinalIgnoreCase);
                    }
                    public String FilterExpression
                    {
                    get { return m_strFilterExpr; }
                    set { m_strFilterExpr = value;}
                    }
                    public String OrderByColumnName
                    {
                    get { return m_strOrderByColumnName; }
                    set { m_strOrderByColumnName = value;}
                    }
                    public Boolean SelectAllColumns
                    {
                    get { return m_bSelectAllColumns; }
                    set { m_bSelectAllColumns = value;}
                    }
                    public Boolean AscEncountered
                    {
                    get { return m_bAscEncountered; }
                    set { m_bAscEncountered = value;}
                    }
                    public Boolean DescEncountered
                    {
                    get { return m_bDescEncountered; }
                    set { m_bDescEncountered = value;}
                    }
                    public Boolean FilterExprEncountered
                    {
                    get { return m_bFilterExprEncountered; }
                    set { m_bFilterExprEncountered = value;}
                    }
                    public Boolean OrderByEncountered
                    {
                    get { return m_bOrderByEncountered; }
                    set { m_bOrderByEncountered = value;}
                    }
                    // COUNT, MAX or MIN was selected, each as { function, qualifier or null, column or "*" }:
                    // the result is one row of these values over the rows.
                    public ArrayList Aggregates
                    {
                    get { return m_oAggregates; }
                    }
                    // The constants of the select list, by their column name: the literal as written.
                    public Hashtable Literals
                    {
                    get { return m_oLiterals; }
                    }
                    // SELECT DISTINCT: a row equal to one before it is left out.
                    public Boolean Distinct
                    {
                    get { return m_bDistinct; }
                    set { m_bDistinct = value;}
                    }
                    // The "AS" names of the select list, by the column ("COUNT(*)" for the count).
                    public Hashtable ColumnAliases
                    {
                    get { return m_oColumnAliases; }
                    }
                    /// <summary>
                    /// This builds the sort string for DataTable.Select, for example "col DESC".
                    /// Without ORDER BY it is empty, which keeps the table's own order.
                    /// </summary>
                    public String SortExpression
                    {
                        get
                        {
                            String strSortExpression;

                            if (m_strOrderByColumnName != null && m_bOrderByEncountered)
                            {
                                //
                                // Case 1: Sort ascending if specified ...
                                //
                                if (m_bAscEncountered)
                                {
                                    strSortExpression = m_strOrderByColumnName + " ASC";
                                }
                                //
                                // Case 2: Sort descending if specified ...
                                //
                                else if (m_bDescEncountered)
                                {
                                    strSortExpression = m_strOrderByColumnName + " DESC";
                                }
                                //
                                // Case 3: Sort ascending by default ...
                                //
                                else
                                {
                                    strSortExpression = m_strOrderByColumnName;
                                }
                            }
                            else
                            {
                                strSortExpression = "";
                            }
                            return strSortExpression;
                        }
                    }
                }

                // *****************************************************************
                // class AttrUpdateStmt
                // *****************************************************************
                public class AttrUpdateStmt
                {
                    //
                    // Member variables
                    //
                    private SymbolTable m_oSymbolTable;
                    private ArrayList m_strPriKeyColumnNameArray;
                    private ArrayList m_oPriKeyValueArray;
                    private Boolean m_bWhereEncountered;

                    public AttrUpdateStmt(SymbolTable oSymbolTable)
                    {
                        m_oSymbolTable = oSymbolTable;
                        m_strPriKeyColumnNameArray = new ArrayList();
                        m_oPriKeyValueArray = new ArrayList();
                        m_bWhereEncountered = false;
                    }
                    public ArrayList PrimaryKeyColumnNames
                    {
                        get { return m_strPriKeyColumnNameArray; }
                    }

                    public ArrayList PrimaryKeyColumnValues
                    {
                        get { return m_oPriKeyValueArray; }
                    }

                    public Boolean WhereEncountered
                    {
                        get { return m_bWhereEncountered; }
                        set { m_bWhereEncountered = value; }
                    }

                }

                // *****************************************************************
                // class AttrDeleteStmt
                // *****************************************************************
                public class AttrDeleteStmt
                {
                    //
                    // Member variables
                    //
                    private SymbolTable m_oSymbolTable;
                    private ArrayList m_strPriKeyColumnNameArray;
                    private ArrayList m_oPriKeyValueArray;
                    private Boolean m_bWhereEncountered;

                    public AttrDeleteStmt(SymbolTable oSymbolTable)
                    {
                        m_oSymbolTable = oSymbolTable;
                        m_strPriKeyColumnNameArray = new ArrayList();
                        m_oPriKeyValueArray = new ArrayList();
                        m_bWhereEncountered = false;
                    }
                    public ArrayList PrimaryKeyColumnNames
                    {
                        get { return m_strPriKeyColumnNameArray; }
                    }

                    public ArrayList PrimaryKeyColumnValues
                    {
                        get { return m_oPriKeyValueArray; }
                    }

                    public Boolean WhereEncountered
                    {
                        get { return m_bWhereEncountered; }
                        set { m_bWhereEncountered = value; }
                    }
                }
            }

            // *****************************************************************
            // class Scanner
            // *****************************************************************
            internal class Scanner
            {
                public Input m_oInput;

                public Scanner(Input input)
                {
                    m_oInput = input;
                }

                /// <summary>
                /// Keywords are matched ignoring case, so a column named like a keyword, for
                /// example "top", must be bracketed to be read as an identifier.
                /// </summary>
                Boolean IsKeyword(String strLexeme, out Token.TokenEnum tokenID)
                {
                    Boolean bIsKeyword = false;

                    String strLexemeUpper = strLexeme.ToUpperInvariant();
                    // Only these words are reserved, so NULL, LIKE and IN are scanned as
                    // identifiers.
                    if ("SELECT" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TSelect;
                    }
                    else if ("FROM" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TFrom;
                    }
                    else if ("WHERE" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TWhere;
                    }
                    else if ("ORDER" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TOrder;
                    }
                    else if ("BY" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TBy;
                    }
                    else if ("ASC" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TAsc;
                    }
                    else if ("DESC" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TDesc;
                    }
                    else if ("UPDATE" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        // UPDATE is recognized here. SET follows it.
                        tokenID = Token.TokenEnum.TUpdate;
                    }
                    else if ("SET" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TSet;
                    }
                    else if ("AND" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TAnd;
                    }
                    else if ("OR" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TOr;
                    }
                    else if ("INSERT" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TInsert;
                    }
                    else if ("VALUES" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TValues;
                    }
                    else if ("INTO" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TInto;
                    }
                    else if ("DELETE" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TDelete;
                    }
                    else if ("TRUE" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TTrue;
                    }
                    else if ("FALSE" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TFalse;
                    }
                    else if ("TOP" == strLexemeUpper)
                    {
                        bIsKeyword = true;
                        tokenID = Token.TokenEnum.TTop;
                    }
                    else
                    {
                        bIsKeyword = false;
                        tokenID = Token.TokenEnum.TUnknown;
                    }
                    return bIsKeyword;
                }
                /// <summary>
                /// Whitespace before a token is skipped from the current character onward.
                /// Whitespace inside a string literal is kept because literals are scanned
                /// separately.
                /// </summary>
                void SkipWhiteSpace()
                {
                    char chLeastRecentChar = m_oInput.GetCurrentChar();

                    while (Char.IsWhiteSpace(chLeastRecentChar))
                    {
                        chLeastRecentChar = m_oInput.GetChar();
                    }
                }

                // The character after the current one, or c_chEOS.
                char NextChar()
                {
                    int iNext = m_oInput.InputIndex + 1;
                    return iNext < m_oInput.InputString.Length ? m_oInput.InputString[iNext] : Input.c_chEOS;
                }

                /// <summary>
                /// An ad-hoc coded state machine that recognizes a limited set of 
                /// very simple SQL Statements.
                /// No syntax validation occurs.
                /// </summary>
                public Token GetNextToken()
                {
                    // This is a hand-coded scanner. Each branch reads one token and leaves the
                    // input positioned on the first character after it. Nothing checks syntax
                    // here; the parser does that.
                    try
                    {
                        Boolean bDone = false;

                        // The token starts as unknown until a scan branch sets it.
                        Token token = new Token(Token.TokenEnum.TUnknown, "");

                        Token.TokenEnum tokenId = Token.TokenEnum.TUnknown;

                        StringBuilder sbToken = new StringBuilder();

                        SkipWhiteSpace();

                        char chLeastRecentChar = m_oInput.GetCurrentChar();

                        // N'text' is a string literal of national characters: the N is dropped.
                        if (('N' == chLeastRecentChar || 'n' == chLeastRecentChar) && '\'' == NextChar())
                        {
                            chLeastRecentChar = m_oInput.GetChar();
                        }

                        while (!bDone)
                        {
                            //
                            // Scan Keywords and Identifiers
                            //
                            if (Char.IsLetter(chLeastRecentChar) || ('_' == chLeastRecentChar))
                            {
                                do
                                {
                                    sbToken.Append((char)chLeastRecentChar);
                                    chLeastRecentChar = m_oInput.GetChar();
                                }
                                while (Char.IsLetter(chLeastRecentChar) ||
                                       Char.IsNumber(chLeastRecentChar) ||
                                      ('_' == chLeastRecentChar));

                                // The lexeme keeps the original case of the SQL text.
                                token.Lexeme = sbToken.ToString();

                                // The out value is always set, even for a non-keyword, because C#
                                // requires out parameters to be assigned.
                                if (IsKeyword(token.Lexeme, out tokenId))
                                {
                                    token.TokenID = tokenId;
                                }
                                else
                                {
                                    token.TokenID = Token.TokenEnum.TIdentifier;
                                }
                                // The identifier ends at the first character that is not a letter,
                                // digit or underscore, and that character is read by the next
                                // call.
                                bDone = true;
                            }

                            //
                            // Scan Bracketed Indentifiers ...
                            //
                            else if ('[' == chLeastRecentChar)
                            {
                                sbToken.Append((char)chLeastRecentChar);
                                chLeastRecentChar = m_oInput.GetChar();

                                while (Char.IsLetter(chLeastRecentChar) ||
                                       Char.IsNumber(chLeastRecentChar) ||
                                       '_' == chLeastRecentChar ||
                                       '#' == chLeastRecentChar)
                                {
                                    sbToken.Append((char)chLeastRecentChar);
                                    chLeastRecentChar = m_oInput.GetChar();
                                }

                                //
                                // Quit in error if we lack a matching close bracket ...
                                //
                                if (']' == chLeastRecentChar)
                                {
                                    sbToken.Append((char)chLeastRecentChar);
                                    chLeastRecentChar = m_oInput.GetChar();

                                    token.Lexeme = sbToken.ToString();
                                    // The lexeme keeps both brackets.
                                    token.TokenID = Token.TokenEnum.TIdentifier;
                                }
                                else
                                {
                                    // The lexeme so far is kept with the error so the bad
                                    // identifier can be traced.
                                    token.Lexeme = sbToken.ToString();
                                    token.TokenID = Token.TokenEnum.TError;
                                }

                                bDone = true;
                            }
                            //
                            // Scan NumericLiterals
                            //
                            else if (Char.IsDigit(chLeastRecentChar) ||
                                     ('-' == chLeastRecentChar && Char.IsDigit(NextChar())))
                            {
                                do
                                {
                                    sbToken.Append((char)chLeastRecentChar);
                                    chLeastRecentChar = m_oInput.GetChar();
                                }
                                // A period between digits makes a decimal number, such as 1.5.
                                while (Char.IsDigit(chLeastRecentChar) ||
                                       ('.' == chLeastRecentChar && Char.IsDigit(NextChar()) && sbToken.ToString().IndexOf('.') < 0));

                                token.Lexeme = sbToken.ToString();
                                // The value is kept as text and parsed by the consumer.
                                token.TokenID = Token.TokenEnum.TNumericLiteral;
                                bDone = true;
                            }
                            //
                            // Scan StringLiterals ...
                            //
                            else if ('\'' == chLeastRecentChar)
                            {
                                do
                                {
                                    sbToken.Append((char)chLeastRecentChar);
                                    chLeastRecentChar = m_oInput.GetChar();

                                    //
                                    // First test for end of string without a quote pair ...
                                    //
                                    if ('\'' == chLeastRecentChar)
                                    {
                                        sbToken.Append((char)chLeastRecentChar);
                                        // The character after a closing quote decides whether the
                                        // quote ends the literal or starts a doubled quote.
                                        chLeastRecentChar = m_oInput.GetChar();

                                        //
                                        // We've found the end of the literal if
                                        // the next character is not another single
                                        // quote ...
                                        //
                                        if ('\'' != chLeastRecentChar)
                                        {
                                            break;
                                        }
                                        //
                                        // Otherwise, we have a quote-pair within a
                                        // a string literal denoting a single quote, '.
                                        // The loop appends its second quote, so the lexeme
                                        // keeps both, and tests the character after it.
                                        //
                                    }
                                    else if (Input.c_chEOS == chLeastRecentChar)
                                    {
                                        token.Lexeme = sbToken.ToString();
                                        token.TokenID = Token.TokenEnum.TError;
                                        return token;
                                    }
                                }
                                while (true);

                                token.Lexeme = sbToken.ToString();
                                // The lexeme keeps its quotes and any doubled quotes.
                                token.TokenID = Token.TokenEnum.TStringLiteral;
                                bDone = true;
                            }
                            //
                            // Scan Semicolon
                            //
                            else if (';' == chLeastRecentChar)
                            {
                                // The scanner consumes single-character tokens itself, so the
                                // caller sees the input already moved past them.
                                token.Lexeme = ";";
                                token.TokenID = Token.TokenEnum.TSemicolon;
                                // The return value is discarded because only the position advance
                                // is needed.
                                m_oInput.GetChar();
                                bDone = true;
                            }
                            //
                            // Scan Comma
                            //
                            else if (',' == chLeastRecentChar)
                            {
                                token.Lexeme = ",";
                                token.TokenID = Token.TokenEnum.TComma;
                                m_oInput.GetChar();
                                bDone = true;
                            }
                            //
                            // Scan Parentheses (INSERT column and value lists)
                            //
                            else if ('(' == chLeastRecentChar || ')' == chLeastRecentChar)
                            {
                                token.Lexeme = chLeastRecentChar.ToString();
                                token.TokenID = ('(' == chLeastRecentChar) ?
                                    Token.TokenEnum.TLeftParen : Token.TokenEnum.TRightParen;
                                m_oInput.GetChar();
                                bDone = true;
                            }
                            //
                            // Scan Period
                            //
                            else if ('.' == chLeastRecentChar)
                            {
                                token.Lexeme = ".";
                                token.TokenID = Token.TokenEnum.TPeriod;
                                m_oInput.GetChar();
                                bDone = true;
                            }
                            //
                            // Scan Asterisk / Multiplication sign
                            //
                            else if ('*' == chLeastRecentChar)
                            {
                                token.Lexeme = "*";
                                token.TokenID = Token.TokenEnum.TAsterisk;
                                m_oInput.GetChar();
                                bDone = true;
                            }
                            //
                            // Scan Assignment Operator
                            //
                            else if ('=' == chLeastRecentChar)
                            {
                                token.Lexeme = "=";
                                token.TokenID = Token.TokenEnum.TEqual;
                                m_oInput.GetChar();
                                bDone = true;
                            }
                            //
                            // Scan End of Statement
                            //
                            else if (Input.c_chEOS == chLeastRecentChar)
                            {
                                token.Lexeme = "";
                                // TEOS has an empty lexeme.
                                token.TokenID = Token.TokenEnum.TEOS;
                                bDone = true;
                            }
                            //
                            // Scan Lexical Error and halt scanning ...
                            //
                            else
                            {
                                //
                                // Mark rest of input string as consumed
                                // and issue a lexical error. Done ...
                                //
                                token.Lexeme = "";
                                // No input is consumed after an error. The parser's Match fails on
                                // this token and stops the parse.
                                token.TokenID = Token.TokenEnum.TError;
                                bDone = true;
                            }
                        }
                        return token;
                    }
                    catch
                    {
                        // The exception is rethrown unchanged, so this catch has no effect on
                        // behaviour.
                        throw;
                    }
                }
                /// <summary>
                /// This peeks at the next token by saving the input index and restoring it
                /// afterwards. It works only because GetNextToken touches no scanner state except
                /// Input.InputIndex.
                /// </summary>
                public Token LookAheadOneToken()
                {
                    int iCurrentPosition = m_oInput.InputIndex;

                    Token token = GetNextToken();

                    // Restoring the index undoes the token read.
                    m_oInput.InputIndex  = iCurrentPosition;

                    return token;
                }

            }

            // *****************************************************************
            // class Parser
            // *****************************************************************
            internal class Parser
            {
                public Scanner m_oScanner;
                public SymbolTable m_oSymbolTable;

                public Parser(SymbolTable oSymbolTable, Scanner oScanner)
                {
                    m_oScanner = oScanner;
                    m_oSymbolTable = oSymbolTable;
                }
                /// <summary>
                /// The token is consumed whether or not it matches. On a mismatch the parse fails
                /// with a syntax error, so the input position no longer matters.
                /// </summary>
                private Token Match(Token.TokenEnum eTokenID)
                {
                    // The name says look-ahead, but this consumes the token.
                    Token tokenLookAheadOneToken = m_oScanner.GetNextToken();

                    if (tokenLookAheadOneToken.TokenID != eTokenID)
                    {
                        int iId = ObroViaRes.ERR_KDB_SYNTAX_ERROR;
                        Exception e = new Exception();
                        // The resource text for a syntax error is used for every mismatch.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_PARSE_ERROR,
                            new ObroViaRes().GetString(iId), e.Source, e.StackTrace);
                    }
                    return tokenLookAheadOneToken;
                }
                /// <summary>
                /// This accepts "*", "col", "qualifier.col", "qualifier.*", COUNT, MAX or MIN of a
                /// column, and a constant. For the qualified form only the part after the period is
                /// stored. "*" is accepted only in a SELECT, where it sets SelectAllColumns instead of
                /// adding a name.
                /// </summary>
                private void ParseColumnRef()
                {
                    Token tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();

                    switch (tokenLookAheadOneToken.TokenID)
                    {
                        case Token.TokenEnum.TAsterisk:

                            if (SymbolTable.StmtTypeEnum.StmtSelect ==
                                m_oSymbolTable.StatementType)
                            {
                                // SelectAllColumns makes the column filter keep every column.
                                Match(Token.TokenEnum.TAsterisk);
                                m_oSymbolTable.SelectStmtAttributes.SelectAllColumns = true;
                            }
                            else
                            {
                                int iId = ObroViaRes.ERR_KDB_SYNTAX_ERROR;
                                Exception e = new Exception();
                                // "*" is only accepted in a SELECT.
                                throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS_NOT_SELECT,
                                    new ObroViaRes().GetString(iId), e.Source, e.StackTrace);
                            }
                            break;
                        case Token.TokenEnum.TIdentifier:
                            Match(Token.TokenEnum.TIdentifier);

                            // An optional "qualifier." prefix is accepted and kept aside for a
                            // join. It is not checked against the FROM table.
                            Token tokenNext = m_oScanner.LookAheadOneToken();
                            String strQualifier = null;
                            if (tokenNext.TokenID == Token.TokenEnum.TPeriod)
                            {
                                Match(Token.TokenEnum.TPeriod);
                                strQualifier = tokenLookAheadOneToken.Lexeme;

                                // The identifier after the period replaces the qualifier, so only
                                // the column name is stored; "table.*" is all the columns of the table.
                                if (Token.TokenEnum.TAsterisk == m_oScanner.LookAheadOneToken().TokenID)
                                {
                                    Match(Token.TokenEnum.TAsterisk);
                                    tokenLookAheadOneToken = new Token(Token.TokenEnum.TIdentifier, "*");
                                    m_oSymbolTable.SelectStmtAttributes.SelectAllColumns = true;
                                }
                                else
                                {
                                    tokenLookAheadOneToken = Match(Token.TokenEnum.TIdentifier);
                                }
                            }
                            // COUNT(*), COUNT(col), MAX(col) and MIN(col) select a value over the rows
                            // instead of a column.
                            else if (tokenNext.TokenID == Token.TokenEnum.TLeftParen &&
                                Array.IndexOf(new String[] { "COUNT", "MAX", "MIN" }, tokenLookAheadOneToken.Lexeme.ToUpperInvariant()) >= 0)
                            {
                                String strFunction = tokenLookAheadOneToken.Lexeme.ToUpperInvariant();
                                Match(Token.TokenEnum.TLeftParen);
                                String strArgument = "*";
                                if ("COUNT" == strFunction && Token.TokenEnum.TAsterisk == m_oScanner.LookAheadOneToken().TokenID)
                                {
                                    Match(Token.TokenEnum.TAsterisk);
                                }
                                else
                                {
                                    strArgument = ParseQualifiedName();
                                }
                                Match(Token.TokenEnum.TRightParen);
                                int iPeriod = strArgument.LastIndexOf('.');
                                m_oSymbolTable.SelectStmtAttributes.Aggregates.Add(new String[] { strFunction,
                                    iPeriod < 0 ? null : strArgument.Substring(0, iPeriod), strArgument.Substring(iPeriod + 1) });
                                tokenLookAheadOneToken = new Token(Token.TokenEnum.TIdentifier, strFunction + "(" + strArgument + ")");
                            }

                            // This is the unqualified column name.
                            m_oSymbolTable.ColumnNames.Add(tokenLookAheadOneToken.Lexeme);
                            m_oSymbolTable.ColumnQualifiers.Add(strQualifier);

                            // "AS name" (AS is scanned as an identifier) names the column in the result;
                            // it is kept under the column as qualified, so that same-named columns of
                            // joined tables keep their own names.
                            tokenNext = m_oScanner.LookAheadOneToken();
                            if (tokenNext.TokenID == Token.TokenEnum.TIdentifier &&
                                String.Compare(tokenNext.Lexeme, "AS", StringComparison.OrdinalIgnoreCase) == 0)
                            {
                                Match(Token.TokenEnum.TIdentifier);
                                m_oSymbolTable.SelectStmtAttributes.ColumnAliases[(null == strQualifier ? "" : strQualifier.Trim('[', ']') + ".") +
                                    tokenLookAheadOneToken.Lexeme.Trim('[', ']')] =
                                    Match(Token.TokenEnum.TIdentifier).Lexeme.Trim('[', ']');
                            }
                            break;

                        // A constant is a column of the result with that value in every row; it is
                        // named by its "AS" name or by its place in the select list.
                        case Token.TokenEnum.TNumericLiteral:
                        case Token.TokenEnum.TStringLiteral:
                            Match(tokenLookAheadOneToken.TokenID);
                            String strLiteralName = "Expr" + m_oSymbolTable.ColumnNames.Count;
                            if (null != MatchWord("AS"))
                            {
                                strLiteralName = Match(Token.TokenEnum.TIdentifier).Lexeme.Trim('[', ']');
                            }
                            m_oSymbolTable.ColumnNames.Add(strLiteralName);
                            m_oSymbolTable.ColumnQualifiers.Add(null);
                            m_oSymbolTable.SelectStmtAttributes.Literals[strLiteralName] = tokenLookAheadOneToken.Lexeme;
                            break;

                        // TOP is not consumed here. ParseSelectList sees it next and reads the row
                        // count that follows.
                        case Token.TokenEnum.TTop:
                            //
                            // We need to do nothing here, because the SELECT TOP token
                            // is followed by an integer specifying the number of TOP
                            // numbers of rows to SELECT. Therefore SELECT TOP is followed
                            // be the TNumeric literal, which signals the end of the column
                            // selection. We need to let the SELECT TOP Numeric Literal
                            // cascade down to  case Token.TokenEnum.TFrom:
                            break;

                        default:
                            int iIdDefault = ObroViaRes.ERR_KDB_SYNTAX_ERROR;
                            Exception eDefault = new Exception();
                            // Any other token cannot start a column reference.
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS_NOT_SELECT,
                                new ObroViaRes().GetString(iIdDefault), eDefault.Source, eDefault.StackTrace);
                    }
                    return;
                }
                /// <summary>
                /// The select list is parsed recursively, one column per call, separated by commas.
                /// It stops at FROM, or at WHERE or the end where there is no FROM, without consuming
                /// it. After TOP n, parsing continues with the
                /// next column reference, so "select top 5 a, b from t" is accepted.
                /// </summary>
                private void ParseSelectList()
                {
                    //
                    // Parse a column reference ...
                    //
                    ParseColumnRef();

                    Token tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();

                    // Only a comma, TOP, FROM, or WHERE or the end of a SELECT without FROM may follow
                    // a column reference. Anything else, such as an alias, is rejected.
                    switch (tokenLookAheadOneToken.TokenID)
                    {
                        case Token.TokenEnum.TComma:
                            Match(Token.TokenEnum.TComma);
                            ParseSelectList();
                            break;

                        //
                        // SELECT TOP is a special handling case
                        // where we suppress selection of all rows
                        // and present the first N rows following
                        // the SELECT TOP token.
                        //
                        case Token.TokenEnum.TTop:
                            Match(Token.TokenEnum.TTop);
                            //
                            // Get the top row count ...
                            //
                            Token tokenTopRowCount =
                                Match(Token.TokenEnum.TNumericLiteral);
                            // The lexeme holds digits only. A value too large for Int32 makes
                            // Int32.Parse throw an OverflowException instead of a
                            // ObroViaException.
                            int iTopRowCount = Int32.Parse(tokenTopRowCount.Lexeme);

                            //
                            // Save the row count ...
                            //
                            TopRowCount oTopRowCount = new TopRowCount(iTopRowCount);
                            // TopRowCount is a struct, so a new value is stored in place of the
                            // default.
                            m_oSymbolTable.TopRowCount = oTopRowCount;

                            //
                            // Continue parsing for more column names ...
                            //
                            ParseSelectList();
                            break;

                        case Token.TokenEnum.TFrom:
                        case Token.TokenEnum.TWhere:
                        case Token.TokenEnum.TSemicolon:
                        case Token.TokenEnum.TEOS:
                            // FROM is left for ParseSelectStmt to match.
                            break;

                        default:
                            int iId = ObroViaRes.ERR_KDB_SYNTAX_ERROR;
                            Exception e = new Exception();
                            // A column reference must be followed by a comma, TOP, FROM, WHERE or the end.
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS_NOT_SELECT,
                                new ObroViaRes().GetString(iId), e.Source, e.StackTrace);
                    }
                }
                /// <summary>
                /// ORDER BY takes one or more columns, separated by commas, each optionally qualified
                /// and optionally followed by ASC or DESC. They are kept as the sort string of
                /// DataTable.Select, for example "OrderNumber, RelSetupID DESC"; the qualifier is
                /// kept only where tables are joined, whose columns are named "table.column".
                /// </summary>
                private void ParseOrderByClause()
                {
                    Match(Token.TokenEnum.TOrder);

                    Match(Token.TokenEnum.TBy);

                    ArrayList arrSortColumns = new ArrayList();
                    do
                    {
                        String strColumn = ParseQualifiedName();
                        // A name given by "AS" sorts by the column that it names.
                        foreach (DictionaryEntry oAlias in m_oSymbolTable.SelectStmtAttributes.ColumnAliases)
                        {
                            if (String.Compare((String)oAlias.Value, strColumn.Trim('[', ']'), StringComparison.OrdinalIgnoreCase) == 0 &&
                                ((String)oAlias.Key).IndexOf('(') < 0)
                            {
                                strColumn = (String)oAlias.Key;
                            }
                        }
                        if (m_oSymbolTable.TableNames.Count < 2)
                        {
                            strColumn = strColumn.Substring(strColumn.LastIndexOf('.') + 1);
                        }

                        Token tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();
                        if (Token.TokenEnum.TAsc == tokenLookAheadOneToken.TokenID ||
                            Token.TokenEnum.TDesc == tokenLookAheadOneToken.TokenID)
                        {
                            strColumn += " " + Match(tokenLookAheadOneToken.TokenID).Lexeme.ToUpperInvariant();
                        }
                        arrSortColumns.Add(strColumn);
                    }
                    while (Token.TokenEnum.TComma == m_oScanner.LookAheadOneToken().TokenID &&
                           Match(Token.TokenEnum.TComma) != null);

                    m_oSymbolTable.SelectStmtAttributes.OrderByColumnName =
                        String.Join(", ", (String[])arrSortColumns.ToArray(typeof(String)));
                    // SortExpression returns text only when this flag is set as well as the column
                    // name.
                    m_oSymbolTable.SelectStmtAttributes.OrderByEncountered = true;
                }
                /// <summary>
                /// The WHERE text is never tokenized. The filter is cut straight out of the raw
                /// input and handed to DataTable.Select as its filter. It runs from the current
                /// input index up to the first " order " if there is one, otherwise up to the last
                /// "; ", otherwise to the end of the input. For example, with "select a from t
                /// where a = 1 order by a" the filter is "a = 1".
                /// </summary>
                private void ParseFilterExpression()
                {
                    int iIndexOrderStmt, iIndexSemicolon;
                    iIndexOrderStmt = -1;
                    iIndexSemicolon = -1;
                    String strInputString = m_oScanner.m_oInput.InputString;
                    // A space is appended so that a semicolon at the very end still matches "; ".
                    // The lowered copy has the same length and character positions as the original
                    // for every index below the original length, so indexes found in it can be
                    // used on strInputString.
                    String strSearch = strInputString.ToLowerInvariant() + " ";
                    // At this point the scanner has just consumed WHERE, so this index is the
                    // first character after that keyword.
                    int iIndexFilterStartChar = m_oScanner.m_oInput.InputIndex;

                    //
                    // Get index of semicolon to identify end of filter expression, 
                    // if any ...
                    //
                    // Both are searched after WHERE only, so that a SET value of an UPDATE before
                    // it cannot end the filter.
                    iIndexSemicolon = strSearch.LastIndexOf("; ");
                    if (iIndexSemicolon < iIndexFilterStartChar)
                    {
                        iIndexSemicolon = -1;
                    }

                    //
                    // Get index of order clause to identify end of filter expression, 
                    // if any ...
                    //
                    iIndexOrderStmt = strSearch.IndexOf(" order ", iIndexFilterStartChar);

                    //
                    // Now that we've searched ahead to determine where we should
                    // stop reading the filter expression, don't search any more.
                    // In fact there's no need to read any the filter expression
                    // at all because we're using the input buffer. So just get the
                    // indexes of the start and end of the input buffer, use them
                    // to delineate the filter expression as a substring on the
                    // input buffer string, and save the filter expression.
                    //
                    int iIndexFilterExpressionEnd;
                    // ORDER BY wins over the semicolon because it always comes before the
                    // terminator. The semicolon index is used only when there is no ORDER clause.
                    if (-1 != iIndexOrderStmt)
                    {
                        iIndexFilterExpressionEnd = iIndexOrderStmt;
                    }
                    else if (-1 != iIndexSemicolon)
                    {
                        iIndexFilterExpressionEnd = iIndexSemicolon;
                    }
                    else
                    {
                        iIndexFilterExpressionEnd = strInputString.Length;
                    }

                    // Worked example: "select * from t where x=1;" has 26 characters. The filter
                    // starts at index 21, and "; " is found at index 25 in the padded copy, so the
                    // length is 4 and the filter is "x=1".
                    int iFilterExpressionLength = iIndexFilterExpressionEnd - iIndexFilterStartChar;

                    String strFilterExpression = strInputString.Substring(iIndexFilterStartChar,
                        iFilterExpressionLength).Trim();

                    //
                    // Note the DataSet.Select() filter syntax doesn't allow database
                    // identifiers on columns to be qualified by the table name.
                    //
                    String strTableName = m_oSymbolTable.TableName;
                    if (null != strTableName && strTableName.Length > 0 && m_oSymbolTable.TableNames.Count < 2)
                    {
                        // Only the exact prefix "tableName." is removed, with case ignored. A
                        // column qualified by any other name is left as it is.
                        strFilterExpression = ReplaceNoCase(strFilterExpression, strTableName + ".", "");
                    }

                    // The filter text is passed to DataTable.Select unchanged from here on.
                    m_oSymbolTable.SelectStmtAttributes.FilterExpression = strFilterExpression;
                    m_oSymbolTable.SelectStmtAttributes.FilterExprEncountered = true;

                    //
                    // Since we've done all the right things with the input stream
                    // we don't have to use the scanner at all to continue scanning
                    // the input stream. We should be now pointing at a statement
                    // terminator. Reposition scanner input buffer to there directly 
                    // and bypass the filter expression entirely: it satisfies no
                    // syntactic constraints ...
                    //
                    m_oScanner.m_oInput.InputIndex = iIndexFilterStartChar + iFilterExpressionLength;
                }
                /// <summary>
                /// Order of clauses: optional DISTINCT, select list, FROM table (or joined tables; none for
                /// constants alone), optional WHERE, optional ORDER BY,
                /// optional ';'. The caller then requires TEOS, so any other trailing text fails
                /// the parse.
                /// </summary>
                private void ParseSelectStmt()
                {
                    if (null != MatchWord("DISTINCT"))
                    {
                        m_oSymbolTable.SelectStmtAttributes.Distinct = true;
                    }

                    ParseSelectList();

                    // A SELECT of constants alone needs no FROM: it gives one row.
                    if (Token.TokenEnum.TFrom == m_oScanner.LookAheadOneToken().TokenID)
                    {
                        Match(Token.TokenEnum.TFrom);
                        ParseFromClause();
                    }
                    Token tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();

                    // WHERE and ORDER BY are optional, but when both are present they must come in
                    // that order.
                    if (Token.TokenEnum.TWhere == tokenLookAheadOneToken.TokenID)
                    {
                        Match(Token.TokenEnum.TWhere);
                        ParseFilterExpression();
                        // A fresh look-ahead is needed because ParseFilterExpression moved the
                        // input index directly.
                        tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();
                    }
                    if (Token.TokenEnum.TOrder == tokenLookAheadOneToken.TokenID)
                    {
                        ParseOrderByClause();
                        tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();
                    }
                    // A trailing semicolon is optional, so "select * from t" and "select * from
                    // t;" parse the same way.
                    if (Token.TokenEnum.TSemicolon == tokenLookAheadOneToken.TokenID)
                    {
                        // The semicolon is consumed so that the TEOS match follows.
                        Match(Token.TokenEnum.TSemicolon);
                    }
                }
                // The FROM tables: one, or joined.
                private void ParseFromClause()
                {
                    Token tokenIdentifier = null;

                    // Parentheses around joins are skipped.
                    while (Token.TokenEnum.TLeftParen == m_oScanner.LookAheadOneToken().TokenID)
                    {
                        Match(Token.TokenEnum.TLeftParen);
                    }
                    tokenIdentifier = Match(Token.TokenEnum.TIdentifier);
                    // The table name keeps any brackets here. It is used both as a DataSet table
                    // key and to strip qualifiers from the filter.
                    m_oSymbolTable.TableName = tokenIdentifier.Lexeme;
                    m_oSymbolTable.TableNames.Add(tokenIdentifier.Lexeme);

                    Token tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();
                    // More tables follow "[INNER | LEFT [OUTER]] JOIN t ON a = b" or a comma (their
                    // condition then stands in the WHERE).
                    while (Token.TokenEnum.TRightParen == tokenLookAheadOneToken.TokenID ||
                        Token.TokenEnum.TComma == tokenLookAheadOneToken.TokenID ||
                        Array.IndexOf(new String[] { "INNER", "LEFT", "JOIN" }, tokenLookAheadOneToken.Lexeme.ToUpperInvariant()) >= 0)
                    {
                        if (Token.TokenEnum.TComma == Match(tokenLookAheadOneToken.TokenID).TokenID)
                        {
                            m_oSymbolTable.TableNames.Add(Match(Token.TokenEnum.TIdentifier).Lexeme);
                            m_oSymbolTable.JoinConditions.Add(null);
                        }
                        else if (Token.TokenEnum.TIdentifier == tokenLookAheadOneToken.TokenID)
                        {
                            // A LEFT JOIN keeps a row that no row of the table matches, with NULL
                            // in the table's columns.
                            Boolean bLeft = String.Compare(tokenLookAheadOneToken.Lexeme, "LEFT", StringComparison.OrdinalIgnoreCase) == 0;
                            if (bLeft)
                            {
                                MatchWord("OUTER");
                            }
                            if (String.Compare(tokenLookAheadOneToken.Lexeme, "JOIN", StringComparison.OrdinalIgnoreCase) != 0)
                            {
                                RequireWord("JOIN");
                            }
                            m_oSymbolTable.TableNames.Add(Match(Token.TokenEnum.TIdentifier).Lexeme);
                            RequireWord("ON");
                            String strLeft = ParseQualifiedName();
                            Match(Token.TokenEnum.TEqual);
                            m_oSymbolTable.JoinConditions.Add(new String[] { strLeft, ParseQualifiedName(), bLeft ? "LEFT" : null });
                        }
                        tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();
                    }
                }
                // "table.column" or "column", as written.
                private String ParseQualifiedName()
                {
                    String strName = Match(Token.TokenEnum.TIdentifier).Lexeme;
                    if (Token.TokenEnum.TPeriod == m_oScanner.LookAheadOneToken().TokenID)
                    {
                        Match(Token.TokenEnum.TPeriod);
                        strName += "." + Match(Token.TokenEnum.TIdentifier).Lexeme;
                    }
                    return strName;
                }
                /// <summary>
                /// Literal lexemes are stored unchanged, quotes included. When bAttrPriKeyValue is
                /// set they go to the key-value list of the current DELETE or UPDATE. Otherwise
                /// they go to the SET value list, keeping the same index as the column name added
                /// just before. TRUE and FALSE always go to the SET value list, even in a WHERE
                /// clause.
                /// </summary>
                private void ParseValueLiteral(Boolean bAttrPriKeyValue)
                {
                    Token tokenValue = m_oScanner.LookAheadOneToken();

                    switch (tokenValue.TokenID)
                    {
                        case Token.TokenEnum.TStringLiteral:
                            if (bAttrPriKeyValue)
                            {
                                if (SymbolTable.StmtTypeEnum.StmtDelete ==
                                    m_oSymbolTable.StatementType)
                                {
                                    m_oSymbolTable.DeleteStmtAttributes.PrimaryKeyColumnValues.
                                        Add(tokenValue.Lexeme);
                                }
                                else if (SymbolTable.StmtTypeEnum.StmtUpdate ==
                                    m_oSymbolTable.StatementType)
                                {
                                    m_oSymbolTable.UpdateStmtAttributes.PrimaryKeyColumnValues.
                                        Add(tokenValue.Lexeme);
                                }
                            }
                            else
                            {
                                m_oSymbolTable.Values.Add(tokenValue.Lexeme);
                            }
                            // The token is read with look-ahead, recorded, and then consumed with
                            // Match.
                            Match(Token.TokenEnum.TStringLiteral);
                            break;

                        case Token.TokenEnum.TNumericLiteral:
                            if (bAttrPriKeyValue)
                            {
                                if (SymbolTable.StmtTypeEnum.StmtDelete ==
                                    m_oSymbolTable.StatementType)
                                {
                                    m_oSymbolTable.DeleteStmtAttributes.PrimaryKeyColumnValues.
                                        Add(tokenValue.Lexeme);
                                }
                                else if (SymbolTable.StmtTypeEnum.StmtUpdate ==
                                    m_oSymbolTable.StatementType)
                                {
                                    m_oSymbolTable.UpdateStmtAttributes.PrimaryKeyColumnValues.
                                        Add(tokenValue.Lexeme);
                                }
                            }
                            else
                            {
                                m_oSymbolTable.Values.Add(tokenValue.Lexeme);
                            }
                            Match(Token.TokenEnum.TNumericLiteral);
                            break;

                        case Token.TokenEnum.TIdentifier:
                            // NULL is scanned as an identifier; it is accepted as a SET or INSERT
                            // value and stored as DBNull.
                            if (!bAttrPriKeyValue &&
                                String.Compare(tokenValue.Lexeme, "NULL", StringComparison.OrdinalIgnoreCase) == 0)
                            {
                                m_oSymbolTable.Values.Add(tokenValue.Lexeme);
                                Match(Token.TokenEnum.TIdentifier);
                                break;
                            }
                            goto default;

                        case Token.TokenEnum.TTrue:
                            // Boolean literals are never key values.
                            m_oSymbolTable.Values.Add(tokenValue.Lexeme);
                            Match(Token.TokenEnum.TTrue);
                            break;

                        case Token.TokenEnum.TFalse:
                            m_oSymbolTable.Values.Add(tokenValue.Lexeme);
                            Match(Token.TokenEnum.TFalse);
                            break;

                        default:
                            int iId = ObroViaRes.ERR_KDB_SYNTAX_ERROR;
                            Exception e = new Exception();
                            // Only string, numeric and Boolean literals are accepted.
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS,
                                new ObroViaRes().GetString(iId), e.Source, e.StackTrace);
                    }
                }
                /// <summary>
                /// A WHERE clause here is one or two "column = literal" terms joined by AND. Each
                /// term adds a key column and a key value, pairing them by position. OR and a third
                /// term are not consumed here, so the WHERE is then kept as a filter only.
                /// </summary>
                private void ParseUpdateWhereClause()
                {
                    //
                    // The syntax of an update statement takes the form:
                    //
                    //   UPDATE tableName SET Column1 = Value1, Column2 = Value2 ...
                    //                          WHERE Column1 = Value and Column2 = Value
                    //   
                    ParseAssignmentExpr(true);

                    Token tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();

                    switch (tokenLookAheadOneToken.TokenID)
                    {
                        case Token.TokenEnum.TAnd:
                            Match(Token.TokenEnum.TAnd);
                            ParseAssignmentExpr(true);
                            break;

                        default:
                            break;
                    }
                }
                /// <summary>
                /// This has the same shape as the UPDATE WHERE clause: at most two key terms joined
                /// by AND. They are stored in the DELETE attributes.
                /// </summary>
                private void ParseDeleteWhereClause()
                {
                    ParseAssignmentExpr(true);

                    Token tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();

                    switch (tokenLookAheadOneToken.TokenID)
                    {
                        case Token.TokenEnum.TAnd:
                            Match(Token.TokenEnum.TAnd);
                            ParseAssignmentExpr(true);
                            break;

                        default:
                            break;
                    }
                }
                /// <summary>
                /// The WHERE of an UPDATE or DELETE is kept as a filter, as in a SELECT. Where it is
                /// no more than the key terms read above, they are kept too, so that the executor can
                /// find the row by its key; otherwise the key lists stay empty.
                /// </summary>
                private void ParseKeyOrFilterWhereClause(ArrayList arrKeyNames, ArrayList arrKeyValues)
                {
                    int iWhereStart = m_oScanner.m_oInput.InputIndex;
                    // A TRUE or FALSE term adds to the SET values; they are restored below.
                    int iValueCount = m_oSymbolTable.Values.Count;
                    ParseFilterExpression();
                    int iWhereEnd = m_oScanner.m_oInput.InputIndex;

                    m_oScanner.m_oInput.InputIndex = iWhereStart;
                    Boolean bKeyTerms = true;
                    try
                    {
                        if (SymbolTable.StmtTypeEnum.StmtDelete == m_oSymbolTable.StatementType)
                        {
                            ParseDeleteWhereClause();
                        }
                        else
                        {
                            ParseUpdateWhereClause();
                        }
                        Token.TokenEnum eNext = m_oScanner.LookAheadOneToken().TokenID;
                        bKeyTerms = (arrKeyNames.Count == arrKeyValues.Count) &&
                            (Token.TokenEnum.TSemicolon == eNext || Token.TokenEnum.TEOS == eNext);
                    }
                    catch (ObroViaException)
                    {
                        bKeyTerms = false;
                    }
                    if (!bKeyTerms)
                    {
                        arrKeyNames.Clear();
                        arrKeyValues.Clear();
                        m_oSymbolTable.Values.RemoveRange(iValueCount, m_oSymbolTable.Values.Count - iValueCount);
                    }
                    m_oScanner.m_oInput.InputIndex = iWhereEnd;
                }
                /// <summary>
                /// The statement type selects where the column name is recorded. In a WHERE clause
                /// it is a key column of the DELETE or UPDATE. Otherwise it is a SET column in
                /// ColumnNames. A key term in any other statement type is a syntax error.
                /// </summary>
                private void ParseAssignmentExpr(Boolean bAttrPriKeyAssignExpr)
                {
                    Token tokenIdentifier;

                    tokenIdentifier = Match(Token.TokenEnum.TIdentifier);
                    // "table.column": only the column is kept.
                    if (Token.TokenEnum.TPeriod == m_oScanner.LookAheadOneToken().TokenID)
                    {
                        Match(Token.TokenEnum.TPeriod);
                        tokenIdentifier = Match(Token.TokenEnum.TIdentifier);
                    }
                    if (bAttrPriKeyAssignExpr)
                    {
                        if (SymbolTable.StmtTypeEnum.StmtDelete ==
                            m_oSymbolTable.StatementType)
                        {
                            m_oSymbolTable.DeleteStmtAttributes.PrimaryKeyColumnNames.
                                Add(tokenIdentifier.Lexeme);
                        }
                        else if (SymbolTable.StmtTypeEnum.StmtUpdate ==
                            m_oSymbolTable.StatementType)
                        {
                            m_oSymbolTable.UpdateStmtAttributes.PrimaryKeyColumnNames.
                                Add(tokenIdentifier.Lexeme);
                        }
                        else
                        {
                            int iId = ObroViaRes.ERR_KDB_SYNTAX_ERROR;
                            Exception e = new Exception();
                            // A WHERE key term outside UPDATE or DELETE is an error.
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS,
                                new ObroViaRes().GetString(iId), e.Source, e.StackTrace);
                        }
                    }
                    else
                    {
                        // This index lines up with the Values entry that ParseValueLiteral adds
                        // next.
                        m_oSymbolTable.ColumnNames.Add(tokenIdentifier.Lexeme);
                    }

                    Match(Token.TokenEnum.TEqual);

                    if (bAttrPriKeyAssignExpr)
                    {
                        ParseValueLiteral(bAttrPriKeyAssignExpr);
                        return;
                    }
                    String strInput = m_oScanner.m_oInput.InputString;
                    int iValueStart = m_oScanner.m_oInput.InputIndex;
                    Token tokenValue = m_oScanner.LookAheadOneToken();
                    Boolean bOneValue;
                    try
                    {
                        if (Token.TokenEnum.TIdentifier == tokenValue.TokenID &&
                            String.Compare(tokenValue.Lexeme, "NULL", StringComparison.OrdinalIgnoreCase) != 0)
                        {
                            // SET a = b: the value of the column b of the same row, kept by its name.
                            String strColumn = ParseQualifiedName();
                            m_oSymbolTable.Values.Add(strColumn.Substring(strColumn.LastIndexOf('.') + 1));
                        }
                        else if (Token.TokenEnum.TLeftParen == tokenValue.TokenID &&
                            Regex.IsMatch(strInput.Substring(iValueStart), @"^\s*\(\s*SELECT\b", RegexOptions.IgnoreCase))
                        {
                            // SET a = (SELECT ...): the first value the sub-select gives for the row,
                            // kept as its text.
                            int iStart = strInput.IndexOf('(', iValueStart);
                            int iEnd = ClosingParenthesis(strInput, iStart + 1);
                            m_oSymbolTable.Values.Add(strInput.Substring(iStart, iEnd - iStart + 1));
                            m_oScanner.m_oInput.InputIndex = iEnd + 1;
                        }
                        else
                        {
                            ParseValueLiteral(bAttrPriKeyAssignExpr);
                        }
                        Token.TokenEnum eNext = m_oScanner.LookAheadOneToken().TokenID;
                        bOneValue = Token.TokenEnum.TComma == eNext || Token.TokenEnum.TWhere == eNext ||
                            Token.TokenEnum.TSemicolon == eNext || Token.TokenEnum.TEOS == eNext;
                    }
                    catch (ObroViaException)
                    {
                        bOneValue = false;
                    }
                    if (!bOneValue)
                    {
                        // SET a = an expression of the row's columns, such as "NextID + 1": kept as
                        // "=" and its text, which runs to the next comma, WHERE or the end.
                        m_oSymbolTable.Values.RemoveRange(m_oSymbolTable.ColumnNames.Count - 1,
                            m_oSymbolTable.Values.Count - m_oSymbolTable.ColumnNames.Count + 1);
                        Match oEnd = Regex.Match(strInput.Substring(iValueStart), @"^(?:'(?:[^']|'')*'|\((?:'(?:[^']|'')*'|[^'()])*\)|(?!\bWHERE\b)[^',;()])*",
                            RegexOptions.IgnoreCase);
                        m_oSymbolTable.Values.Add("=" + oEnd.Value.Trim());
                        m_oScanner.m_oInput.InputIndex = iValueStart + oEnd.Length;
                    }
                }
                /// <summary>
                /// SET assignments are parsed recursively, separated by commas. The list may end at
                /// WHERE, ';' or end of input. None of these is consumed here.
                /// </summary>
                private void ParseUpdateSetClause()
                {
                    //
                    // The syntax of an update statement takes the form:
                    //
                    //   UPDATE tableName SET Column1 = Value1, Column2 = Value2 ...
                    //                          WHERE Column1 = Value and Column2 = Value
                    //   
                    // Parse the first and the rest of the Column / Value assignment
                    // expressions ...
                    ParseAssignmentExpr(false);

                    Token tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();

                    switch (tokenLookAheadOneToken.TokenID)
                    {
                        case Token.TokenEnum.TComma:
                            Match(Token.TokenEnum.TComma);
                            ParseUpdateSetClause();
                            break;

                        case Token.TokenEnum.TSemicolon:
                        case Token.TokenEnum.TWhere:
                        case Token.TokenEnum.TEOS:
                            break;

                        default:
                            int iId = ObroViaRes.ERR_KDB_SYNTAX_ERROR;
                            Exception e = new Exception();
                            // Any other token after a SET assignment is an error.
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS,
                                new ObroViaRes().GetString(iId), e.Source, e.StackTrace);
                    }
                }
                /// <summary>
                /// Order of clauses: table name, SET list, optional WHERE, optional ';'. The caller
                /// then requires TEOS.
                /// </summary>
                private void ParseUpdateStmt()
                {
                    Token tokenIdentifier = null;

                    tokenIdentifier = Match(Token.TokenEnum.TIdentifier);
                    // The table name may keep its brackets here.
                    m_oSymbolTable.TableName = tokenIdentifier.Lexeme;

                    Match(Token.TokenEnum.TSet);

                    ParseUpdateSetClause();

                    Token tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();

                    if (Token.TokenEnum.TWhere == tokenLookAheadOneToken.TokenID)
                    {
                        Match(Token.TokenEnum.TWhere);
                        // The flag tells UpdateDataSet to use the key lookup instead of updating
                        // every row.
                        m_oSymbolTable.UpdateStmtAttributes.WhereEncountered = true;
                        ParseKeyOrFilterWhereClause(m_oSymbolTable.UpdateStmtAttributes.PrimaryKeyColumnNames,
                            m_oSymbolTable.UpdateStmtAttributes.PrimaryKeyColumnValues);
                    }

                    tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();

                    // A semicolon after an UPDATE is optional. Any other trailing token fails the
                    // TEOS match in ParseSqlStmt.
                    if (Token.TokenEnum.TSemicolon == tokenLookAheadOneToken.TokenID)
                    {
                        Match(Token.TokenEnum.TSemicolon);
                    }
                }
                /// <summary>
                /// The form is "DELETE FROM table [WHERE condition] [;]". The table name
                /// is the only identifier taken before WHERE.
                /// </summary>
                private void ParseDeleteStmt()
                {
                    Token tokenIdentifier = null;

                    tokenIdentifier = Match(Token.TokenEnum.TFrom);

                    tokenIdentifier = Match(Token.TokenEnum.TIdentifier);
                    // The table name may keep its brackets here.
                    m_oSymbolTable.TableName = tokenIdentifier.Lexeme;

                    Token tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();

                    if (Token.TokenEnum.TWhere == tokenLookAheadOneToken.TokenID)
                    {
                        Match(Token.TokenEnum.TWhere);
                        // The flag tells DeleteFromDataSet to use the key lookup instead of
                        // clearing the table.
                        m_oSymbolTable.DeleteStmtAttributes.WhereEncountered = true;
                        ParseKeyOrFilterWhereClause(m_oSymbolTable.DeleteStmtAttributes.PrimaryKeyColumnNames,
                            m_oSymbolTable.DeleteStmtAttributes.PrimaryKeyColumnValues);
                    }

                    tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();

                    // A semicolon after a DELETE is optional as well. Other trailing text fails
                    // the TEOS match.
                    if (Token.TokenEnum.TSemicolon == tokenLookAheadOneToken.TokenID)
                    {
                        Match(Token.TokenEnum.TSemicolon);
                    }
                }
                /// <summary>
                /// The column list is optional; without it the values are taken in the order of the
                /// table's columns. Column names go to ColumnNames and literals to Values, paired by
                /// index; in place of VALUES a SELECT gives the rows.
                /// </summary>
                private void ParseInsertStmt()
                {
                    //
                    // Syntax is:
                    //
                    //      INSERT INTO tableName [ ( column1, column2, ... ) ] VALUES ( value1, value2, ... )
                    //
                    Match(Token.TokenEnum.TInto);

                    Token tokenIdentifier = Match(Token.TokenEnum.TIdentifier);
                    m_oSymbolTable.TableName = tokenIdentifier.Lexeme;

                    if (Token.TokenEnum.TLeftParen == m_oScanner.LookAheadOneToken().TokenID)
                    {
                        Match(Token.TokenEnum.TLeftParen);
                        do
                        {
                            m_oSymbolTable.ColumnNames.Add(Match(Token.TokenEnum.TIdentifier).Lexeme);
                        }
                        while (Token.TokenEnum.TComma == m_oScanner.LookAheadOneToken().TokenID &&
                               Match(Token.TokenEnum.TComma) != null);
                        Match(Token.TokenEnum.TRightParen);
                    }

                    // INSERT INTO tableName [ ( columns ) ] SELECT ...: the rows of the SELECT, kept
                    // as its text.
                    if (Token.TokenEnum.TSelect == m_oScanner.LookAheadOneToken().TokenID)
                    {
                        String strInput = m_oScanner.m_oInput.InputString;
                        m_oSymbolTable.InsertSelect = strInput.Substring(m_oScanner.m_oInput.InputIndex).Trim().TrimEnd(';');
                        m_oScanner.m_oInput.InputIndex = strInput.Length;
                        return;
                    }

                    Match(Token.TokenEnum.TValues);
                    Match(Token.TokenEnum.TLeftParen);
                    do
                    {
                        ParseValueLiteral(false);
                    }
                    while (Token.TokenEnum.TComma == m_oScanner.LookAheadOneToken().TokenID &&
                           Match(Token.TokenEnum.TComma) != null);
                    Match(Token.TokenEnum.TRightParen);

                    if (Token.TokenEnum.TSemicolon == m_oScanner.LookAheadOneToken().TokenID)
                    {
                        Match(Token.TokenEnum.TSemicolon);
                    }
                }
                /// <summary>
                /// The pattern is escaped so that characters such as '.' in "t." match literally
                /// and are not read as regex wildcards. It matches only where no letter, digit or
                /// period stands before it, so that "RecogOpt." is not taken out of "AbbyyRecogOpt.".
                /// </summary>
                private string ReplaceNoCase(String strInput, String strPattern, String strReplacement)
                {
                    // String.Replace() is case-sensitive, so Regex.Replace
                    // is used for a case-insensitive replacement.

                    string strCompare = @"(?<![\w.])" + System.Text.RegularExpressions.Regex.Escape(strPattern);
                    return System.Text.RegularExpressions.Regex.Replace(
                        strInput,
                        strCompare, strReplacement,
                        System.Text.RegularExpressions.RegexOptions.IgnoreCase
                    );
                }

                // The next token when it is the word, which is consumed; else null.
                private Token MatchWord(String strWord)
                {
                    Token token = m_oScanner.LookAheadOneToken();
                    if (Token.TokenEnum.TIdentifier != token.TokenID ||
                        String.Compare(token.Lexeme, strWord, StringComparison.OrdinalIgnoreCase) != 0)
                    {
                        return null;
                    }
                    return Match(Token.TokenEnum.TIdentifier);
                }

                // The word must come next.
                private void RequireWord(String strWord)
                {
                    if (null == MatchWord(strWord))
                    {
                        Match(Token.TokenEnum.TError);
                    }
                }

                /// <summary>
                /// The table definitions the engine keeps: CREATE TABLE t (column definitions and
                /// keys), DROP TABLE t, ALTER TABLE t ADD [COLUMN] definitions or a key, ALTER TABLE t
                /// ALTER COLUMN definition, ALTER TABLE t DROP COLUMN c, DROP CONSTRAINT name or DROP
                /// PRIMARY KEY.
                /// </summary>
                private void ParseDefinitionStmt()
                {
                    String strVerb = Match(Token.TokenEnum.TIdentifier).Lexeme.ToUpperInvariant();
                    RequireWord("TABLE");
                    m_oSymbolTable.TableName = Match(Token.TokenEnum.TIdentifier).Lexeme.Trim('[', ']');
                    ArrayList arrDefinitions = m_oSymbolTable.Definitions;
                    if ("DROP" == strVerb)
                    {
                        arrDefinitions.Add(new object[] { "DROPTABLE", null });
                        return;
                    }
                    if ("CREATE" == strVerb)
                    {
                        arrDefinitions.Add(new object[] { "CREATE", null });
                        Match(Token.TokenEnum.TLeftParen);
                        do
                        {
                            ParseColumnOrKey();
                        }
                        while (Token.TokenEnum.TComma == m_oScanner.LookAheadOneToken().TokenID &&
                               Match(Token.TokenEnum.TComma) != null);
                        Match(Token.TokenEnum.TRightParen);
                        return;
                    }
                    if (null != MatchWord("ADD"))
                    {
                        MatchWord("COLUMN");
                        do
                        {
                            ParseColumnOrKey();
                        }
                        while (Token.TokenEnum.TComma == m_oScanner.LookAheadOneToken().TokenID &&
                               Match(Token.TokenEnum.TComma) != null);
                    }
                    else if (null != MatchWord("ALTER"))
                    {
                        RequireWord("COLUMN");
                        arrDefinitions.Add(new object[] { "ALTER", ParseColumnDefinition() });
                    }
                    else
                    {
                        RequireWord("DROP");
                        if (null != MatchWord("CONSTRAINT"))
                        {
                            arrDefinitions.Add(new object[] { "DROPKEY", Match(Token.TokenEnum.TIdentifier).Lexeme.Trim('[', ']') });
                        }
                        else if (null != MatchWord("PRIMARY"))
                        {
                            RequireWord("KEY");
                            arrDefinitions.Add(new object[] { "DROPKEY", null });
                        }
                        else
                        {
                            MatchWord("COLUMN");
                            arrDefinitions.Add(new object[] { "DROP", Match(Token.TokenEnum.TIdentifier).Lexeme.Trim('[', ']') });
                        }
                    }
                }

                // A column definition, or a key: [CONSTRAINT name] PRIMARY KEY | UNIQUE (columns).
                private void ParseColumnOrKey()
                {
                    String strName = null;
                    if (null != MatchWord("CONSTRAINT"))
                    {
                        strName = Match(Token.TokenEnum.TIdentifier).Lexeme.Trim('[', ']');
                    }
                    Boolean bPrimary = null != MatchWord("PRIMARY");
                    if (bPrimary)
                    {
                        RequireWord("KEY");
                    }
                    else if (null == MatchWord("UNIQUE"))
                    {
                        if (null != strName)
                        {
                            Match(Token.TokenEnum.TError);
                        }
                        m_oSymbolTable.Definitions.Add(new object[] { "ADD", ParseColumnDefinition() });
                        return;
                    }
                    ArrayList arrColumns = new ArrayList();
                    Match(Token.TokenEnum.TLeftParen);
                    do
                    {
                        arrColumns.Add(Match(Token.TokenEnum.TIdentifier).Lexeme.Trim('[', ']'));
                    }
                    while (Token.TokenEnum.TComma == m_oScanner.LookAheadOneToken().TokenID &&
                           Match(Token.TokenEnum.TComma) != null);
                    Match(Token.TokenEnum.TRightParen);
                    m_oSymbolTable.Definitions.Add(new object[] { "KEY",
                        new object[] { strName, (String[])arrColumns.ToArray(typeof(String)), bPrimary } });
                }

                /// <summary>
                /// "name type[(length)] [NOT NULL | NULL] [DEFAULT literal] [IDENTITY[(seed, step)]]
                /// [PRIMARY KEY]". The type names of the DBMSs map to the types of the columns:
                /// BIT, BOOLEAN; TINYINT, BYTE; SMALLINT, SHORT; INT, INTEGER, LONG; REAL, SINGLE;
                /// FLOAT, DOUBLE; DATETIME, DATE, TIMESTAMP; any other, such as NVARCHAR(n) or CLOB, is
                /// text, of at most n characters where n is given.
                /// </summary>
                private SymbolTable.ColumnDefinition ParseColumnDefinition()
                {
                    SymbolTable.ColumnDefinition oColumn = new SymbolTable.ColumnDefinition();
                    oColumn.Name = Match(Token.TokenEnum.TIdentifier).Lexeme.Trim('[', ']');
                    switch (Match(Token.TokenEnum.TIdentifier).Lexeme.ToUpperInvariant())
                    {
                        case "BIT": case "BOOLEAN": oColumn.DataType = typeof(Boolean); break;
                        case "TINYINT": case "BYTE": oColumn.DataType = typeof(Byte); break;
                        case "SMALLINT": case "SHORT": oColumn.DataType = typeof(Int16); break;
                        case "INT": case "INTEGER": case "LONG": oColumn.DataType = typeof(Int32); break;
                        case "REAL": case "SINGLE": oColumn.DataType = typeof(Single); break;
                        case "FLOAT": case "DOUBLE": oColumn.DataType = typeof(Double); break;
                        case "DATETIME": case "DATE": case "TIMESTAMP": oColumn.DataType = typeof(DateTime); break;
                        default: oColumn.DataType = typeof(String); break;
                    }
                    if (Token.TokenEnum.TLeftParen == m_oScanner.LookAheadOneToken().TokenID)
                    {
                        Match(Token.TokenEnum.TLeftParen);
                        Token tokenLength = m_oScanner.GetNextToken();
                        if (Token.TokenEnum.TNumericLiteral == tokenLength.TokenID && typeof(String) == oColumn.DataType)
                        {
                            oColumn.MaxLength = Int32.Parse(tokenLength.Lexeme);
                        }
                        while (Token.TokenEnum.TRightParen != m_oScanner.LookAheadOneToken().TokenID)
                        {
                            Match(Token.TokenEnum.TComma);
                            Match(Token.TokenEnum.TNumericLiteral);
                        }
                        Match(Token.TokenEnum.TRightParen);
                    }
                    while (true)
                    {
                        if (null != MatchWord("NOT"))
                        {
                            RequireWord("NULL");
                            oColumn.NotNull = true;
                        }
                        else if (null != MatchWord("NULL"))
                        {
                            oColumn.NotNull = false;
                        }
                        else if (null != MatchWord("DEFAULT"))
                        {
                            Boolean bParenthesized = Token.TokenEnum.TLeftParen == m_oScanner.LookAheadOneToken().TokenID;
                            if (bParenthesized)
                            {
                                Match(Token.TokenEnum.TLeftParen);
                            }
                            Token tokenDefault = m_oScanner.GetNextToken();
                            if (Token.TokenEnum.TStringLiteral != tokenDefault.TokenID && Token.TokenEnum.TNumericLiteral != tokenDefault.TokenID &&
                                Token.TokenEnum.TTrue != tokenDefault.TokenID && Token.TokenEnum.TFalse != tokenDefault.TokenID &&
                                String.Compare(tokenDefault.Lexeme, "NULL", StringComparison.OrdinalIgnoreCase) != 0)
                            {
                                Match(Token.TokenEnum.TError);
                            }
                            oColumn.Default = tokenDefault.Lexeme;
                            if (bParenthesized)
                            {
                                Match(Token.TokenEnum.TRightParen);
                            }
                        }
                        else if (null != MatchWord("IDENTITY"))
                        {
                            oColumn.AutoNumber = true;
                            if (Token.TokenEnum.TLeftParen == m_oScanner.LookAheadOneToken().TokenID)
                            {
                                Match(Token.TokenEnum.TLeftParen);
                                Match(Token.TokenEnum.TNumericLiteral);
                                Match(Token.TokenEnum.TComma);
                                Match(Token.TokenEnum.TNumericLiteral);
                                Match(Token.TokenEnum.TRightParen);
                            }
                        }
                        else if (null != MatchWord("PRIMARY"))
                        {
                            RequireWord("KEY");
                            oColumn.PrimaryKey = true;
                        }
                        else
                        {
                            return oColumn;
                        }
                    }
                }

                /// <summary>
                /// The statement type is set before the body is parsed because ParseColumnRef and
                /// ParseAssignmentExpr branch on it. Each statement must be followed by end of
                /// input.
                /// </summary>
                public void ParseSqlStmt()
                {
                    Token tokenLookAheadOneToken = m_oScanner.LookAheadOneToken();

                    switch (tokenLookAheadOneToken.TokenID)
                    {
                        case Token.TokenEnum.TSelect:
                            m_oSymbolTable.StatementType = SymbolTable.StmtTypeEnum.StmtSelect;
                            Match(Token.TokenEnum.TSelect);
                            ParseSelectStmt();
                            Match(Token.TokenEnum.TEOS);
                            break;

                        case Token.TokenEnum.TUpdate:
                            m_oSymbolTable.StatementType = SymbolTable.StmtTypeEnum.StmtUpdate;
                            Match(Token.TokenEnum.TUpdate);
                            ParseUpdateStmt();
                            Match(Token.TokenEnum.TEOS);
                            break;

                        case Token.TokenEnum.TDelete:
                            m_oSymbolTable.StatementType = SymbolTable.StmtTypeEnum.StmtDelete;
                            Match(Token.TokenEnum.TDelete);
                            ParseDeleteStmt();
                            Match(Token.TokenEnum.TEOS);
                            break;

                        case Token.TokenEnum.TInsert:
                            m_oSymbolTable.StatementType = SymbolTable.StmtTypeEnum.StmtInsert;
                            Match(Token.TokenEnum.TInsert);
                            ParseInsertStmt();
                            Match(Token.TokenEnum.TEOS);
                            break;

                        case Token.TokenEnum.TIdentifier:
                            if (Array.IndexOf(new String[] { "CREATE", "ALTER", "DROP" }, tokenLookAheadOneToken.Lexeme.ToUpperInvariant()) < 0)
                            {
                                goto default;
                            }
                            m_oSymbolTable.StatementType = SymbolTable.StmtTypeEnum.StmtDefinition;
                            ParseDefinitionStmt();
                            if (Token.TokenEnum.TSemicolon == m_oScanner.LookAheadOneToken().TokenID)
                            {
                                Match(Token.TokenEnum.TSemicolon);
                            }
                            Match(Token.TokenEnum.TEOS);
                            break;

                        default:
                            int id = ObroViaRes.ERR_KDB_SYNTAX_ERROR;
                            Exception exc = new Exception();
                            // Any other opening token is not supported.
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_NOT_SUPPORTED,
                                new ObroViaRes().GetString(id), exc.Source, exc.StackTrace);
                    }
                }
            }
            // *****************************************************************
            // class Executor
            // *****************************************************************
            internal class Executor 
            {
                //
                // Member variables
                //
                private SymbolTable m_oSymbolTable;
                private DataSet m_oDataSet;
                private DataSet m_oDataSetSelectResults;
                private DataColumnCollection m_oSelectListColumns;

                //
                // Constructor
                //
                public Executor(SymbolTable oSymbolTable, DataSet oDataSet)
                {
                    m_oSymbolTable = oSymbolTable;
                    m_oDataSet = oDataSet;
                    // This is null until a SELECT runs, and the column check relies on that.
                    m_oDataSetSelectResults = null;
                    // The select-list columns stay null until GetSelectedDataRows has run.
                    m_oSelectListColumns = null;
                }

                //
                // Properties
                //
                public DataColumnCollection SelectListColumns
                {
                    get
                    {
                        return m_oSelectListColumns;
                    }
                }

                /// <summary>
                /// Columns that are not in the select list are removed from the result schema in
                /// place. The collection returned is the live Columns collection of the result
                /// table, not a copy. It must run after GetSelectedDataRows has built
                /// m_oDataSetSelectResults, which the null check enforces.
                /// </summary>
                private DataColumnCollection GetSelectedDataColumnCollection()
                {
                    //
                    // Tests for pathological cases that throw exceptions ...
                    //
                    if (SymbolTable.StmtTypeEnum.StmtSelect != m_oSymbolTable.StatementType)
                    {
                        Exception e = new Exception();
                        // This guard runs before the result table is used.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS_NOT_SELECT, "", e.Source, e.StackTrace);
                    }
                    //
                    // Tests for pathological cases that throw exceptions ...
                    //
                    if (null == m_oSymbolTable.TableName || m_oSymbolTable.TableName.Length < 1)
                    {
                        Exception e = new Exception();
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS_NOT_SELECT, "", e.Source, e.StackTrace);
                    }
                    //
                    // Tests for pathological cases that throw exceptions ...
                    //
                    if (null == m_oDataSetSelectResults)
                    {
                        Exception e = new Exception();
                        // GetSelectedDataRows must have run before this point.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS_NOT_SELECT, "", e.Source, e.StackTrace);
                    }

                    //
                    // DataColumnColleciton is an object that models the XML
                    // column definition result of the SQL select list ...
                    //
                    DataColumnCollection oDataColumns =
                        m_oDataSetSelectResults.Tables[m_oSymbolTable.TableName].Columns;

                    // The result is a copy: its keys and relations are dropped so that any
                    // column, a key column too, can be left out of it.
                    m_oDataSetSelectResults.Relations.Clear();
                    m_oDataSetSelectResults.Tables[m_oSymbolTable.TableName].Constraints.Clear();
                    m_oDataSetSelectResults.Tables[m_oSymbolTable.TableName].PrimaryKey = null;

                    // Names are collected first and removed afterwards, because removing a column
                    // while enumerating the collection would invalidate the enumerator.
                    ArrayList arrColumnsToRemove = new ArrayList();

                    //
                    // We don't need to do anything if we are selecting all columns
                    //
                    if (false == m_oSymbolTable.SelectStmtAttributes.SelectAllColumns)
                    {
                        //
                        // Iterate through all the columns of the result dataset and
                        // mark those for deletion that are not in the select list 
                        // clause
                        //
                        foreach (DataColumn dataColumn in oDataColumns)
                        {
                            String strIdentifier = dataColumn.ColumnName;
                            
                            // Select-list names are compared with each result column ignoring case
                            // and brackets. See IsColumnInColumns.
                            if (false == m_oSymbolTable.IsColumnInColumns(strIdentifier))
                            {
                                arrColumnsToRemove.Add(strIdentifier);
                            }
                        }
                        //
                        // Then remove marked for deletion ...
                        //
                        int iLen = arrColumnsToRemove.Count;
                        for (int iIndex = 0; iIndex < iLen; iIndex++)
                        {
                            oDataColumns.Remove((String)arrColumnsToRemove[iIndex]);
                        }
                    }
                    // The columns stand in the order of the select list; a constant of it is a column
                    // with its value in every row.
                    int iOrdinal = 0;
                    foreach (String strSelected in m_oSymbolTable.ColumnNames)
                    {
                        String strName = strSelected.Trim('[', ']');
                        if (m_oSymbolTable.SelectStmtAttributes.Literals.Contains(strName))
                        {
                            object oValue = LiteralValue((String)m_oSymbolTable.SelectStmtAttributes.Literals[strName]);
                            if (!oDataColumns.Contains(strName))
                            {
                                oDataColumns.Add(strName, oValue.GetType());
                            }
                            foreach (DataRow oRow in oDataColumns[strName].Table.Rows)
                            {
                                oRow[strName] = oValue;
                            }
                        }
                        if (oDataColumns.Contains(strName) && oDataColumns[strName].Ordinal >= iOrdinal)
                        {
                            oDataColumns[strName].SetOrdinal(iOrdinal++);
                        }
                    }
                    // A column named with "AS" takes that name in the result.
                    foreach (DictionaryEntry oAlias in m_oSymbolTable.SelectStmtAttributes.ColumnAliases)
                    {
                        String strColumn = ((String)oAlias.Key).Substring(((String)oAlias.Key).LastIndexOf('.') + 1);
                        if (oDataColumns.Contains(strColumn))
                        {
                            oDataColumns[strColumn].ColumnName = (String)oAlias.Value;
                        }
                    }
                    //
                    // Again, another pathological case ...
                    //
                    if (oDataColumns.Count < 1)
                    {
                        Exception e = new Exception();
                        // There is at least one column after this check; without one, no column that
                        // the select list names is the table's.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS_NOT_SELECT, m_oSymbolTable.ColumnNames.Count < 1 ? "" :
                            String.Format(new ObroViaRes().GetString(ObroViaRes.ERR_KDB_NO_COLUMN), ((String)m_oSymbolTable.ColumnNames[0]).Trim('[', ']'),
                            m_oSymbolTable.TableName), e.Source, e.StackTrace);
                    }
                    // The caller receives the live column collection of the result table, not a
                    // copy.
                    return oDataColumns;
                }

                /// <summary>
                /// This converts a SQL literal to the value stored in a DataRow. Surrounding quotes
                /// are stripped and doubled quotes collapsed; an unquoted NULL gives DBNull. For a
                /// Boolean column, "0" and "false" (in any case) become "False" and anything else
                /// becomes "True". For example, 'ABC' becomes "ABC" and 1 becomes "True".
                /// </summary>
                private object FormatValue(Type oType, String strValue)
                {
                    if (String.Compare(strValue, "NULL", StringComparison.OrdinalIgnoreCase) == 0)
                    {
                        return DBNull.Value;
                    }

                    String strReturn = strValue;

                    //
                    // Sql-based database query filter expressions
                    // don't quote strings or the values of boolean
                    // variables
                    //
                    if (strReturn.StartsWith("'"))
                    {
                        strReturn = ElideSingleQuotes(strReturn);
                    }

                    // Only Boolean columns get special handling. For every other type the string
                    // is assigned and the DataRow converts it to the column type.
                    String strType = oType.Name.ToLowerInvariant();
                    switch (strType)
                    {
                        case "boolean":
                            //
                            // The DataSet Select() expression for the XML DataSet
                            // doesn't recognize the TRUE or FALSE literals, so we
                            // must coerce them "true" and "false" to strings here...
                            //
                            Boolean bValue = (!strReturn.Equals("0") &&
                                !strReturn.Equals("false", StringComparison.OrdinalIgnoreCase));
                            // Boolean.ToString gives "True" or "False", which the DataRow converts
                            // back to a Boolean.
                            strReturn = bValue.ToString();
                            break;
                    }

                    return strReturn;
                }

                /// <summary>
                /// Each "IN (SELECT ...)" of a filter is run on the same data and replaced by the list
                /// of the values of its first column, the form DataTable.Select reads. A sub-select
                /// that returns no rows becomes "IN (NULL)", which no row matches. "EXISTS (SELECT
                /// ...)" becomes a condition that is true when the sub-select gives rows. N'text'
                /// loses its N, and a LIKE whose pattern holds the one-character wildcard _ becomes
                /// the comparisons of its length and of its other characters.
                /// </summary>
                private String ExpandSubSelects(String strFilter)
                {
                    if (null == strFilter)
                    {
                        return null;
                    }
                    strFilter = Regex.Replace(strFilter, @"'(?:[^']|'')*'|(?<![\w\]])[Nn](?=')",
                        m => m.Value.Length == 1 ? "" : m.Value);
                    strFilter = Regex.Replace(strFilter, @"'(?:[^']|'')*'|(\[?[\w.]+\]?)\s+LIKE\s+'([^'%*\[]*_[^'%*\[]*)'",
                        m => m.Groups[2].Success ? LikeComparisons(m.Groups[1].Value, m.Groups[2].Value) : m.Value,
                        RegexOptions.IgnoreCase);

                    Match oMatch;
                    while ((oMatch = Regex.Match(strFilter, @"\b(IN|EXISTS)\s*\(\s*SELECT\b", RegexOptions.IgnoreCase)).Success)
                    {
                        // The sub-select ends at the parenthesis that closes the one after IN or EXISTS.
                        int iStart = strFilter.IndexOf('(', oMatch.Index) + 1;
                        int iEnd = ClosingParenthesis(strFilter, iStart) + 1;
                        SqlStmtTranslator oSubSelect =
                            new SqlStmtTranslator(strFilter.Substring(iStart, iEnd - 1 - iStart), m_oDataSet);
                        oSubSelect.Parse();
                        DataRow[] arrRows = oSubSelect.Exec.GetSelectedDataRows();
                        if (String.Compare(oMatch.Groups[1].Value, "EXISTS", StringComparison.OrdinalIgnoreCase) == 0)
                        {
                            strFilter = strFilter.Substring(0, oMatch.Index) + (arrRows.Length > 0 ? "(1 = 1)" : "(1 = 0)") +
                                strFilter.Substring(iEnd);
                            continue;
                        }
                        ArrayList arrValues = new ArrayList();
                        foreach (DataRow dataRow in arrRows)
                        {
                            if (DBNull.Value != dataRow[0])
                            {
                                arrValues.Add(Literal(dataRow[0]));
                            }
                        }
                        strFilter = strFilter.Substring(0, iStart) +
                            (arrValues.Count > 0 ? String.Join(", ", (String[])arrValues.ToArray(typeof(String))) : "NULL") +
                            strFilter.Substring(iEnd - 1);
                    }
                    return strFilter;
                }

                /// <summary>
                /// A string column compared with a number is compared as a number, as the DBMS converts the
                /// column's values to the type of the number: "RightID = 17" finds the RightID '17'.
                /// </summary>
                private static String CompareStringColumnsAsNumbers(DataTable oTable, String strFilter)
                {
                    if (null == strFilter)
                    {
                        return null;
                    }
                    return Regex.Replace(strFilter, @"'(?:[^']|'')*'|(\[[^\]]+\]|(?<![\w.\]])[A-Za-z_][\w.]*)(\s*(?:=|<>|<=|>=|<|>)\s*-?\d+(?:\.\d+)?(?![\w.]))", m =>
                    {
                        DataColumn oColumn = m.Groups[1].Success ? oTable.Columns[m.Groups[1].Value.Trim('[', ']')] : null;
                        return null != oColumn && typeof(String) == oColumn.DataType ?
                            "CONVERT(" + m.Groups[1].Value + ", 'System.Decimal')" + m.Groups[2].Value : m.Value;
                    });
                }

                // "column LIKE 'a_c'" as "(LEN(column) = 3 AND SUBSTRING(column, 1, 1) = 'a' AND ...)".
                private static String LikeComparisons(String strColumn, String strPattern)
                {
                    StringBuilder sb = new StringBuilder("(LEN(" + strColumn + ") = " + strPattern.Length);
                    foreach (Match oRun in Regex.Matches(strPattern, "[^_]+"))
                    {
                        sb.Append(" AND SUBSTRING(" + strColumn + ", " + (oRun.Index + 1) + ", " + oRun.Length + ") = '" +
                            oRun.Value + "'");
                    }
                    return sb.Append(")").ToString();
                }

                // A value as a literal of a filter or statement.
                private static String Literal(object oValue)
                {
                    if (DBNull.Value == oValue || null == oValue)
                    {
                        return "NULL";
                    }
                    if (oValue is String)
                    {
                        return "'" + ((String)oValue).Replace("'", "''") + "'";
                    }
                    if (oValue is DateTime)
                    {
                        return "#" + ((DateTime)oValue).ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "#";
                    }
                    return Convert.ToString(oValue, System.Globalization.CultureInfo.InvariantCulture);
                }

                /// <summary>
                /// The WHERE terms of an UPDATE or DELETE find the row by key when they are the
                /// table's key columns in order, or when the table has no key yet (they become it).
                /// </summary>
                private static Boolean IsKeyCondition(DataTable dataTable, ArrayList arrKeyNames)
                {
                    if (arrKeyNames.Count < 1)
                    {
                        return false;
                    }
                    if (dataTable.PrimaryKey.Length < 1)
                    {
                        return true;
                    }
                    if (arrKeyNames.Count != dataTable.PrimaryKey.Length)
                    {
                        return false;
                    }
                    for (int iIndex = 0; iIndex < arrKeyNames.Count; iIndex++)
                    {
                        if (String.Compare(((String)arrKeyNames[iIndex]).Trim('[', ']'),
                            dataTable.PrimaryKey[iIndex].ColumnName, StringComparison.OrdinalIgnoreCase) != 0)
                        {
                            return false;
                        }
                    }
                    return true;
                }

                private Boolean IsJoinedTable(String strName)
                {
                    foreach (String strTable in m_oSymbolTable.TableNames)
                    {
                        if (String.Compare(strTable.Trim('[', ']'), strName, StringComparison.OrdinalIgnoreCase) == 0)
                        {
                            return true;
                        }
                    }
                    return false;
                }

                /// <summary>
                /// The FROM tables joined into one table whose columns are named "table.column": each
                /// next table's rows are paired with the rows so far, and an ON condition keeps the
                /// pairs whose two columns are equal (a comma join keeps them all).
                /// </summary>
                private DataTable JoinTables()
                {
                    DataTable oJoined = new DataTable(m_oSymbolTable.TableName);
                    ArrayList arrRows = new ArrayList();
                    arrRows.Add(new object[0]);
                    for (int iTable = 0; iTable < m_oSymbolTable.TableNames.Count; iTable++)
                    {
                        String strTable = ((String)m_oSymbolTable.TableNames[iTable]).Trim('[', ']');
                        DataTable oTable = Table(strTable);
                        foreach (DataColumn oColumn in oTable.Columns)
                        {
                            oJoined.Columns.Add(strTable + "." + oColumn.ColumnName, oColumn.DataType);
                        }
                        String[] arrOn = iTable > 0 ? (String[])m_oSymbolTable.JoinConditions[iTable - 1] : null;
                        int iLeft = null == arrOn ? -1 : oJoined.Columns.IndexOf(arrOn[0].Replace("[", "").Replace("]", ""));
                        int iRight = null == arrOn ? -1 : oJoined.Columns.IndexOf(arrOn[1].Replace("[", "").Replace("]", ""));
                        if (null != arrOn && (iLeft < 0 || iRight < 0))
                        {
                            Exception e = new Exception();
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_PARSE_ERROR,
                                new ObroViaRes().GetString(ObroViaRes.ERR_KDB_SYNTAX_ERROR), e.Source, e.StackTrace);
                        }
                        ArrayList arrNext = new ArrayList();
                        foreach (object[] arrRow in arrRows)
                        {
                            int iPairs = arrNext.Count;
                            // Rows deleted and not yet written are no longer rows of the table.
                            foreach (DataRow oRow in oTable.Select())
                            {
                                object[] arrPair = new object[arrRow.Length + oTable.Columns.Count];
                                arrRow.CopyTo(arrPair, 0);
                                oRow.ItemArray.CopyTo(arrPair, arrRow.Length);
                                if (iLeft < 0 || (DBNull.Value != arrPair[iLeft] &&
                                    Convert.ToString(arrPair[iLeft], System.Globalization.CultureInfo.InvariantCulture) ==
                                    Convert.ToString(arrPair[iRight], System.Globalization.CultureInfo.InvariantCulture)))
                                {
                                    arrNext.Add(arrPair);
                                }
                            }
                            if (null != arrOn && "LEFT" == arrOn[2] && iPairs == arrNext.Count)
                            {
                                object[] arrAlone = new object[arrRow.Length + oTable.Columns.Count];
                                arrRow.CopyTo(arrAlone, 0);
                                for (int iIndex = arrRow.Length; iIndex < arrAlone.Length; iIndex++)
                                {
                                    arrAlone[iIndex] = DBNull.Value;
                                }
                                arrNext.Add(arrAlone);
                            }
                        }
                        arrRows = arrNext;
                    }
                    foreach (object[] arrRow in arrRows)
                    {
                        oJoined.Rows.Add(arrRow);
                    }
                    return oJoined;
                }

                /// <summary>
                /// The table of the name, brackets or none; a name the database does not hold is
                /// the engine's error.
                /// </summary>
                private DataTable Table(String strName)
                {
                    DataTable oTable = m_oDataSet.Tables[strName.Trim('[', ']')];
                    if (null == oTable)
                    {
                        Exception e = new Exception();
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS,
                            String.Format(new ObroViaRes().GetString(ObroViaRes.ERR_KDB_NO_TABLE), strName), e.Source, e.StackTrace);
                    }
                    return oTable;
                }

                /// <summary>
                /// The column "qualifier.column" of joined tables, or the first one named "column"
                /// when unqualified; of a single table, its column of that name. Null if none.
                /// </summary>
                private static DataColumn FindColumn(DataTable oTable, String strQualifier, String strColumn)
                {
                    strColumn = strColumn.Trim('[', ']');
                    foreach (DataColumn oColumn in oTable.Columns)
                    {
                        if (null == strQualifier ?
                            String.Compare(oColumn.ColumnName, strColumn, StringComparison.OrdinalIgnoreCase) == 0 ||
                            oColumn.ColumnName.EndsWith("." + strColumn, StringComparison.OrdinalIgnoreCase) :
                            String.Compare(oColumn.ColumnName, strQualifier.Trim('[', ']') + "." + strColumn, StringComparison.OrdinalIgnoreCase) == 0 ||
                            String.Compare(oColumn.Table.TableName, strQualifier.Trim('[', ']'), StringComparison.OrdinalIgnoreCase) == 0 &&
                            String.Compare(oColumn.ColumnName, strColumn, StringComparison.OrdinalIgnoreCase) == 0)
                        {
                            return oColumn;
                        }
                    }
                    return null;
                }

                // The value of a constant of the select list: a string or a number.
                private static object LiteralValue(String strLexeme)
                {
                    if (strLexeme.StartsWith("'"))
                    {
                        return ElideSingleQuotes(strLexeme);
                    }
                    if (strLexeme.IndexOf('.') >= 0)
                    {
                        return Double.Parse(strLexeme, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    long lValue = Int64.Parse(strLexeme, System.Globalization.CultureInfo.InvariantCulture);
                    return lValue >= Int32.MinValue && lValue <= Int32.MaxValue ? (object)(int)lValue : lValue;
                }

                /// <summary>
                /// The select list of a join: each column is taken from its table, or from the first
                /// table that has it when unqualified, and is named without the table; "table.*"
                /// takes all the columns of the table, and a constant is the same in every row.
                /// </summary>
                private DataRow[] SelectJoinedColumns(DataTable oJoined, DataRow[] arrDataRows)
                {
                    m_oDataSetSelectResults = new DataSet();
                    DataTable oResult = m_oDataSetSelectResults.Tables.Add(m_oSymbolTable.TableName);
                    // For each result column the index of its joined column, or its constant value.
                    ArrayList arrSources = new ArrayList();
                    Boolean bAll = m_oSymbolTable.ColumnNames.Count == 0;
                    for (int iIndex = 0; iIndex < (bAll ? 1 : m_oSymbolTable.ColumnNames.Count); iIndex++)
                    {
                        String strColumn = bAll ? "*" : ((String)m_oSymbolTable.ColumnNames[iIndex]).Trim('[', ']');
                        String strQualifier = bAll ? null : (String)m_oSymbolTable.ColumnQualifiers[iIndex];
                        if ("*" == strColumn)
                        {
                            foreach (DataColumn oColumn in oJoined.Columns)
                            {
                                if (null == strQualifier || oColumn.ColumnName.StartsWith(strQualifier.Trim('[', ']') + ".", StringComparison.OrdinalIgnoreCase))
                                {
                                    arrSources.Add(oColumn.Ordinal);
                                    oResult.Columns.Add(oColumn.ColumnName.Substring(oColumn.ColumnName.IndexOf('.') + 1), oColumn.DataType);
                                }
                            }
                            continue;
                        }
                        if (m_oSymbolTable.SelectStmtAttributes.Literals.Contains(strColumn))
                        {
                            object oValue = LiteralValue((String)m_oSymbolTable.SelectStmtAttributes.Literals[strColumn]);
                            arrSources.Add(new object[] { oValue });
                            oResult.Columns.Add(strColumn, oValue.GetType());
                            continue;
                        }
                        DataColumn oFound = FindColumn(oJoined, strQualifier, strColumn);
                        if (null == oFound)
                        {
                            Exception e = new Exception();
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS_NOT_SELECT, String.Format(new ObroViaRes().GetString(ObroViaRes.ERR_KDB_NO_COLUMN),
                                strColumn, strQualifier ?? String.Join(", ", (String[])m_oSymbolTable.TableNames.ToArray(typeof(String)))), e.Source, e.StackTrace);
                        }
                        // A name that "table.*" gave already ("SELECT t.*, u.Name AS DomainID") is
                        // the column named last.
                        String strName = (String)m_oSymbolTable.SelectStmtAttributes.ColumnAliases[
                            (null == strQualifier ? "" : strQualifier.Trim('[', ']') + ".") + strColumn] ?? strColumn;
                        if (oResult.Columns.Contains(strName))
                        {
                            arrSources[oResult.Columns[strName].Ordinal] = oFound.Ordinal;
                            oResult.Columns[strName].DataType = oFound.DataType;
                            continue;
                        }
                        arrSources.Add(oFound.Ordinal);
                        oResult.Columns.Add(strName, oFound.DataType);
                    }
                    foreach (DataRow oRow in arrDataRows)
                    {
                        object[] arrValues = new object[arrSources.Count];
                        for (int iIndex = 0; iIndex < arrSources.Count; iIndex++)
                        {
                            arrValues[iIndex] = arrSources[iIndex] is int ? oRow[(int)arrSources[iIndex]] : ((object[])arrSources[iIndex])[0];
                        }
                        oResult.Rows.Add(arrValues);
                    }
                    m_oSelectListColumns = oResult.Columns;
                    return oResult.Select();
                }

                /// <summary>
                /// The one row of the aggregates of the select list over the rows: COUNT(*) counts
                /// them, COUNT(column) its values that are not NULL, MAX and MIN give the largest and
                /// the smallest value, NULL when there is none.
                /// </summary>
                private DataRow[] SelectAggregates(DataTable oFromTable, DataRow[] arrDataRows)
                {
                    m_oDataSetSelectResults = new DataSet();
                    DataTable oResult = m_oDataSetSelectResults.Tables.Add(m_oSymbolTable.TableName);
                    ArrayList arrValues = new ArrayList();
                    foreach (String[] arrAggregate in m_oSymbolTable.SelectStmtAttributes.Aggregates)
                    {
                        String strFunction = arrAggregate[0];
                        DataColumn oColumn = "*" == arrAggregate[2] ? null : FindColumn(oFromTable, arrAggregate[1], arrAggregate[2]);
                        if ("*" != arrAggregate[2] && null == oColumn)
                        {
                            Exception e = new Exception();
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS_NOT_SELECT, "", e.Source, e.StackTrace);
                        }
                        int iCount = 0;
                        object oExtreme = DBNull.Value;
                        foreach (DataRow oRow in arrDataRows)
                        {
                            object oValue = null == oColumn ? 1 : oRow[oColumn.Ordinal];
                            if (DBNull.Value == oValue)
                            {
                                continue;
                            }
                            iCount++;
                            int iCompare = DBNull.Value == oExtreme ? 0 : Comparer.Default.Compare(oValue, oExtreme);
                            if (DBNull.Value == oExtreme || ("MAX" == strFunction ? iCompare > 0 : iCompare < 0))
                            {
                                oExtreme = oValue;
                            }
                        }
                        String strName = (String)m_oSymbolTable.SelectStmtAttributes.ColumnAliases[strFunction + "(" +
                            (null == arrAggregate[1] ? "" : arrAggregate[1] + ".") + arrAggregate[2] + ")"];
                        if (null == strName)
                        {
                            strName = strFunction.Substring(0, 1) + strFunction.Substring(1).ToLowerInvariant();
                        }
                        oResult.Columns.Add(oResult.Columns.Contains(strName) ? null : strName,
                            "COUNT" == strFunction ? typeof(int) : oColumn.DataType);
                        arrValues.Add("COUNT" == strFunction ? (object)iCount : oExtreme);
                    }
                    oResult.Rows.Add(arrValues.ToArray());
                    m_oSelectListColumns = oResult.Columns;
                    return oResult.Select();
                }

                /// <summary>
                /// The rows of the result as DISTINCT and TOP ask: the first of equal rows, and the
                /// first N rows.
                /// </summary>
                private DataRow[] LimitRows(DataRow[] arrDataRows)
                {
                    if (m_oSymbolTable.SelectStmtAttributes.Distinct)
                    {
                        ArrayList arrDistinct = new ArrayList();
                        System.Collections.Generic.HashSet<String> oSeen = new System.Collections.Generic.HashSet<String>();
                        foreach (DataRow oRow in arrDataRows)
                        {
                            StringBuilder sbKey = new StringBuilder();
                            foreach (object oValue in oRow.ItemArray)
                            {
                                sbKey.Append(Literal(oValue)).Append('\u0001');
                            }
                            if (oSeen.Add(sbKey.ToString()))
                            {
                                arrDistinct.Add(oRow);
                            }
                        }
                        arrDataRows = (DataRow[])arrDistinct.ToArray(typeof(DataRow));
                    }
                    // RowCount is compared with the row count after filtering, not with the size of
                    // the whole table; the array is truncated only when there are more rows.
                    if (m_oSymbolTable.TopRowCount.HasTopRowCount && m_oSymbolTable.TopRowCount.RowCount < arrDataRows.Length)
                    {
                        DataRow[] arrTopRowDataRows = new DataRow[m_oSymbolTable.TopRowCount.RowCount];
                        Array.Copy(arrDataRows, arrTopRowDataRows, m_oSymbolTable.TopRowCount.RowCount);
                        arrDataRows = arrTopRowDataRows;
                    }
                    return arrDataRows;
                }

                //
                // Public Methods
                //
                public DataRow[] GetSelectedDataRows()
                {
                    //
                    // Tests for pathological cases that throw exceptions ...
                    //
                    if (SymbolTable.StmtTypeEnum.StmtSelect != m_oSymbolTable.StatementType)
                    {
                        Exception e = new Exception();
                        // This is only valid for a SELECT.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS_NOT_SELECT, "", e.Source, e.StackTrace);
                    }
                    //
                    // Tests for pathological cases that throw exceptions ...
                    //
                    if (m_oSymbolTable.TableNames.Count > 0 && (null == m_oSymbolTable.TableName || m_oSymbolTable.TableName.Length < 1))
                    {
                        // This check must come first because the filter below indexes Tables by
                        // this name.
                        Exception e = new Exception();
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS_NOT_SELECT, "", e.Source, e.StackTrace);
                    }

                    //
                    // Get the rows that satisfy the filter expression in the 
                    // SELECT clause wherein is encoded the WHERE and ORDER BY
                    // expressions from equivelant SQL SELECT statement.
                    //
                    // Tables joined, or none (constants alone): their rows are joined, one row of no
                    // columns for none.
                    Boolean bJoin = m_oSymbolTable.TableNames.Count != 1;
                    String strFilter = ExpandSubSelects(m_oSymbolTable.SelectStmtAttributes.FilterExpression);
                    DataTable oFromTable = bJoin ? JoinTables() : Table(m_oSymbolTable.TableName);
                    String strSort = m_oSymbolTable.SelectStmtAttributes.SortExpression;
                    if (bJoin && null != strFilter)
                    {
                        // A column of the joined rows is named "table.column", which the filter brackets.
                        strFilter = Regex.Replace(strFilter, @"(?<![\w\[.])\[?(\w+)\]?\.\[?(\w+)\]?",
                            m => IsJoinedTable(m.Groups[1].Value) ? "[" + m.Groups[1].Value + "." + m.Groups[2].Value + "]" : m.Value);
                        // An unqualified column is that of the first table that has it.
                        strFilter = Regex.Replace(strFilter, @"'(?:[^']|'')*'|\[[^\]]*\]|(?<![\w.#])[A-Za-z_]\w*(?![\w.(])", m =>
                        {
                            DataColumn oColumn = Char.IsLetter(m.Value[0]) || '_' == m.Value[0] ? FindColumn(oFromTable, null, m.Value) : null;
                            return null == oColumn ? m.Value : "[" + oColumn.ColumnName + "]";
                        });
                    }
                    if (bJoin && strSort.Length > 0)
                    {
                        // So does the sort string, each of its columns found as the select list's.
                        strSort = Regex.Replace(strSort, @"[^,\s]+(?=(\s+(ASC|DESC))?(,|$))", m =>
                        {
                            int iPeriod = m.Value.LastIndexOf('.');
                            DataColumn oColumn = FindColumn(oFromTable, iPeriod < 0 ? null : m.Value.Substring(0, iPeriod), m.Value.Substring(iPeriod + 1));
                            return null == oColumn ? m.Value : "[" + oColumn.ColumnName + "]";
                        });
                    }
                    DataRow[] arrDataRows = oFromTable.Select(CompareStringColumnsAsNumbers(oFromTable, strFilter), strSort);
                    //
                    // COUNT, MAX and MIN give one row with one column each ...
                    //
                    if (m_oSymbolTable.SelectStmtAttributes.Aggregates.Count > 0)
                    {
                        return SelectAggregates(oFromTable, arrDataRows);
                    }

                    if (bJoin)
                    {
                        return LimitRows(SelectJoinedColumns(oFromTable, arrDataRows));
                    }
                    //
                    // The result of an SQL Select statement is conceptually
                    // an XML DataSet, with table xmlns="" qualified row 
                    // and column names. But the dataset will actually contain
                    // up to and possibly exceeedingly many more columns than
                    // we should populate the other database's non-XML
                    // result set for.
                    // 
                    // In short, we generate a new DataSet that contains
                    // only the requested data set XML schema, then indentically
                    // populate the DataSet with the filtered (and ordered) set of
                    // data rows that the SELECT statement sought to obtain:
                    //
                    // Clone the Dataset schema but not the data ...
                    //
                    m_oDataSetSelectResults = new DataSet();

                    // The schema goes through an in-memory XML round trip so the result DataSet
                    // gets the tables and columns but no rows. Encoding.Unicode is used because
                    // GetXmlSchema returns a string whose XML declaration states UTF-16.
                    MemoryStream oMemoryStream =
                        new MemoryStream(Encoding.Unicode.GetBytes(m_oDataSet.GetXmlSchema()));
                    // This reads the schema only, so no rows are loaded.
                    m_oDataSetSelectResults.ReadXmlSchema(oMemoryStream);
                    //
                    // Merge the source result set rows with the empty
                    // selection result set ...
                    // 
                    m_oDataSetSelectResults.Merge(arrDataRows);
                    //
                    // Use the dataset select attributes to reduce the number of 
                    // selected columns in the DataSet to the number requested 
                    // in the select list ...
                    //
                    m_oSelectListColumns = GetSelectedDataColumnCollection();
                    //
                    // Now return the select statement equivelant data rows 
                    // with the correct number of columns and correct
                    // object type. These types are empty: we don't put data
                    // into them. These types will be populated by the select result
                    // consumer with equivelant schema columns and types, to which 
                    // the values of these data rows types can be copied to 
                    // seamlessly.
                    //
                    // The rows are taken in the order of the merge, the sorted order: Select() would
                    // give the order of the key the table had.
                    DataRowCollection oResultRows = m_oDataSetSelectResults.Tables[m_oSymbolTable.TableName].Rows;
                    DataRow[] arrResultRows = new DataRow[oResultRows.Count];
                    oResultRows.CopyTo(arrResultRows, 0);
                    return LimitRows(arrResultRows);
                }

                /// <summary>
                /// With a WHERE clause of key terms, at most one row is updated: the row whose primary
                /// key equals the WHERE values; any other WHERE updates the rows its filter selects.
                /// Without one, every row in the table gets the SET
                /// values. ColumnNames and Values must have equal counts because they are paired by
                /// index. The number of the rows updated is returned.
                /// </summary>
                public int UpdateDataSet()
                {
                    //
                    // Tests for various pathological cases indicating improper, 
                    // incorrectly locked management of the XML data file:
                    //
                    if (SymbolTable.StmtTypeEnum.StmtUpdate !=  m_oSymbolTable.StatementType)
                    {
                        Exception e = new Exception();
                        // This guard keeps UpdateDataSet from acting on a table parsed for another
                        // statement type.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, "", e.Source, e.StackTrace);
                    }
                    //
                    // Tests for various pathological cases indicating improper, 
                    // incorrectly locked management of the XML data file:
                    //
                    if (null == m_oSymbolTable.TableName || m_oSymbolTable.TableName.Length < 1)
                    {
                        Exception e = new Exception();
                        // An UPDATE without a table name is rejected.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, "", e.Source, e.StackTrace);
                    }
                    //
                    // Tests for various pathological cases indicating improper, 
                    // incorrectly locked management of the XML data file:
                    //
                    if (m_oSymbolTable.ColumnNames.Count != m_oSymbolTable.Values.Count)
                    {
                        Exception e = new Exception();
                        // The column and value counts must be equal.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, "", e.Source, e.StackTrace);
                    }

                    DataTable dataTable = Table(m_oSymbolTable.TableName);

                    //
                    // Here's how we do the update string interpretation in terms 
                    // of the XML¥DataSet direct object model interface ...
                    //
                    // Determine if a where clause is encoded in the update string, 
                    // and if it is, update only the rows that satisfy the where`
                    // condition. Otherwise, update the selected column in all rows
                    //
                    // 1.  Find the matching database Row using the primary key.
                    // 2.  Once the row is located, just set the strColumn to the 
                    //     parameter value [not the constant].
                    // 3.  Then, step through the rest of the update list ... as above
                    //     until the update list is exhausted.
                    //
                    int iPrimaryKeyColumnCount;
                    if (m_oSymbolTable.UpdateStmtAttributes.WhereEncountered &&
                        IsKeyCondition(dataTable, m_oSymbolTable.UpdateStmtAttributes.PrimaryKeyColumnNames))
                    {
                        iPrimaryKeyColumnCount =
                            m_oSymbolTable.UpdateStmtAttributes.PrimaryKeyColumnNames.Count;

                        // A WHERE clause with no terms cannot be matched to a key and is rejected.
                        if (iPrimaryKeyColumnCount < 1)
                        {
                            Exception e = new Exception();
                            // Key matching needs at least one WHERE term.
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, "", e.Source, e.StackTrace);
                        }

                        //
                        // XML DataSet requires primary key to be explicitly
                        // indicated for row finding ...
                        //
                        if (dataTable.PrimaryKey.Length < 1)
                        {
                            //
                            // Get/create a primary key and assign it ...
                            //
                            DataColumn[] priKeyColumnNames = new DataColumn[iPrimaryKeyColumnCount];

                            for (int iIndex = 0; iIndex < iPrimaryKeyColumnCount; iIndex++)
                            {
                                // Column lookup here is by the name as written in the WHERE
                                // clause, brackets included.
                                priKeyColumnNames[iIndex] =
                                    dataTable.Columns[(String)m_oSymbolTable.UpdateStmtAttributes.PrimaryKeyColumnNames[iIndex]];
                            }

                            // This sets the table's key for the rest of this connection.
                            dataTable.PrimaryKey = priKeyColumnNames;
                        }

                        // The number of WHERE terms must equal the number of key columns, because
                        // Find matches values to key columns by position, not by name.
                        if (iPrimaryKeyColumnCount != dataTable.PrimaryKey.Length)
                        {
                            Exception e = new Exception();
                            // The number of key terms must match the number of key columns.
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, "", e.Source, e.StackTrace);
                        }

                        // Key values are kept as strings. Rows.Find converts each one to its key
                        // column's type.
                        object[] oPriKeyColumnValues = new object[iPrimaryKeyColumnCount];

                        for (int iIndex = 0; iIndex < iPrimaryKeyColumnCount; iIndex++)
                        {
                            String strPriKeyValue =
                                (String)m_oSymbolTable.UpdateStmtAttributes.
                                PrimaryKeyColumnValues[iIndex];

                            // Quoted key values are unquoted, but unlike SET values they are not
                            // lower-cased. Numeric key values are passed as strings and converted
                            // by Find.
                            if (strPriKeyValue.StartsWith("\'"))
                            {
                                // The quotes are stripped but case is kept.
                                oPriKeyColumnValues[iIndex] = ElideSingleQuotes(strPriKeyValue);
                            }
                            else
                            {
                                // An unquoted value is passed through as written.
                                oPriKeyColumnValues[iIndex] = strPriKeyValue;
                            }
                        }

                        //
                        // Find the row indicated by the primary key ...
                        //
                        DataRow dataRow = dataTable.Rows.Find(oPriKeyColumnValues);

                        // If no row has that key, the update does nothing and no error is raised.
                        if (null != dataRow)
                        {
                            SetValues(dataTable, dataRow);
                            return 1;
                        }
                        return 0;
                    }
                    else
                    {
                        //
                        // No key lookup: update the rows that the WHERE filter selects,
                        // as a SELECT does, or ALL rows in the indicated table where
                        // no where clause was encountered.
                        //
                        DataRow[] arrDataRows = dataTable.Select(m_oSymbolTable.UpdateStmtAttributes.WhereEncountered ?
                            CompareStringColumnsAsNumbers(dataTable, ExpandSubSelects(m_oSymbolTable.SelectStmtAttributes.FilterExpression)) : null);
                        foreach (DataRow dataRow in arrDataRows)
                        {
                            SetValues(dataTable, dataRow);
                        }
                        return arrDataRows.Length;
                    }
                }

                /// <summary>
                /// The SET values of the row, each computed from the row as it was before: a literal
                /// converted by FormatValue, the value of another column of the row, an expression
                /// of its columns, or the first value of a sub-select in which the row's
                /// "table.column" stand for its values.
                /// </summary>
                private void SetValues(DataTable dataTable, DataRow dataRow)
                {
                    object[] arrValues = new object[m_oSymbolTable.ColumnNames.Count];
                    for (int iIndex = 0; iIndex < arrValues.Length; iIndex++)
                    {
                        // SET column names are stored with their brackets, so the brackets are
                        // stripped before the column lookup.
                        DataColumn dataColumn = dataTable.Columns[((String)m_oSymbolTable.ColumnNames[iIndex]).Trim('[', ']')];
                        String strValue = (String)m_oSymbolTable.Values[iIndex];
                        if (null == dataColumn)
                        {
                            Exception e = new Exception();
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, String.Format(new ObroViaRes().GetString(ObroViaRes.ERR_KDB_NO_COLUMN),
                                m_oSymbolTable.ColumnNames[iIndex], dataTable.TableName), e.Source, e.StackTrace);
                        }
                        if (strValue.StartsWith("="))
                        {
                            // An expression: computed for the row by a column of that expression,
                            // its columns named without the table.
                            DataColumn oExpression = new DataColumn("\u0002", dataColumn.DataType, Regex.Replace(strValue.Substring(1),
                                @"(?<![\w\]])\[?" + Regex.Escape(dataTable.TableName) + @"\]?\.", "", RegexOptions.IgnoreCase));
                            dataTable.Columns.Add(oExpression);
                            try
                            {
                                arrValues[iIndex] = dataRow[oExpression];
                            }
                            finally
                            {
                                dataTable.Columns.Remove(oExpression);
                            }
                        }
                        else if (strValue.StartsWith("("))
                        {
                            String strSubSelect = Regex.Replace(strValue.Substring(1, strValue.Length - 2),
                                @"(?<![\w\[.])\[?" + Regex.Escape(dataTable.TableName) + @"\]?\.\[?(\w+)\]?",
                                m => Literal(dataRow[m.Groups[1].Value]), RegexOptions.IgnoreCase);
                            SqlStmtTranslator oSubSelect = new SqlStmtTranslator(strSubSelect, m_oDataSet);
                            oSubSelect.Parse();
                            DataRow[] arrRows = oSubSelect.Exec.GetSelectedDataRows();
                            arrValues[iIndex] = arrRows.Length > 0 ? arrRows[0][0] : DBNull.Value;
                        }
                        else if (Char.IsLetter(strValue[0]) || '_' == strValue[0] || '[' == strValue[0])
                        {
                            arrValues[iIndex] = Array.IndexOf(new String[] { "NULL", "TRUE", "FALSE" }, strValue.ToUpperInvariant()) >= 0 ?
                                FormatValue(dataColumn.DataType, strValue) : dataRow[strValue.Trim('[', ']')];
                        }
                        else
                        {
                            // FormatValue chooses conversion from the column's data type.
                            arrValues[iIndex] = FormatValue(dataColumn.DataType, strValue);
                        }
                    }
                    for (int iIndex = 0; iIndex < arrValues.Length; iIndex++)
                    {
                        dataRow[((String)m_oSymbolTable.ColumnNames[iIndex]).Trim('[', ']')] = arrValues[iIndex];
                    }
                }
                /// <summary>
                /// With a WHERE clause of key terms, at most the single row found by primary key is
                /// marked deleted; any other WHERE deletes the rows its filter selects. Without one,
                /// every row is. The key rules and the side effect of setting PrimaryKey are the same
                /// as in UpdateDataSet. The number of the rows deleted is returned.
                /// </summary>
                public int DeleteFromDataSet()
                {
                    //
                    // Tests for various pathological cases indicating improper, 
                    // incorrectly locked management of the XML data file:
                    //
                    if (SymbolTable.StmtTypeEnum.StmtDelete != m_oSymbolTable.StatementType)
                    {
                        Exception e = new Exception();
                        // This guard checks the statement type before deleting.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, "", e.Source, e.StackTrace);
                    }
                    if (null == m_oSymbolTable.TableName || m_oSymbolTable.TableName.Length < 1)
                    {
                        Exception e = new Exception();
                        // A DELETE without a table name is rejected.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, "", e.Source, e.StackTrace);
                    }

                    //
                    // Here's how we do the delete string interpretation in terms 
                    // of the XML¥DataSet direct object model interface ...
                    //
                    // Determine if a where clause is encoded in the delete string, 
                    // and if it is, delete only the rows that satisfy the where`
                    // condition. Otherwise, delete all rows ..
                    //
                    int iPrimaryKeyColumnCount;

                    if (m_oSymbolTable.DeleteStmtAttributes.WhereEncountered &&
                        IsKeyCondition(Table(m_oSymbolTable.TableName), m_oSymbolTable.DeleteStmtAttributes.PrimaryKeyColumnNames))
                    {
                        iPrimaryKeyColumnCount =
                            m_oSymbolTable.DeleteStmtAttributes.PrimaryKeyColumnNames.Count;

                        // As with UPDATE, a WHERE clause with no terms is rejected.
                        if (iPrimaryKeyColumnCount < 1)
                        {
                            Exception e = new Exception();
                            // A DELETE WHERE clause needs at least one term.
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, "", e.Source, e.StackTrace);
                        }

                        DataTable dataTable = Table(m_oSymbolTable.TableName);

                        //
                        // XML DataSet requires primary key to be explicitly
                        // indicated for row finding ...
                        //
                        if (dataTable.PrimaryKey.Length < 1)
                        {
                            //
                            // Get/create a primary key and assign it ...
                            //
                            DataColumn[] priKeyColumnNames = new DataColumn[iPrimaryKeyColumnCount];

                            //
                            // XML DataSet requires primary key to be explicitly
                            // indicated for row find() ...
                            //
                            for (int iIndex = 0; iIndex < iPrimaryKeyColumnCount; iIndex++)
                            {
                                priKeyColumnNames[iIndex] = 
                                    dataTable.Columns[(String)m_oSymbolTable.DeleteStmtAttributes.PrimaryKeyColumnNames[iIndex]];
                            }

                            // The key is set here as in UpdateDataSet.
                            dataTable.PrimaryKey = priKeyColumnNames;
                        }

                        if (iPrimaryKeyColumnCount != dataTable.PrimaryKey.Length)
                        {
                            Exception e = new Exception();
                            // The number of key terms must match the number of key columns.
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, "", e.Source, e.StackTrace);
                        }

                        // Key values are built in the order the WHERE terms were written, matching
                        // the order of the key columns.
                        object[] oPriKeyColumnValues = new object[iPrimaryKeyColumnCount];

                        for (int iIndex = 0; iIndex < iPrimaryKeyColumnCount; iIndex++)
                        {
                            String strPriKeyValue = 
                                (String)m_oSymbolTable.DeleteStmtAttributes.
                                PrimaryKeyColumnValues[iIndex];

                            // Quoted key values are unquoted but not lower-cased. Unquoted values
                            // are passed as written.
                            if (strPriKeyValue.StartsWith("\'"))
                            {
                                oPriKeyColumnValues[iIndex] = ElideSingleQuotes(strPriKeyValue);
                            }
                            else
                            {
                                oPriKeyColumnValues[iIndex] = strPriKeyValue;
                            }
                        }

                        //
                        // Find the row indicated by the primary key ...
                        //
                        DataRow dataRow = dataTable.Rows.Find(oPriKeyColumnValues);

                        // Delete only marks the row, so HasChanges reports it and Close writes the
                        // file without it.
                        if (null == dataRow)
                        {
                            return 0;
                        }
                        //
                        // Delete the indicted rows ...
                        //
                        dataRow.Delete();
                        return 1;
                    }
                    // Any other WHERE deletes the rows its filter selects, as a SELECT does; without
                    // a WHERE clause all rows in the table are deleted. Each is marked deleted, so
                    // that Close writes the file without it.
                    DataRow[] arrDataRows = Table(m_oSymbolTable.TableName).Select(m_oSymbolTable.DeleteStmtAttributes.WhereEncountered ?
                        CompareStringColumnsAsNumbers(Table(m_oSymbolTable.TableName), ExpandSubSelects(m_oSymbolTable.SelectStmtAttributes.FilterExpression)) : null);
                    foreach (DataRow dataRow in arrDataRows)
                    {
                        dataRow.Delete();
                    }
                    return arrDataRows.Length;
                }
   
                /// <summary>
                /// A value must be given for every column of the table that has no auto number or
                /// default value, in the same order as ColumnNames. Values are converted with FormatValue, the same as for UPDATE.
                /// The number of the rows inserted is returned.
                /// </summary>
                public int InsertRowIntoDataSet()
                {
                    //
                    // Tests for various pathological cases indicating improper, 
                    // incorrectly locked management of the XML data file:
                    //
                    if (SymbolTable.StmtTypeEnum.StmtInsert != m_oSymbolTable.StatementType)
                    {
                        Exception e = new Exception();
                        // This guard checks the statement type before any insert is attempted.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, "", e.Source, e.StackTrace);
                    }
                    if (null == m_oSymbolTable.TableName || m_oSymbolTable.TableName.Length < 1)
                    {
                        Exception e = new Exception();
                        // An insert without a table name is rejected.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, "", e.Source, e.StackTrace);
                    }
                    DataTable dataTable = Table(m_oSymbolTable.TableName);
                    // Without a column list the values follow the order of the table's columns.
                    if (m_oSymbolTable.ColumnNames.Count == 0)
                    {
                        foreach (DataColumn dataTableColumn in dataTable.Columns)
                        {
                            m_oSymbolTable.ColumnNames.Add(dataTableColumn.ColumnName);
                        }
                    }
                    // The rows to insert: the values of the VALUES list, or the rows of the SELECT.
                    ArrayList arrRows = new ArrayList();
                    int iValueCount = m_oSymbolTable.Values.Count;
                    if (null != m_oSymbolTable.InsertSelect)
                    {
                        SqlStmtTranslator oSelect = new SqlStmtTranslator(m_oSymbolTable.InsertSelect, m_oDataSet);
                        oSelect.Parse();
                        foreach (DataRow oRow in oSelect.Exec.GetSelectedDataRows())
                        {
                            arrRows.Add(oRow.ItemArray);
                        }
                        iValueCount = oSelect.Exec.SelectListColumns.Count;
                    }
                    else
                    {
                        arrRows.Add(null);
                    }
                    if (m_oSymbolTable.ColumnNames.Count != iValueCount)
                    {
                        Exception e = new Exception();
                        // The column and value counts must be equal.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS,
                            String.Format(new ObroViaRes().GetString(ObroViaRes.ERR_KDB_VALUE_COUNT), iValueCount, m_oSymbolTable.ColumnNames.Count),
                            e.Source, e.StackTrace);
                    }
                    // An INSERT must list every column of the table that has no value of its own:
                    // an auto number or a default value.
                    foreach (DataColumn dataTableColumn in dataTable.Columns)
                    {
                        if (!dataTableColumn.AutoIncrement && DBNull.Value == dataTableColumn.DefaultValue &&
                            !m_oSymbolTable.IsColumnInColumns(dataTableColumn.ColumnName))
                        {
                            Exception e = new Exception();
                            // The insert must supply every other column of the table.
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS,
                                String.Format(new ObroViaRes().GetString(ObroViaRes.ERR_KDB_NO_VALUE), dataTableColumn.ColumnName, dataTable.TableName),
                                e.Source, e.StackTrace);
                        }
                    }

                    foreach (object[] arrValues in arrRows)
                    {
                        //
                        // Here's how we do the insert string interpretation in terms 
                        // of the XML¥DataSet direct object model interface ...
                        //
                        // 1.  Insert the indicated row at the end of the table
                        //
                        DataRow dataRow = dataTable.NewRow();
                        try
                        {
                            // 2.  Insert values indicated in the column / value list 
                            //     provided in insert statement.
                            //
                            for (int iIndex = 0; iIndex < m_oSymbolTable.ColumnNames.Count; iIndex++)
                            {
                                String strColumnName = ((String)m_oSymbolTable.ColumnNames[iIndex]).Trim('[', ']');

                                DataColumn dataColumn = dataTable.Columns[strColumnName];
                                if (null == dataColumn)
                                {
                                    throw new ArgumentException(String.Format(
                                        new ObroViaRes().GetString(ObroViaRes.ERR_KDB_NO_COLUMN), strColumnName, dataTable.TableName));
                                }

                                // A literal is converted to text for the column type, a value of a
                                // selected row is taken as it is; the DataRow then converts it to
                                // that type.
                                dataRow[strColumnName] = null == arrValues ?
                                    FormatValue(dataColumn.DataType, (String)m_oSymbolTable.Values[iIndex]) : arrValues[iIndex];
                            }

                            // Rows.Add checks constraints and may throw on a duplicate primary key.
                            dataTable.Rows.Add(dataRow);
                        }
                        catch (Exception oError)
                        {
                            Exception e = new Exception();
                            throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS,
                                String.Format(new ObroViaRes().GetString(ObroViaRes.ERR_KDB_INSERT_FAILED), dataTable.TableName, oError.Message),
                                e.Source, e.StackTrace);
                        }
                    }
                    return arrRows.Count;
                }

                // The unique constraint of the table on these columns, or null.
                private static Constraint KeyOf(DataTable dataTable, DataColumn[] arrColumns)
                {
                    foreach (Constraint oConstraint in dataTable.Constraints)
                    {
                        if (arrColumns.Length > 0 && oConstraint is UniqueConstraint &&
                            System.Linq.Enumerable.SequenceEqual(((UniqueConstraint)oConstraint).Columns, arrColumns))
                        {
                            return oConstraint;
                        }
                    }
                    return null;
                }

                /// <summary>
                /// The changes of a CREATE, ALTER or DROP TABLE, made to the tables of the data set.
                /// A column added NOT NULL takes its default in the rows there are, one added without
                /// takes NULL; a column whose type changes keeps its values, converted.
                /// </summary>
                public void ChangeDefinitions()
                {
                    String strTable = m_oSymbolTable.TableName;
                    try
                    {
                        foreach (object[] arrDefinition in m_oSymbolTable.Definitions)
                        {
                            String strAction = (String)arrDefinition[0];
                            if ("CREATE" == strAction)
                            {
                                if (m_oDataSet.Tables.Contains(strTable))
                                {
                                    throw new ArgumentException(strTable);
                                }
                                m_oDataSet.Tables.Add(strTable);
                                continue;
                            }
                            DataTable dataTable = Table(strTable);
                            if ("DROPTABLE" == strAction)
                            {
                                for (int iIndex = m_oDataSet.Relations.Count - 1; iIndex >= 0; iIndex--)
                                {
                                    DataRelation oRelation = m_oDataSet.Relations[iIndex];
                                    if (oRelation.ParentTable == dataTable || oRelation.ChildTable == dataTable)
                                    {
                                        oRelation.ChildTable.Constraints.Remove(oRelation.RelationName);
                                        m_oDataSet.Relations.Remove(oRelation);
                                    }
                                }
                                dataTable.Constraints.Clear();
                                m_oDataSet.Tables.Remove(dataTable);
                            }
                            else if ("ADD" == strAction || "ALTER" == strAction)
                            {
                                SymbolTable.ColumnDefinition oDefinition = (SymbolTable.ColumnDefinition)arrDefinition[1];
                                DataColumn oOld = "ALTER" == strAction ? dataTable.Columns[oDefinition.Name] : null;
                                if ("ALTER" == strAction && null == oOld)
                                {
                                    throw new ArgumentException(String.Format(
                                        new ObroViaRes().GetString(ObroViaRes.ERR_KDB_NO_COLUMN), oDefinition.Name, strTable));
                                }
                                DataColumn oColumn = new DataColumn(null == oOld ? oDefinition.Name : oDefinition.Name + "\u0001", oDefinition.DataType);
                                oColumn.AutoIncrement = oDefinition.AutoNumber;
                                oColumn.AutoIncrementSeed = 1;
                                if (null != oDefinition.Default)
                                {
                                    oColumn.DefaultValue = FormatValue(oDefinition.DataType, oDefinition.Default);
                                }
                                dataTable.Columns.Add(oColumn);
                                foreach (DataRow dataRow in dataTable.Rows)
                                {
                                    if (DataRowState.Deleted != dataRow.RowState)
                                    {
                                        dataRow[oColumn] = null != oOld ? dataRow[oOld] : oDefinition.NotNull ? oColumn.DefaultValue : DBNull.Value;
                                    }
                                }
                                if (null != oOld)
                                {
                                    int iOrdinal = oOld.Ordinal;
                                    dataTable.Columns.Remove(oOld);
                                    oColumn.ColumnName = oDefinition.Name;
                                    oColumn.SetOrdinal(iOrdinal);
                                }
                                oColumn.AllowDBNull = !oDefinition.NotNull;
                                oColumn.MaxLength = oDefinition.MaxLength;
                                if (oDefinition.PrimaryKey)
                                {
                                    dataTable.PrimaryKey = new DataColumn[] { oColumn };
                                }
                            }
                            else if ("DROP" == strAction)
                            {
                                dataTable.Columns.Remove((String)arrDefinition[1]);
                            }
                            else if ("KEY" == strAction)
                            {
                                object[] arrKey = (object[])arrDefinition[1];
                                String[] arrNames = (String[])arrKey[1];
                                DataColumn[] arrColumns = new DataColumn[arrNames.Length];
                                for (int iIndex = 0; iIndex < arrNames.Length; iIndex++)
                                {
                                    arrColumns[iIndex] = dataTable.Columns[arrNames[iIndex]];
                                }
                                if ((Boolean)arrKey[2])
                                {
                                    dataTable.PrimaryKey = arrColumns;
                                }
                                else
                                {
                                    dataTable.Constraints.Add(new UniqueConstraint(arrColumns));
                                }
                                if (null != arrKey[0])
                                {
                                    KeyOf(dataTable, arrColumns).ConstraintName = (String)arrKey[0];
                                }
                            }
                            else
                            {
                                // DROP CONSTRAINT name, or DROP PRIMARY KEY.
                                Constraint oKey = null == arrDefinition[1] ?
                                    KeyOf(dataTable, dataTable.PrimaryKey) :
                                    dataTable.Constraints[(String)arrDefinition[1]];
                                if (null == oKey)
                                {
                                    throw new ArgumentException((String)arrDefinition[1]);
                                }
                                if (oKey is UniqueConstraint && ((UniqueConstraint)oKey).IsPrimaryKey)
                                {
                                    dataTable.PrimaryKey = null;
                                }
                                else
                                {
                                    dataTable.Constraints.Remove(oKey);
                                }
                            }
                        }
                    }
                    catch (Exception oError)
                    {
                        if (oError is ObroViaException)
                        {
                            throw;
                        }
                        Exception e = new Exception();
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS,
                            String.Format(new ObroViaRes().GetString(ObroViaRes.ERR_KDB_DEFINITION_FAILED), strTable, oError.Message),
                            e.Source, e.StackTrace);
                    }
                }

                /// <summary>
                /// This does the same dispatch as Connection.Execute and returns the number of the
                /// rows inserted, updated or deleted.
                /// </summary>
                public int ExecuteNonQuery()
                {
                    //
                    // Execute the DML SQL statement ...
                    //
                    if (SymbolTable.StmtTypeEnum.StmtUpdate ==
                        m_oSymbolTable.StatementType)
                    {
                        return UpdateDataSet();
                    }
                    else if (SymbolTable.StmtTypeEnum.StmtDelete ==
                        m_oSymbolTable.StatementType)
                    {
                        return DeleteFromDataSet();
                    }
                    else if (SymbolTable.StmtTypeEnum.StmtInsert ==
                            m_oSymbolTable.StatementType)
                    {
                        return InsertRowIntoDataSet();
                    }
                    else
                    {
                        Exception e = new Exception();
                        // Any other statement type is an error.
                        throw new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, "", e.Source, e.StackTrace);
                    }
                }

                /// <summary>
                /// This strips the enclosing single quotes, then collapses each doubled quote to
                /// one. For example, 'it''s' becomes it's and '''a''' becomes 'a'.
                /// </summary>
                public static String ElideSingleQuotes(String strStringLiteral)
                {
                    StringBuilder sb = new StringBuilder();
                    String strTrimInput = strStringLiteral.Substring(1, strStringLiteral.Length - 2);
                    Boolean bLastCharWasQuote = false;

                    for (int iIndex = 0; iIndex < strTrimInput.Length; iIndex++)
                    {
                        char cCharacter = strTrimInput[iIndex];
                        if ('\'' == cCharacter)
                        {
                            // The first quote of a pair is kept and the second is dropped. A lone
                            // quote is kept as it is.
                            if (bLastCharWasQuote)
                            {
                                // Reset the flag so that a third quote is treated as the start of
                                // a new pair.
                                bLastCharWasQuote = false;
                                //
                                // Stop appending, this represents the second
                                // single quote in a quote pair.
                                //
                            }
                            else
                            {
                                sb.Append(cCharacter);
                                // This remembers that the next quote is the second of a pair.
                                bLastCharWasQuote = true;
                            }
                        }
                        else
                        {
                            // Any ordinary character resets the quote-pair state.
                            sb.Append(cCharacter);
                            bLastCharWasQuote = false;
                        }
                    }
                    return sb.ToString();
                }
            }

            // *****************************************************************
            // struct TopRowCount 
            // *****************************************************************
            internal struct TopRowCount
            {
                private readonly Boolean    m_bHasTopTowCount;
                private readonly int        m_nTopRowCount;
                /// <summary>
                /// This constructor sets the TOP row count and marks it present.
                /// </summary>
                public TopRowCount(int nTopRowCount)
                {
                    // This constructor is used only for TOP, so the flag is set together with the
                    // count.
                    m_nTopRowCount = nTopRowCount;
                    m_bHasTopTowCount = true;
                }
                //
                // Properties
                //
                public Boolean HasTopRowCount
                {
                    // This is false for the default value of the struct.
                    get { return m_bHasTopTowCount; }
                }
                public int RowCount
                {
                    // This is zero for the default value of the struct.
                    get { return m_nTopRowCount; }
                }
            }
        }
        #endregion
    }
}
