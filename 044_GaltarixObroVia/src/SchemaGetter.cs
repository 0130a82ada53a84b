using System;
using System.Collections.Specialized;
using Galtarix.IObroVia;

namespace Galtarix.ObroVia
{
  //--------------------------------------------------------------------
  /// <summary>
  /// Obtains all of the schema information from the DBMS and returns
  /// it to the caller. The protected virtual String variables should 
  /// be overridden from the superclass ObroViaSchemaGetter.
  /// </summary>
  //--------------------------------------------------------------------
  public class SchemaGetter : ISchemaGetter
  {
    private IDorvolinConnection m_oConnection;    

    /// <summary>
    /// Constructor requires a connection object to obtain the DBMS information.
    /// </summary>
    /// <param name="oConnection">An opened connection object</param>
    public SchemaGetter( IDorvolinConnection oConnection )
    {
      m_oConnection = oConnection;
    }

    //------------------------------------------------------------------
    /// <summary>
    /// Controls how different types of schema information are obtained
    /// </summary>
    /// <returns>A list of schema information</returns>
    //------------------------------------------------------------------
    public string[] GetSchema()
    {
      string[] strResult = null;
      // A connection that is already open is left open. One that this method opens is always
      // closed, even if the dump throws.
      bool bIsOpen =  Connection.IsOpen();

      if ( bIsOpen == true )
      {
        strResult =  DumpSchema();
      }
      else
      {
        try
        {
          Connection.Open();
          strResult = DumpSchema();
        }
        finally
        {
          Connection.Close();
        }
      }

      return strResult; 
    }

    ///<summary>
    /// The select statement on foreign keys
    ///</summary>
    protected virtual String SqlSelectFKs
    {
      // An empty query means the section is skipped; subclasses supply the real SQL.
      get{ return ""; }
    }

    ///<summary>
    /// The select statement on tables
    ///</summary>
    protected virtual String SqlSelectTables
    {
      get{ return ""; }
    }

    ///<summary>
    /// The select statement on columns
    ///</summary>
    protected virtual String SqlSelectColumns
    {
      get{ return ""; }
    }

    ///<summary>
    /// The select statement on primary keys
    ///</summary>
    protected virtual String SqlSelectPrimaryKeys
    {
      get{ return ""; }
    }

    ///<summary>
    /// The select statement on indices
    ///</summary>
    protected virtual String SqlSelectIndices
    {
      get{ return ""; }
    }

    ///<summary>
    /// The select statement on procedures
    ///</summary>
    protected virtual String SqlSelectStoredProcedures
    {
      get{ return ""; }
    }

    ///<summary>
    /// The select statement on stored procedure
    ///</summary>
    protected virtual String SqlSelectParemeters
    {
      get{ return ""; }
    }

    ///<summary>
    /// The select statement on triggers
    ///</summary>
    protected virtual String SqlSelectTriggers
    {
      get{ return ""; }
    }

    //------------------------------------------------------------------
    /// <summary>
    /// Obtains schema information, handling any errors
    /// </summary>
    /// <returns>An array of strings containing the schema information.</returns>
    //------------------------------------------------------------------
    protected String[] DumpSchema()
    {
      String[] arrResult = null;
      StringCollection arrSchema = new StringCollection();

      // The output starts with a local timestamp and a blank line, then one block per section.
      arrSchema.Add( DateTime.Now.ToString() );
      arrSchema.Add( "" );
      try
      {
        DumpSchema("Tables", SqlSelectTables, ref arrSchema);
        DumpSchema("Columns", SqlSelectColumns, ref arrSchema);
        DumpSchema("PrimaryKeys", SqlSelectPrimaryKeys, ref arrSchema);
        DumpSchema("ForeignKeys", SqlSelectFKs, ref arrSchema);
        DumpSchema("Indexes", SqlSelectIndices, ref arrSchema);
        DumpSchema("Stored Procedures", SqlSelectStoredProcedures, ref arrSchema);
        DumpSchema("ProcedureParameters", SqlSelectParemeters, ref arrSchema);
        DumpSchema("Triggers", SqlSelectTriggers, ref arrSchema);

        arrResult = new String[arrSchema.Count];
        arrSchema.CopyTo(arrResult, 0);
      }
      catch (Exception ex)
      {
        // Raise throws, so a failure never returns a partial or null result.
        ObroViaException.Raise(ObroViaErrorEnum.ObroVia_Err_SchemaInfoRetrieveFail, ex);
      }

      return arrResult;
    }

    //------------------------------------------------------------------
    /// <summary>
    /// Dump the schema
    /// </summary>
    /// <param name="strTitle">The title of the schema</param>
    /// <param name="strSQL">The SQL used</param>
    /// <param name="oSchema">The array to add the results to </param>
    //------------------------------------------------------------------
    private void DumpSchema(string strTitle, string strSQL, ref StringCollection oSchema)
    {
      IDorvolinDataReader oDataReader = null;
      int nCount;

      // For an empty query the section is left out entirely, title included.
      if ( strSQL.Length > 0 )
      { 
        oSchema.Add( "*** " + strTitle + " ***" );
        oSchema.Add( "" );

        oDataReader = Connection.GetDataReader( strSQL );

        // Each row is written as "name: value" lines, followed by a blank line.
        while ( !oDataReader.IsEOF() )
        {
          nCount = oDataReader.GetFieldCount();
          for ( int n = 0; n < nCount; ++n )
          {
            oSchema.Add( oDataReader.GetFieldName( n ) + 
              ": " + 
              oDataReader.GetFieldValue( n ) );
          }
          oSchema.Add( "" );
          oDataReader.MoveNextRow();
        }
        // The reader is not closed if reading throws partway through.
        oDataReader.CloseReader();
      }
    }

    private IDorvolinConnection Connection
    {
      get{ return m_oConnection; }
    }
  }
}
