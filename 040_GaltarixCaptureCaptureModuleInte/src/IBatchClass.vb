' Gives a read-only description of a batch class; IApplication.CreateBatch takes one, and
' IBatch.BatchClass and IBatchNameCreator.BatchClass return one.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC3C-EB60-11E1-9374-005056C00008")> _
Public Interface IBatchClass
    ReadOnly Property Name() As String
    ReadOnly Property Description() As String
    ReadOnly Property PublishTime() As Date
    ReadOnly Property XmlFile() As String
End Interface
