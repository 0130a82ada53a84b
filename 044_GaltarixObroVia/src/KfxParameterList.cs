using System;
using System.Runtime.InteropServices;
using System.Collections;
using System.Text;
using Galtarix.IKfxDb;

namespace Galtarix.ObroVia 
{
   /// <summary>
   /// Contains a list of Galtarix datastore stored procedure parameters.
   /// </summary>
   /// <remarks>
   /// <p>Oracle PL/SQL uses the BindByName calling convention for stored procedure parameters. Within a SQL statement, parameter names must start with a
   /// colon (:) and can include only a-z, A-Z, 0-9, _, $, and # characters. All other characters must be removed.</p>
   /// </remarks>
   /// <example>
   /// The following example creates an IN stored procedure parameter list of two parameters and calls a stored procedure that adds a folder type to the datastore.
   /// <code>// Create a parameter list
   /// #import "Galtarix.KfxDb.Interop.tlb"
   /// #import "Galtarix.IKfxDb.Interop.tlb"
   /// 
   /// _variant_t vFolderTypeID = 100;
   /// _variant_t vFolderTypeName = "Test Type";
   /// 
   /// Galtarix.KfxDb.KfxParameterList cParameterList;
   /// cParameterList.Add("vFolderTypeID",vFolderTypeID,Galtarix.IKfxDb.KfxDbDataTypeEnum.KfxDataInt);
   /// cParameterList.Add("vFolderTypeName",vFolderTypeName,Galtarix.IKfxDb.KfxDbDataTypeEnum.KfxDataVarchar,0);
   /// 
   /// try
   /// {
   ///    Pool.DefaultConnection.ExecuteStoredProc("spKfxFolderTypeAdd",cParameterList,FALSE);
   /// }
   /// catch( KfxDbException ex )
   /// {
   ///    // A KFXDB exception has occurred
   ///    // Output the exception using the ToString method
   ///    TRACE(ex.ToString());
   /// }
   /// </code>
   /// </example>
   [ComVisible(true)]
   [ProgId("KfxDb.KfxParameterList")]
   [Guid("AC06FDDD-5340-4823-A84F-B0FB0C0CFCB5")]
   [ClassInterface(ClassInterfaceType.None)]
   public class KfxParameterList : IKfxParameterList
   {
      private ArrayList m_oList;
      private Boolean m_bHasOutParameter;
      private int m_nSize;

      /// <summary>
      /// Instantiates a new KfxParameterList object.
      /// </summary>
      public KfxParameterList()
      {
         m_oList = new ArrayList();
      }

      /// <summary>
      /// Returns the number of parameters in the list.
      /// </summary>
      public int Count
      {
         get 
         { 
            return m_oList.Count;
         }
      }

      /// <summary>
      /// Adds a parameter to the list.
      /// </summary>
      /// <param name="oParameter">The parameter to add.</param>
      public void Add(IKfxParameter oParameter)
      {
         if( oParameter.Direction == KfxParameterDirection.Output || oParameter.Direction == KfxParameterDirection.InputOutput )
         {
            m_bHasOutParameter = true;
         }
         m_oList.Add(oParameter);
         m_nSize += oParameter.Length;
      }

      /// <summary>
      /// Gets a parameter from the list.
      /// </summary>
      /// <param name="nIndex">The zero-based parameter index.</param>
      public IKfxParameter this[ int nIndex ]
      {
         get { return (IKfxParameter)m_oList[nIndex]; }
      }

      /// <summary>
      /// Gets a named parameter from the list.
      /// </summary>
      /// <param name="strName">The parameter name.</param>
      public IKfxParameter GetParameter(String strName)
      {
         for(int i=0;i<m_oList.Count;i++)
         {
            if( strName.ToLower().CompareTo(this[i].Name.ToLower()) == 0 )
            {
               return this[i];
            }
         }
         return null;
      }

      /// <summary>
      /// Returns TRUE if the list contains an output parameter.
      /// </summary>
      public Boolean HasOutParameter
      {
         get 
         {
            return m_bHasOutParameter;
         }
      }

      /// <summary>
      /// Returns the total size of the parameters in the list.
      /// </summary>
      public int TransactionCacheSize
      {
         get 
         {
            return m_nSize;
         }
      }

      /// <summary>
      /// Returns a formatted parameter string suitable for diagnostic trace output.
      /// </summary>
      public override String ToString()
      {
         StringBuilder strParam = new StringBuilder();
         String strDelim = "";
     
         foreach( IKfxParameter oParameter in m_oList )
         {
            strParam.AppendFormat("{0}{1}",strDelim,oParameter.ToString());
            strDelim = ", ";
         }

         return strParam.ToString();
      }
   }
}
