using System;
using System.Collections;
using System.Runtime.InteropServices;
using Galtarix.IKfxDb;

namespace Galtarix.ObroVia
{
   /// <summary>
   /// Represents a Galtarix datastore table constraint.
   /// </summary>
   [ComVisible(true)]
   [ProgId("KfxDb.KfxTableConstraint")]
   [Guid("A1C62F3E-E3A4-4a53-B3E7-0D16F2459E5A")]
   [ClassInterface(ClassInterfaceType.None)]
   public class KfxTableConstraint : IKfxTableConstraint
   {
      private String m_strTableName = "";
      private Hashtable m_oPrimaryKeyColumns = new Hashtable();
      private Hashtable m_oColumns = new Hashtable();

      /// <summary>
      /// The table name the table constraint is related to.
      /// </summary>
      public String TableName
      {
         get { return m_strTableName; }
         set { m_strTableName = value; }
      }

      /// <summary>
      /// The columns in the constraint list.
      /// </summary>
      public ICollection Columns
      {
         get
         {
            return m_oColumns.Values;
         }
      }

      /// <summary>
      /// Adds a table column to the constraint list.
      /// </summary>
      /// <param name="strColumnName">The column name. Each column can only be represented once.</param>
      public void AddColumn(String strColumnName)
      {
         if( !m_oColumns.ContainsKey(strColumnName) )
         {
            m_oColumns.Add(strColumnName,strColumnName);
         }
      }

      /// <summary>
      /// Returns true if the table constraints contains the column name else false.
      /// </summary>
      public Boolean HasColumn(String strColumnName)
      {
         return m_oColumns.ContainsKey(strColumnName);
      }

      /// <summary>
      /// Adds a primary key column to the constraint list.
      /// </summary>
      /// <param name="strPrimaryKeyColumnName">The primary key column name. Each primary key column can be represented only once.</param>
      public void AddPrimaryKeyColumn(String strPrimaryKeyColumnName)
      {
         if( !m_oPrimaryKeyColumns.ContainsKey(strPrimaryKeyColumnName) )
         {
            m_oPrimaryKeyColumns.Add(strPrimaryKeyColumnName,strPrimaryKeyColumnName);
         }
      }

      /// <summary>
      /// Returns the table constraint primary key columns as an array.
      /// </summary>
      /// <returns>A String array containing the primary key columns.</returns>
      public String[] GetPrimaryKeyColumns()
      {
         String[] items = new String[m_oPrimaryKeyColumns.Values.Count];
         int n = 0;
         foreach(String strColumnName in m_oPrimaryKeyColumns.Values)
         {
            items[n] = strColumnName;
            n++;
         }

         return items;
      }
   }
}
