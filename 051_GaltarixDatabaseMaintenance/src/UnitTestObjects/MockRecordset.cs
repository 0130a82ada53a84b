/*
 * Emulates a KdoRecordset in memory for tests. AddNew appends an empty row and makes it current,
 * and set_FieldValue, get_FieldValueLong and get_FieldValueString read and write that row's field
 * dictionary. MoveFirst, MoveNext and EOF walk the rows by index. Update only marks the current
 * row, and IsUpdated reports that mark, so a test can check that values were written and then
 * committed in that order. Members outside this path throw NotImplementedException.
 */
using System;
using System.Collections.Generic;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.UnitTestObjects
{
   internal class MockRecordset : KdoRecordset, IKdoRecordset
   {
      /// <summary>
      /// One row holds field values keyed by whatever object the caller passes as the field, so a
      /// name and an index are separate keys. Its flag is true only after Update with no later
      /// set_FieldValue.
      /// </summary>
      private class Row
      {
         public Dictionary<object, object> Values
         {
            get
            {
               return m_oValues;
            }
         }

         public bool IsUpdated
         {
            get
            {
               return m_bIsUpdated;
            }
            set
            {
               m_bIsUpdated = value;
            }
         }

         private bool m_bIsUpdated;
         private Dictionary<object,object> m_oValues = new Dictionary<object,object>();
      }

      /// <summary>
      /// Appends an empty row and moves to it. With two existing rows the new one gets index 2 and
      /// becomes current, so the following set_FieldValue calls fill it.
      /// </summary>
      public void AddNew()
      {
         Row rNewRow = new Row();
         m_oValues.Add(rNewRow);
         m_nCurrentRow = m_oValues.Count - 1;
      }

      public bool BOF
      {
         get { throw new NotImplementedException(); }
      }

      public string ParentIDFieldName
      {
         get { throw new NotImplementedException(); }
      }

      public KdoBookmark Bookmark
      {
         get
         {
            throw new NotImplementedException();
         }
         set
         {
            throw new NotImplementedException();
         }
      }

      public void CancelUpdate()
      {
         throw new NotImplementedException();
      }

      public void Close()
      {
         throw new NotImplementedException();
      }

      public void Delete()
      {
         throw new NotImplementedException();
      }

      /// <summary>
      /// True when the cursor is at or past RowCount, or when there are no rows. Before any AddNew
      /// or MoveFirst the cursor is -1, so with rows present EOF is false although no row is
      /// current.
      /// </summary>
      public bool EOF
      {
          get { return m_nCurrentRow >= RowCount || RowCount == 0; }
      }

      public void Edit()
      {
         throw new NotImplementedException();        
      }

      public int FieldCount
      {
         get { throw new NotImplementedException(); }
      }

      public void Index(string bstrIDFieldName, string bstrPIDFieldName, string bstrOrderNumFieldName)
      {
         throw new NotImplementedException();
      }

      public int IndexedDeleteChildren(int lParentID)
      {
         throw new NotImplementedException();
      }

      public int IndexedGetChildCount(int lParentID)
      {
         throw new NotImplementedException();
      }

      public void IndexedMoveChildTo(int lParentID, int lOrderNumber)
      {
         throw new NotImplementedException();
      }

      public KdoRecordset IndexedOpenChildRecordset(int lParentID)
      {
         throw new NotImplementedException();
      }

      public KdoRecordset IndexedOpenIDRecordset(int lID)
      {
         throw new NotImplementedException();
      }

      public KdoRecordset IndexedOpenRecursiveRecordset(int lParentID)
      {
         throw new NotImplementedException();
      }

      /// <summary>
      /// Sets the cursor to 0 even on an empty set. EOF then reports true through the RowCount == 0
      /// test, while CurrentRow would throw.
      /// </summary>
      public void MoveFirst()
      {
         m_nCurrentRow = 0;
      }

      public void MoveLast()
      {
         throw new NotImplementedException();
      }

      /// <summary>
      /// Clamps at RowCount, one past the last row. With 2 rows, moving from 1 to 2 makes EOF true,
      /// and further calls stay at 2.
      /// </summary>
      public void MoveNext()
      {
          m_nCurrentRow = Math.Min(m_nCurrentRow + 1, RowCount);
      }

      public void MovePrevious()
      {
         throw new NotImplementedException();
      }

      public void Paste(KdoRecordset pRecordsetSource)
      {
         throw new NotImplementedException();
      }

      public int RowCount
      {
         get { return m_oValues.Count; }
      }

      public void SetKdoRecordset(ref object pKdoRecordset)
      {
         throw new NotImplementedException();
      }

      public string Table
      {
         get
         {
            throw new NotImplementedException();
         }
         set
         {
            throw new NotImplementedException();
         }
      }

      /// <summary>
      /// Only sets the current row's flag. Values were already stored by set_FieldValue, so nothing
      /// is copied or saved here.
      /// </summary>
      public void Update()
      {
         CurrentRow.IsUpdated = true;
      }

      public string get_Blob(string bstrField)
      {
         throw new NotImplementedException();
      }

      public object get_FieldValue(object varField)
      {
         throw new NotImplementedException();
      }

      /// <summary>
      /// Unboxes the stored value as int. A value stored as another type such as long throws
      /// InvalidCastException, and a field never set throws KeyNotFoundException.
      /// </summary>
      public int get_FieldValueLong(object varField)
      {
         return (int)CurrentRow.Values[varField];        
      }

      public short get_FieldValueShort(object varField)
      {
         throw new NotImplementedException();
      }

      public string get_FieldValueString(object varField)
      {
          return (string)CurrentRow.Values[varField];
      }

      public void set_Blob(string bstrField, string pVal)
      {
         throw new NotImplementedException();
      }

      /// <summary>
      /// Stores or overwrites the value and clears the flag, so a row counts as updated only if
      /// Update follows its last write.
      /// </summary>
      public void set_FieldValue(object varField, object pVal)
      {
          CurrentRow.Values[varField] = pVal;
          CurrentRow.IsUpdated = false;
      }

      public void RuntimeCopy(KdoRecordset rSourceRecordset)
      {
         throw new NotImplementedException();
      }

      public string get_FieldName(int nIndex)
      {
         throw new NotImplementedException();
      }

      /// <summary>
      /// Indexes the row list directly, so a cursor of -1, or RowCount after MoveNext past the end,
      /// throws ArgumentOutOfRangeException.
      /// </summary>
      private Row CurrentRow
      {
         get
         {
            return m_oValues[m_nCurrentRow];
         }
      }

      public bool IsUpdated
      {
         get { return CurrentRow.IsUpdated; }
      }

      /// <summary>
      /// -1 means no current row until AddNew or MoveFirst runs.
      /// </summary>
      private int m_nCurrentRow = -1;
      private List<Row> m_oValues = new List<Row>();
   }
}
