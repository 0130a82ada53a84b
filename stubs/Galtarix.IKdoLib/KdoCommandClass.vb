' Stand-in for the native IKdoLib KdoCommand and KdoParameter: a statement or a named procedure of the schema data file, run by the data layer's XML engine.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Galtarix.IObroVia

<ComVisible(True), ProgId("IKdoLib.KdoCommand"), ClassInterface(ClassInterfaceType.None)>
Public Class KdoCommandClass
    Implements KdoCommand

    Private m_oDatabase As KdoDatabaseClass
    Private m_strCommand As String = ""
    Private m_eType As CommandType = CommandType.Text
    Private ReadOnly m_oParameters As New List(Of KdoParameterClass)
    ' The values that the columns of a procedure's SELECT give the statements after it.
    Private ReadOnly m_oValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Public Property Database As KdoDatabase Implements IKdoCommand.Database
        Get
            Return m_oDatabase
        End Get
        Set(ByVal value As KdoDatabase)
            m_oDatabase = DirectCast(value, KdoDatabaseClass)
        End Set
    End Property

    Public Property Command As String Implements IKdoCommand.Command
        Get
            Return m_strCommand
        End Get
        Set(ByVal value As String)
            m_strCommand = value
        End Set
    End Property

    Public Property CommandType As CommandType Implements IKdoCommand.CommandType
        Get
            Return m_eType
        End Get
        Set(ByVal value As CommandType)
            m_eType = value
        End Set
    End Property

    Public WriteOnly Property StoredProcedure As String Implements IKdoCommand.StoredProcedure
        Set(ByVal value As String)
            m_strCommand = value
            m_eType = CommandType.StoredProcedure
        End Set
    End Property

    Public Function AddParameter(ByVal bstrName As String, ByVal varValue As Object, Optional ByVal lLength As Integer = 0, Optional ByVal eType As ParameterType = ParameterType.Input) As KdoParameter Implements IKdoCommand.AddParameter
        Dim oParameter As New KdoParameterClass()
        oParameter.Name = bstrName
        oParameter.Value = varValue
        oParameter.Length = lLength
        oParameter.Direction = eType
        m_oParameters.Add(oParameter)
        Return oParameter
    End Function

    Public ReadOnly Property ParameterCount As Integer Implements IKdoCommand.ParameterCount
        Get
            Return m_oParameters.Count
        End Get
    End Property

    Public ReadOnly Property ParameterValue(ByVal lParameter As Integer) As Object Implements IKdoCommand.ParameterValue
        Get
            Return m_oParameters(lParameter).Value
        End Get
    End Property

    ''' <summary>The statements to run: the command text, or the statements of the named procedure.</summary>
    Private Function Statements() As List(Of String)
        ' A query command may name a query of the schema as well.
        If m_eType <> CommandType.StoredProcedure AndAlso m_eType <> CommandType.NamedQuery AndAlso m_eType <> CommandType.NamedProcedure AndAlso KfxSchemaClass.Default.Procedure(m_strCommand) Is Nothing Then Return New List(Of String)(New String() {m_strCommand})
        Dim oProcedure As KfxProcedureClass = DirectCast(KfxSchemaClass.Default.Procedure(m_strCommand), KfxProcedureClass)
        If oProcedure Is Nothing Then Throw New ArgumentException("The schema has no procedure " & m_strCommand & ".")
        Return If(m_oDatabase.BatchID <> 0 AndAlso oProcedure.BatchStatements.Count > 0, oProcedure.BatchStatements, oProcedure.Statements)
    End Function

    ''' <summary>
    ''' @Name in a statement becomes the value of the parameter Name, or else of the column Name of
    ''' an earlier SELECT of the procedure, as a SQL literal; @Name + n adds n to it. GETDATE() is
    ''' the time now, as a literal (the XML engine has no functions).
    ''' </summary>
    Private Function Bind(ByVal strStatement As String) As String
        strStatement = Regex.Replace(strStatement, "GETDATE\(\)", Function(m As Match) KdoEngine.FormatLiteral(m_oDatabase.Connection, DateTime.Now), RegexOptions.IgnoreCase)
        Return Regex.Replace(strStatement, "@(\w+)(?:\s*\+\s*(\d+))?",
            Function(m As Match)
                Dim oValue As Object = Nothing
                Dim oParameter As KdoParameterClass = m_oParameters.Find(Function(p) String.Compare(p.Name, m.Groups(1).Value, True) = 0)
                If oParameter IsNot Nothing Then
                    oValue = oParameter.Value
                ElseIf String.Compare(m.Groups(1).Value, "BatchID", True) = 0 AndAlso m_oDatabase.BatchID <> 0 Then
                    ' @BatchID without a parameter of that name is the batch of a batch database.
                    oValue = m_oDatabase.BatchID
                ElseIf Not m_oValues.TryGetValue(m.Groups(1).Value, oValue) Then
                    Throw New ArgumentException("No value for the parameter " & m.Groups(1).Value & ".")
                End If
                If m.Groups(2).Success Then oValue = CInt(oValue) + CInt(m.Groups(2).Value)
                Return KdoEngine.FormatLiteral(m_oDatabase.Connection, oValue)
            End Function)
    End Function

    ''' <summary>
    ''' Runs the statements in order. A SELECT fills the output parameters named like its columns
    ''' from its first row (and the values of those names for the later statements); its rows are
    ''' the result of the command. No other process comes between them.
    ''' </summary>
    Private Function Run() As KdoRecordsetClass
        Using m_oDatabase.Hold()
            Return RunStatements()
        End Using
    End Function

    Private Function RunStatements() As KdoRecordsetClass
        Dim oResult As KdoRecordsetClass = Nothing
        For Each strStatement As String In Statements()
            Dim strSQL As String = Bind(strStatement)
            If strSQL.TrimStart().StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then
                oResult = New KdoRecordsetClass(m_oDatabase, m_oDatabase.Connection.GetDataReader(strSQL), KdoRecordsetClass.TableOf(strSQL), strSQL)
                ' The engine hands out the rows of a named procedure indexed on the table's indexed parent key.
                If KfxSchemaClass.Default.Procedure(m_strCommand) IsNot Nothing Then oResult.IndexBySchema()
                For Each oParameter As KdoParameterClass In m_oParameters
                    If oParameter.Direction <> ParameterType.Input AndAlso Not oResult.EOF Then
                        For nField As Integer = 0 To oResult.FieldCount - 1
                            If String.Compare(oResult.FieldName(nField), oParameter.Name, True) = 0 Then oParameter.Value = oResult.FieldValue(nField)
                        Next
                    End If
                Next
                For nField As Integer = 0 To oResult.FieldCount - 1
                    m_oValues(oResult.FieldName(nField)) = If(oResult.EOF, DBNull.Value, oResult.FieldValue(nField))
                Next
            Else
                m_oDatabase.Execute(strSQL, False)
            End If
        Next
        Return oResult
    End Function

    Public Function Execute(Optional ByVal bWantReturn As Boolean = True) As Integer Implements IKdoCommand.Execute
        Run()
        Return 0
    End Function

    Public Function ExecuteAsReader(ByVal bWantReturn As Boolean) As Integer Implements IKdoCommand.ExecuteAsReader
        Return Execute(bWantReturn)
    End Function

    Public Function OpenRecordset() As KdoRecordset Implements IKdoCommand.OpenRecordset
        Dim oResult As KdoRecordsetClass = Run()
        If oResult Is Nothing Then Throw New InvalidOperationException("The command " & m_strCommand & " returns no rows.")
        Return oResult
    End Function
End Class

<ComVisible(True), ProgId("IKdoLib.KdoParameter"), ClassInterface(ClassInterfaceType.None)>
Public Class KdoParameterClass
    Implements KdoParameter

    Private m_strName As String
    Private m_oValue As Object
    Private m_nLength As Integer
    Private m_eDataType As KfxDataType
    Friend Direction As ParameterType

    Public Property Name As String Implements IKdoParameter.Name
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property

    Public Property Value As Object Implements IKdoParameter.Value
        Get
            Return m_oValue
        End Get
        Set(ByVal value As Object)
            m_oValue = value
        End Set
    End Property

    Public Property Length As Integer Implements IKdoParameter.Length
        Get
            Return m_nLength
        End Get
        Set(ByVal value As Integer)
            m_nLength = value
        End Set
    End Property

    Public Property DataType As KfxDataType Implements IKdoParameter.DataType
        Get
            Return m_eDataType
        End Get
        Set(ByVal value As KfxDataType)
            m_eDataType = value
        End Set
    End Property
End Class
