' Wraps the root ImportSession data element: it loads and saves the whole XML file, exposes
' session attributes such as credentials, the delete-on-error flag, log file name and last error,
' and builds wrappers for the Batch children under Batches. Call LoadFromFile first, since every
' accessor reads the element it fills, and SaveToFile afterwards to persist changes made through
' the element wrappers.
Imports Galtarix.RENLETEC.Xml

Friend Class clsImportSessionElement
    Inherits clsXmlAIElement

#Region "Accessors"

    Public Property XmlString() As String
        Get
            Return DataElement.GetXmlString()
        End Get
        Set(ByVal value As String)
            DataElement.SetXmlString(value)
        End Set
    End Property

    Public ReadOnly Property UserID() As String
        Get
            Return DataElement.GetStringAttribute("UserID")
        End Get
    End Property

    Public ReadOnly Property Password() As String
        Get
            Return DataElement.GetStringAttribute("Password")
        End Get
    End Property

    ''' <summary>
    ''' Lets callers tell whether a Password attribute was given at all, separately from its value.
    ''' </summary>
    Public ReadOnly Property PasswordSet() As Boolean
        Get
            Return DataElement.AttributeExists("Password")
        End Get
    End Property

    Public ReadOnly Property DeleteBatchOnError() As Boolean
        Get
            Return DataElement.GetBooleanAttribute("DeleteBatchOnError")
        End Get
    End Property

    ''' <summary>
    ''' Distinguishes a missing DeleteBatchOnError attribute from a present one, so callers can keep
    ''' their own default when it is absent.
    ''' </summary>
    Public ReadOnly Property DeleteBatchOnErrorSet() As Boolean
        Get
            Return DataElement.AttributeExists("DeleteBatchOnError")
        End Get
    End Property

    Public ReadOnly Property LogFileName() As String
        Get
            Return DataElement.GetStringAttribute("LogFileName")
        End Get
    End Property

    Public ReadOnly Property LastErrorCode() As Integer
        Get
            ' The stored long is narrowed with CInt, which raises an OverflowException for values
            ' outside the Integer range.
            Return CInt(DataElement.GetLongAttribute("LastErrorCode"))
        End Get
    End Property

    Public ReadOnly Property LastErrorMessage() As String
        Get
            Return DataElement.GetStringAttribute("LastErrorMessage")
        End Get
    End Property

    Public ReadOnly Property Batches() As List(Of clsBatchElement)
        Get
            Dim oBatches As New List(Of clsBatchElement)

            Dim oBatchesElement As DataElement
            ' An absent Batches child yields an empty list.
            oBatchesElement = DataElement.FindSingleChildElementByName("Batches")
            If Not oBatchesElement.IsNull Then
                Dim oBatchElements As List(Of DataElement)
                oBatchElements = oBatchesElement.FindAllChildElementsByName("Batch")
                If Not oBatchElements Is Nothing Then
                    For Each oDataElement As DataElement In oBatchElements
                        Dim oBatch As New clsBatchElement()
                        oBatch.DataElement = oDataElement
                        oBatches.Add(oBatch)
                    Next
                End If
            End If

            Return oBatches
        End Get
    End Property

#End Region

    Public Sub LoadFromFile(ByVal strFileName As String)
        ' Loads with no schema or DTD validation, so structurally unexpected content is not
        ' rejected here.
        DataElement.LoadFromFile(strFileName, System.Xml.ValidationType.None)
    End Sub

    Public Sub SaveToFile(ByVal strFileName As String)
        DataElement.Save(strFileName)
    End Sub
End Class
