''' <summary>
''' Dual COM interface for a document class whose name and description are read-only. Its form type
''' and index field collections offer no add or remove, so they change through the class's own
''' Create and Delete members.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("638CFFFD-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IDocumentClass
   ReadOnly Property Name() As String
   ReadOnly Property Description() As String
   ReadOnly Property FormTypes() As IFormTypes
   ReadOnly Property IndexFields() As IIndexFields
   ReadOnly Property TableDefinitions() As ITableDefinitions
   Sub CreateIndexField(ByVal strName As String, ByRef oFieldType As IFieldType)
   Sub DeleteIndexField(ByRef oIndexField As IIndexField)
   ''' <summary>
   ''' CreateFormType returns the new form type as an untyped Object, whereas the other Create
   ''' members here return nothing.
   ''' </summary>
   Function CreateFormType(ByVal strName As String) As Object
   Sub DeleteFormType(ByRef oFormType As IFormType)
   ''' <summary>
   ''' This takes the table name plus two index fields, both passed ByRef.
   ''' </summary>
   Sub CreateTableDefinition(ByVal strName As String, ByRef oIndexField As IIndexField, ByRef oNextIndexField As IIndexField)
   Sub DeleteTableDefinition(ByRef oTableDefinition As ITableDefinition)

End Interface
