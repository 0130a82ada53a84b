using System;
using System.Data;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Collections.Generic;
using Galtarix.IKfxDb;
using Galtarix.RENLETEC;
using Galtarix.RENLETEC.Xml;

namespace Galtarix.ObroVia
{
   /// <summary>
   /// Performs the serialization and deserialization of Galtarix datastore data from/to XML. This class cannot be inherited.
   /// </summary>
   /// <remarks>
   /// <p><u>Caution</u>: Import into SQL Server fails if tables in the import XML file include computed columns. This is an Microsoft SQL Server issue, for
   /// which no workaround is available. KFXDB does not create computed columns.</p>
   /// </remarks>
   /// <example>
   /// The following example exports the data for an AnyDoc asset class to an XML file:
   /// <code>// Create the table list
   /// #import "Galtarix.KfxDb.Interop.tlb"
   /// #import "Galtarix.IKfxDb.Interop.tlb"
   /// 
   /// Galtarix.KfxDb.KfxExportTables cExportTables;
   /// 
   /// cExportTables.AddTable("DocumentClass","DCName like '%RenleTec Test%'");
   /// cExportTables.AddTable("DocumentField","DFName like '%RenleTec Test%'");
   /// cExportTables.AddTable("DocumentClassField","DocumentClassID in (select DocumentClassID from DocumentClass WHERE DCName like '%RenleTec Test%')");
   /// 
   /// try
   /// {
   ///    // Export the table data to an XML file
   ///    Galtarix.KfxDb.KfxImportExportXml::ExportXml(Pool.DefaultConnection,"d:\temp\KfxExport.xml","RENLETEC Test Data",cExportTables,NULL);
   /// }
   /// catch( Galtarix.KfxDb.KfxDbException ex )
   /// {
   ///    // A KFXDB exception has occurred
   ///    // Output the exception using the ToString method
   ///    MessageBox.Show(ex.ToString());
   /// }
   /// </code>
   /// <para>The following example imports the data for an AnyDoc  asset class from an existing XML file into local database tables:</para>
   /// <code>// Create the table constraint
   /// #import "Galtarix.KfxDb.Interop.tlb"
   /// #import "Galtarix.IKfxDb.Interop.tlb"
   /// 
   /// Galtarix.KfxDb.KfxTableConstraint cTableConstraint;
   /// Galtarix.KfxDb.KfxTableConstraints cTableConstraints;
   /// 
   /// cTableConstraint.TableName = "DocumentClass";
   /// cTableConstraint.AddColumn("AltDCTemplateID");
   /// cTableConstraint.AddColumn("FolderID");
   /// cTableConstraint.AddColumn("DCScript");
   /// cTableConstraint.AddColumn("CreatedBy");
   /// cTableConstraint.AddColumn("EditedBy");
   /// cTableConstraints.Add(cTableConstraint);
   /// 
   /// cTableConstraint.TableName = "DocumentField";
   /// cTableConstraint.AddColumn("AltKeyDFTableID");
   /// cTableConstraint.AddColumn("AltKeyDFColumnID");
   /// cTableConstraint.AddColumn("CreatedBy");
   /// cTableConstraint.AddColumn("EditedBy");
   /// cTableConstraints.Add(cTableConstraint);
   /// 
   /// cTableConstraint.TableName = "DocumentClassField";
   /// cTableConstraint.AddColumn("AltDocClassID");
   /// cTableConstraint.AddColumn("AltDocFieldID");
   /// cTableConstraint.AddColumn("AltDocTypeID");
   /// cTableConstraints.Add(cTableConstraint);
   /// 
   /// try
   /// {
   ///    // Import data from the exported XML file
   ///    // Foreign keys referenced in the asset class/field tables will be updated with new generated ID values for the local database
   ///    // Note that updated backup files cannot be imported
   ///    Galtarix.KfxDb.KfxImportExportXml::ImportXml(Pool.DefaultConnection,"d:\temp\KfxExport.xml",false,NULL,cTableConstraints); 
   /// }
   /// catch( Galtarix.KfxDb.KfxDbException ex )
   /// {
   ///    // A KFXDB exception has occurred
   ///    // Output the exception using the ToString method
   ///    MessageBox.Show(ex.ToString());
   /// }
   /// </code>
   /// </example>
   internal sealed class KfxImportExportXml
   {
      private const Boolean cm_bWantReturn = false;

      private static KfxConfig s_oKfxConfig = new KfxConfig("CONFIG_KEY_PLACEHOLDER");

      /// <summary>
      /// Exports the data for the specified database table list to an XML file.
      /// </summary>
      /// <param name="oExportConnection">The connection to use for the export.</param>
      /// <param name="strFileName">The name of the export XML file.</param>
      /// <param name="strRootElementName">The name of the root XML element.</param>
      /// <param name="oExportTables">The list of tables to export.</param>
      /// <param name="oColumnValues">List of column names and values that override exported column values. Use <b>NULL</b> if no override is required.</param>
      /// <exception cref="KfxDbException">The table data cannot be exported.</exception>
      public static void ExportXml(IKfxConnection oExportConnection,String strFileName,String strRootElementName,IKfxExportTables oExportTables,IKfxColumnValues oColumnValues)
      {
         try 
         {
            using(DataSet oDataSet = new DataSet(strRootElementName))
            {
                KfxColumnValues oKfxColumnValues = (oColumnValues as KfxColumnValues) ?? new KfxColumnValues();

               // Add the table list
               foreach(KfxExportTable cTable in ((KfxExportTables)oExportTables).Tables)
               {
                  if( !oDataSet.Tables.Contains(cTable.TableName) )
                  {
                     AddTableDataToDataset(oDataSet,cTable,oExportTables,oExportConnection,oKfxColumnValues);
                  }
               }

               // write the dataset XML file
               oDataSet.WriteXml(strFileName,XmlWriteMode.WriteSchema);
            }
         }
         catch( Exception oEx )
         {
            KfxDbException.Raise((KfxDbErrorEnum)KfxDbErrors.KFXDB_E_CANNOT_EXPORT_XML,oEx);
         }
      }

      /// <summary>
      /// Imports the tables from an XML file into a database.
      /// </summary>
      /// <param name="oImportConnection">The connection to use during the import process.</param>
      /// <param name="strFileName">The name of the XML file to import.</param>
      /// <param name="bOverwrite">If <b>true</b> then existing table rows may be deleted before the XML data is imported.</param>
      /// <param name="oColumnValues">List of column names and values used to format or override the imported column values. May be <b>NULL</b>.</param>
      /// <param name="oTableConstraints">
      /// Recommended table constraint if the table import is inserting data into existing database tables. Some table column values must not be updated, e.g. primary key
      /// or folder ID columns.<p><b>Important</b>: a constraint cannot be assigned to primary key columns; their values are always updated with generated IDs.
      /// A <b>NULL</b> value may be used for this parameter in the following cases:</p>
      ///   <p>1) The tables will be imported into a new empty database</p>
      ///   <p>2) The tables contain no primary key, folder ID or page ID columns</p>
      /// <p><b>Note</b>: Primary key columns only include single column primary keys. The BatchField table includes a unique 3 column primary key
      /// (BatchID, FolderGUID, KeyIndex) but because this includes more than a single primary key column, it is optional to have the BatchID or FolderGUID clash
      /// resolved.</p>
      /// </param>
      /// <exception cref="KfxDbException">The table data cannot be imported.</exception>
      public static void ImportXml(IKfxConnection oImportConnection,String strFileName,Boolean bOverwrite,IKfxColumnValues oColumnValues,IKfxTableConstraints oTableConstraints)
      {
         try 
         {
            using(DataSet oDataSet = new DataSet()) 
            {
               // read the DataSet xml file
               oDataSet.ReadXml(strFileName, XmlReadMode.ReadSchema);

               // start a transaction
               Boolean bInTransaction = oImportConnection.IsInTransaction();
               if( !bInTransaction )
               {
                  oImportConnection.BeginTransaction();
               }

               try 
               {
                  if( bOverwrite )
                  {
                     // delete the existing table contents to be imported
                     DeleteExistingRows(oImportConnection,oDataSet,oColumnValues);
                  }

                  // insert the new rows
                  InsertDataSetRows(oImportConnection,oDataSet,oColumnValues,oTableConstraints);

                  // commit the insert rows
                  if( !bInTransaction )
                  {
                     oImportConnection.CommitTransaction();
                  }
               } 
               catch ( Exception oEx ) 
               {
                  if( !bInTransaction )
                  {
                     oImportConnection.RollbackTransaction();
                  }

                  // a statement execution error is handled by repeating
                  // the import with transaction cache retry disabled

                  if( !bInTransaction && IsStatementExecutionError(oEx) )
                  {
                     // for this one, just disable cache retries
                     // and start over in a new transaction

                     Boolean bRetrySetting = oImportConnection.TransactionCacheRetryEnabled;

                     try 
                     {
                        oImportConnection.TransactionCacheRetryEnabled = false;

                        oImportConnection.BeginTransaction();
                        try
                        {
                           if( bOverwrite )
                           {
                              // delete the existing table contents to be imported
                              DeleteExistingRows(oImportConnection,oDataSet,oColumnValues);
                           }

                           // insert the new rows
                           InsertDataSetRows(oImportConnection,oDataSet,oColumnValues,oTableConstraints);

                           oImportConnection.CommitTransaction();
                        }
                        catch
                        {
                           oImportConnection.RollbackTransaction();
                           throw;
                        }
                     }
                     finally
                     {
                        oImportConnection.TransactionCacheRetryEnabled = bRetrySetting;
                     }
                  }
                  else
                  {
                     // propagate other exceptions
                     throw;
                  }
               }
            }
         }
         catch( Exception oEx )
         {
            KfxDbException.Raise((KfxDbErrorEnum)KfxDbErrors.KFXDB_E_CANNOT_IMPORT_XML,oEx);
         }
      }

      private static Boolean IsStatementExecutionError(Exception oEx)
      {
         Boolean bFound = false;
         if( oEx is KfxDbException )
         {
            KfxDbException oKfxEx = ((KfxDbException)oEx);
            KfxDbErrors eKfxError = (KfxDbErrors)(oKfxEx.ErrorCode & 0xFFFF);
            bFound = (eKfxError == KfxDbErrors.KFXDB_E_CANNOT_EXECUTE_STMT);
         }
         return bFound;
      }

      private static void DeleteExistingRows(IKfxConnection oConnection,DataSet oDataSet,IKfxColumnValues oColumnValues)
      {
         if( oColumnValues == null )
         {
            oColumnValues = new KfxColumnValues();
         }

         String strDelim;
         foreach( DataTable oTable in oDataSet.Tables )
         {
            strDelim = "";
            if( oTable.PrimaryKey.Length == 1 )
            {
               // create a IN list of primary keys
               string strWhereClause = "";
               DataColumn oDataColumn = oTable.PrimaryKey[0];
               foreach (DataRow oDataRow in oTable.Rows)
               {
                  object oValue = oDataRow[oDataColumn.ColumnName];
                  string strFormattedValue = oColumnValues.Format(oTable.TableName,oDataColumn.ColumnName,oValue,oConnection.FormatterHelper);
                  strWhereClause += (strDelim + strFormattedValue);
                  strDelim = ",";
               }

               // delete the existing rows
               oConnection.Execute(string.Format("DELETE FROM {0} WHERE {1} IN ({2}) ",oTable.TableName,oTable.PrimaryKey[0].ColumnName,strWhereClause),cm_bWantReturn);
            }
            else
            {
               // delete the existing rows
               string strWhereClause = "";
               foreach (DataRow oDataRow in oTable.Rows)
               {
                  string strRowClause = "";
                  string strAndDelim = "";
                  foreach (DataColumn oCol in oTable.PrimaryKey)
                  {
                     object oValue = oDataRow[oCol.ColumnName];
                     string formattedValue = oColumnValues.Format(oTable.TableName,oCol.ColumnName,oValue,oConnection.FormatterHelper);
                     strRowClause += (strAndDelim + string.Format("{0} = {1} ",oCol.ColumnName,formattedValue));
                     strAndDelim = "AND ";
                  }
                  if( strRowClause.Length > 0 )
                  {
                     strWhereClause += (strDelim + "(" + strRowClause + ") ");
                     strDelim = "OR ";
                  }
               }

               // delete the existing rows
               if( strWhereClause.Length > 0 )
               {
                  oConnection.Execute(string.Format("DELETE FROM {0} WHERE {1}",oTable.TableName,strWhereClause),cm_bWantReturn);
               }
               else
               {
                  oConnection.Execute(string.Format("DELETE FROM {0}",oTable.TableName),cm_bWantReturn);
               }
            }
         }
      }

      private static void InsertDataSetRows(IKfxConnection oConnection,DataSet oDataSet,IKfxColumnValues oIKfxColumnValues,IKfxTableConstraints oIKfxTableConstraints)
      {
         // cast the caller's interface to the implementation class
         KfxTableConstraints oTableConstraints = (KfxTableConstraints)oIKfxTableConstraints;

         if( oIKfxColumnValues == null )
         {
            oIKfxColumnValues = new KfxColumnValues();
         }
         KfxColumnValues oColumnValues = (KfxColumnValues)oIKfxColumnValues;

         IKfxSQLFormatterHelper oFormatterHelper = oConnection.FormatterHelper;

         foreach( DataTable oDataTable in oDataSet.Tables )
         {
            string strTableName = oDataTable.TableName;
            System.Text.StringBuilder oInsertValue = new System.Text.StringBuilder();

            // add any new columns to the table
            List<string> oNewColumnsList = GetNewColumns(strTableName);

            // add to insert clause using all columns from the data set row
            foreach( DataColumn oColumn in oDataTable.Columns )
            {
               // add column name to INSERT statement
               string strColumnName = oColumn.ColumnName;
               string strFormattedColumnName = oFormatterHelper.FormatColumnName(strColumnName);
               oInsertValue.AppendFormat("{0},",strFormattedColumnName);

               // may have new columns to be added so these columns
               // cannot be in the new columns list
               if( oNewColumnsList.Count > 0 )
               {
                  int nIndex = oNewColumnsList.IndexOf(strFormattedColumnName.ToLower());
                  if( nIndex >= 0 )
                  {
                     oNewColumnsList.RemoveAt(nIndex);
                  }
               }
            }

            for( int i = 0;i < oNewColumnsList.Count;i++ )
            {
               oInsertValue.AppendFormat("{0},",oFormatterHelper.FormatColumnName(oNewColumnsList[i]));
            }

            oInsertValue.Remove(oInsertValue.Length-1,1);

            // get table column constraints, if any
            IKfxTableConstraint oTableConstraint = null;
            if( oTableConstraints != null && oTableConstraints.Count > 0 )
            {
               oTableConstraint = oTableConstraints.GetTableConstraint(strTableName);
            }

            // add all the rows
            foreach( DataRow oRow in oDataTable.Rows )
            {
               // this represents an INSERT statement
               // for each row using data set column
               // names and data set values
               KfxParameterList oParameterList = CreateBindParameterList(oConnection);
               string strInsertValue = "";
               string strDelim = "";

               // add data set columns
               foreach( DataColumn oColumn in oDataTable.Columns )
               {
                  string strColumnName = oColumn.ColumnName;
                  object oValue = ((oTableConstraint != null) && oTableConstraint.HasColumn(strColumnName)) ? DBNull.Value : oRow[strColumnName];

                  if( oValue != null && oValue.GetType() == typeof(DateTime) )
                  {
                     oValue = KfxDateTimeParser.AdjustDateTime((DateTime)oValue);
                  }

                  object oLookupValue = ColumnHasLookupValue(strColumnName) ? null : oValue;

                  // the column value
                  strInsertValue += (strDelim + AddValue(oColumnValues,oColumn,strTableName,oLookupValue,oValue,oFormatterHelper,oParameterList));
                  strDelim = ",";
               }

               if( oNewColumnsList != null && oNewColumnsList.Count > 0 )
               {
                  List<string> oDefaultValues = GetDefaultValues(oNewColumnsList);
                  
                  // add the new columns
                  for( int i = 0;i < oNewColumnsList.Count;i++ )
                  {
                     string strNewValue = "";
                     string strNewColumn = oNewColumnsList[i];
                     object oDefaultValue = oDefaultValues[i];
                     if( oParameterList != null )
                     {
                        KfxParameter oNewParameter = new KfxParameter(":v" + strNewColumn,oDefaultValue,GetNewColumnType(strTableName,strNewColumn),0,KfxParameterDirection.Input);
                        oParameterList.Add(oNewParameter);
                        strNewValue = oNewParameter.Name;
                     }
                     else
                     {
                        KfxDbDataTypeEnum eDataType = GetNewColumnType(strTableName,strNewColumn);
                        if( eDataType == KfxDbDataTypeEnum.KfxDataGuid || eDataType == KfxDbDataTypeEnum.KfxDataImageLarge || eDataType == KfxDbDataTypeEnum.KfxDataUniqueIdentifier || eDataType == KfxDbDataTypeEnum.KfxDataVarchar )
                        {
                           strNewValue = "'" + oDefaultValue.ToString() + "'";
                        }
                        else
                        {
                           strNewValue = oDefaultValue.ToString();
                        }
                     }
                     strInsertValue += (strDelim + strNewValue);
                     strDelim = ",";
                  }
               }

               // execute the insert
               if( strInsertValue.Length > 0 )
               {
                  // if no parameter list is defined it means
                  // that we are inserting row data using literal
                  // values
                  string strInsert = string.Format("INSERT INTO {0} ({1}) VALUES ({2})",strTableName,oInsertValue.ToString(),strInsertValue);
                  if( oParameterList != null )
                  {
                     oConnection.ExecuteStoredProc(strInsert,oParameterList,false,cm_bWantReturn);
                  }
                  else
                  {
                     oConnection.Execute(strInsert,cm_bWantReturn);
                  }
               }
            }
         }

         // now update any table columns with values
         // as defined in the table constraints

         if( oTableConstraints != null && oTableConstraints.Count > 0 )
         {
            // add set clause
            foreach( KfxTableConstraint oTableConstraint in oTableConstraints.GetTables() )
            {
               string strTableName = oTableConstraint.TableName;
               DataTable oDataTable = oDataSet.Tables[strTableName];

               foreach (DataRow oDataRow in oDataTable.Rows)
               {
                  KfxParameterList oParameterList = CreateBindParameterList(oConnection);

                  string strUpdateValue = "";
                  string strDelim = "SET ";

                  foreach( string strColumnName in oTableConstraint.Columns )
                  {
                     strUpdateValue += (strDelim + strColumnName + "=" + AddValue(oColumnValues,oDataTable.Columns[strColumnName],strTableName,null,oDataRow[strColumnName],oFormatterHelper,oParameterList));
                     strDelim = ",";
                  }

                  if( strUpdateValue.Length > 0 )
                  {
                     // add where clause
                     string[] strPrimaryKeyColumns = oTableConstraint.GetPrimaryKeyColumns();
                     string strUpdate = string.Format("UPDATE {0} {1}",strTableName,strUpdateValue);
                     strDelim = " WHERE ";
                     foreach( string strPrimaryKeyColumn in strPrimaryKeyColumns )
                     {
                        strUpdate += strDelim;
                        strUpdate += string.Format("{0}={1}",strPrimaryKeyColumn,AddValue(oColumnValues,oDataTable.Columns[strPrimaryKeyColumn],strTableName,null,oDataRow[strPrimaryKeyColumn],oFormatterHelper,oParameterList));
                        strDelim = " AND ";
                     }

                     // execute the update
                     if( oParameterList != null )
                     {
                        oConnection.ExecuteStoredProc(strUpdate,oParameterList,false,cm_bWantReturn);
                     }
                     else
                     {
                        oConnection.Execute(strUpdate,cm_bWantReturn);
                     }
                  }
               }
            }
         }
      }

      private static KfxParameterList CreateBindParameterList(IKfxConnection oConnection)
      {
         Boolean bUseBindParameterList = (oConnection.ConnectionType == KfxConnectionTypeEnum.KfxConnectionOracle);
         if( bUseBindParameterList )
         {
            return new KfxParameterList();
         }

         return null;
      }

      private static String AddValue(KfxColumnValues oColValues,DataColumn oDataColumn,String strTableName,Object oLookupValue,Object oItem,IKfxSQLFormatterHelper oFormatterHelper,IKfxParameterList oParameterList)
      {
         if( oParameterList != null )
         {
            object oValue = oColValues.GetValue(strTableName,oDataColumn.ColumnName,oLookupValue,oItem);
            int nLength = oDataColumn.MaxLength;
            if( nLength < 0 && oValue != null )
            {
               nLength = oValue.ToString().Length;
            }
            nLength = Math.Max(nLength,1);

            KfxParameter oParameter = new KfxParameter(":v" + oDataColumn.ColumnName,oValue,GetKfxDataType(oDataColumn.DataType),nLength,KfxParameterDirection.Input);
            oParameterList.Add(oParameter);
            return oParameter.Name;
         }
         return oColValues.Format(strTableName,oDataColumn.ColumnName,oLookupValue,oItem,oFormatterHelper);
      }

      private static KfxDbDataTypeEnum GetKfxDataType(Type type)
      {
         string strTypeName = type.Name;

         switch(strTypeName.ToLowerInvariant())
         {
            case "boolean":
               return KfxDbDataTypeEnum.KfxDataBit;

            case "datetime":
               return KfxDbDataTypeEnum.KfxDataDateTime;

            case "string":
               return KfxDbDataTypeEnum.KfxDataVarchar;

            case "byte":
               return KfxDbDataTypeEnum.KfxDataTinyInt;

            case "int8":
               return KfxDbDataTypeEnum.KfxDataTinyInt;

            case "integer":
               return KfxDbDataTypeEnum.KfxDataSmallInt;

            case "int16":
               return KfxDbDataTypeEnum.KfxDataSmallInt;

            case "short":
               return KfxDbDataTypeEnum.KfxDataSmallInt;

            case "int32":
               return KfxDbDataTypeEnum.KfxDataInt;

            case "int":
               return KfxDbDataTypeEnum.KfxDataInt;

            case "long":
               return KfxDbDataTypeEnum.KfxDataBigInt;

            case "single": /* float */
               return KfxDbDataTypeEnum.KfxDataFloat;

            case "float":
               return KfxDbDataTypeEnum.KfxDataFloat;

            case "double":
               return KfxDbDataTypeEnum.KfxDataReal;
         }

         return KfxDbDataTypeEnum.KfxDataVarchar;
      }

      private static Type GetDataSetType(KfxDbDataTypeEnum eKfxType)
      {
         KfxDbDataTypeEnum eDataType = eKfxType;
         switch( eDataType )
         {
            case KfxDbDataTypeEnum.KfxDataVarchar:
               return typeof(string);

            case KfxDbDataTypeEnum.KfxDataBit:
               return typeof(bool);

            case KfxDbDataTypeEnum.KfxDataTinyInt:
               return typeof(byte);

            case KfxDbDataTypeEnum.KfxDataSmallInt:
               return typeof(short);

            case KfxDbDataTypeEnum.KfxDataInt:
               return typeof(int);

            case KfxDbDataTypeEnum.KfxDataBigInt:
               return typeof(long);

            case KfxDbDataTypeEnum.KfxDataDateTime:
               return typeof(DateTime);

            case KfxDbDataTypeEnum.KfxDataFloat:
               return typeof(float);

            case KfxDbDataTypeEnum.KfxDataReal:
               return typeof(double);

            default:
               return typeof(string);
         }
      }

      private static void AddTableDataToDataset(DataSet oDataSet,KfxExportTable oTable,IKfxExportTables oKfxTables,IKfxConnection oExportConnection,KfxColumnValues oKfxColumnValues)
      {
          object outputValue = null ;
         string strStatement = oKfxTables.FormatExportStatement(oTable);
         IKfxDataReader oReader;

         KfxParameterList oParameterList = CreateBindParameterList(oExportConnection);

         // special case: bind a literal BatchID value as a parameter
         Match oMatch = Regex.Match(strStatement,@"WHERE BatchID\s*=\s*(\d+)",RegexOptions.IgnoreCase);
         if( oMatch.Success && oParameterList != null )
         {
            string strValue = oMatch.Groups[1].Value;
            string strParameterValue = ":vBatchID";
            KfxParameter oParameter = new KfxParameter(strParameterValue,strValue,KfxDbDataTypeEnum.KfxDataReal,strValue.Length,KfxParameterDirection.Input);
            oParameterList.Add(oParameter);

            strStatement = Regex.Replace(strStatement,@"WHERE BatchID = \d+","WHERE BatchID = " + strParameterValue,RegexOptions.IgnoreCase);

            oReader = oExportConnection.GetDataReaderFromStoredPro(strStatement,oParameterList,false);
         }
         else
         {
            oReader = oExportConnection.GetDataReader(strStatement);
         }

         try 
         {
            int nFields = oReader.GetFieldCount();
            DataTable oDataTable = new DataTable(oTable.TableName);
            for(int nField = 0;nField < nFields;nField++) 
            {
               string strFieldName = oTable.GetFieldName(nField);

               // on the export, any SQL statement select columns may be formatted using
               // brackets, e.g. for MS SQL formatted with []
               // need to remove [] formatting and need to retain spaces in column names
               strFieldName = KfxImportExportXml.RemoveFieldFormat(oExportConnection,strFieldName);

               // add the column to the datatable using KFX null overrides, e.g. a null string in KFX
               // will be "" and not DBNull.Value 
               oDataTable.Columns.Add(strFieldName,GetDataSetType(oReader.GetFieldDataType(nField)));
            }

            while( !oReader.IsEOF() ) 
            {
               object[] itemArray = new object[nFields];
               for( int nField = 0; nField < nFields; nField++ ) 
               {
                  outputValue = oReader.GetFieldValue(nField);

                  // get the field name
                  string strFieldName = oTable.GetFieldName(nField);

                  // on the export, any SQL statement select columns may be formatted using
                  // brackets, e.g. for MS SQL formatted with []
                  // remove [] formatting and retain spaces in column names
                  strFieldName = KfxImportExportXml.RemoveFieldFormat(oExportConnection,strFieldName);

                  // adjust any datetime values
                  KfxDbDataTypeEnum eDataType = oReader.GetFieldDataType(nField);
                  if( eDataType == KfxDbDataTypeEnum.KfxDataDateTime && outputValue != DBNull.Value )
                  {
                     outputValue = KfxDateTimeParser.AdjustDateTime((DateTime)outputValue);
                  }

                  // export a DBNull.Value if the field value specified has no value
                  if( outputValue == DBNull.Value )
                  {
                     outputValue = KfxSQLFormatter.FormatNullValue(outputValue,eDataType);
                  }

                  // export a column value from the specified table if there is an entry in the table column values that override the value specified
                  // NOTE: using configured items here, not KFX data type values
                  itemArray[ nField ] = oKfxColumnValues.GetValue(oTable.TableName,strFieldName,outputValue,outputValue);
               }
               oDataTable.LoadDataRow(itemArray, true);
               oReader.MoveNextRow();
            }
            oDataSet.Tables.Add(oDataTable);
         } 
         finally 
         {
            oReader.CloseReader();
         }
      }

      private static String RemoveFieldFormat(IKfxConnection oExportConnection,String strFieldName)
      {
         // the field name can be formatted because the SQL syntax allows it (e.g. [FOLDERGUID])
         // and such a name is not valid as an XML element name, which prevents serialization of the DataSet

         // if the call did not pass any connection information, the field format cannot be deduced
         // so the strFieldName is returned unformatted
         if( oExportConnection == null || strFieldName == null )
         {
            return strFieldName;
         }

         // remove field syntax formatting if the field was selected with the [] optional syntax
         KfxConnectionTypeEnum eConnectionType = oExportConnection.ConnectionType;
         if( eConnectionType == KfxConnectionTypeEnum.KfxConnectionSqlNative1 || eConnectionType == KfxConnectionTypeEnum.KfxConnectionSqlNativeOdbc )
         {
            return strFieldName.Trim("[]".ToCharArray());
         }

         return strFieldName;
      }

      private static Boolean ColumnHasLookupValue(String strColumnName)
      {
         return (String.Compare(strColumnName,"BatchID",StringComparison.OrdinalIgnoreCase)==0) ||
                (String.Compare(strColumnName,"ExternalBatchID",StringComparison.OrdinalIgnoreCase)==0);
      }

      // adding columns manually to the imported DataSet is acceptable
      // because the columns to add are fixed and the columns should not
      // be added to the XML file being exported

      private static List<string> GetNewColumns(String strTableName)
      {
         List<string> oNewColumnsList = new List<string>();

         // in 3.0, the BatchFolder folderguid must be added
         // in 3.0, the BatchPage pageguid must be added
         // BatchPage.SegID and BatchPage.PageID were not added because there is a link table containing those columns
         if( String.Compare(strTableName,"BatchFolder",true) == 0 )
         {
            // folder guid needs to be added and assigned a value
            oNewColumnsList.Add("folderguid");
         }
         else if( String.Compare(strTableName,"BatchPage",true) == 0 )
         {
            // page guid needs to be added and assigned a value
            oNewColumnsList.Add("pageguid");
         }

         return oNewColumnsList;
      }

      private static List<string> GetDefaultValues(List<string> oNewColumnsList)
      {
         List<string> oDefailtValuesList = new List<string>();
         for( int i = 0;i < oNewColumnsList.Count;i++ )
         {
            if( String.Compare(oNewColumnsList[i],"FolderGUID",true) == 0 || 
                String.Compare(oNewColumnsList[i],"PageGUID",true) == 0 )
            {
               // create a guid string in the braced format
               string strGuid = Guid.NewGuid().ToString("B");
               oDefailtValuesList.Add(strGuid);
            }
         }

         return oDefailtValuesList;
      }

      private static KfxDbDataTypeEnum GetNewColumnType(String strTableName,String strColumnName)
      {
         KfxDbDataTypeEnum eDataType = KfxDbDataTypeEnum.KfxDataInt;

         if( String.Compare(strTableName,"BatchFolder",true) == 0 )
         {
            if( String.Compare(strColumnName,"folderguid",true) == 0 )
            {
               eDataType = KfxDbDataTypeEnum.KfxDataGuid;
            }
         }
         else if( String.Compare(strTableName,"BatchPage",true) == 0 )
         {
            if( String.Compare(strColumnName,"pageguid",true) == 0 )
            {
               eDataType = KfxDbDataTypeEnum.KfxDataGuid;
            }
         }

         return eDataType;
      }
   }
}
