' Wraps a Galtarix.IKdoLib.IKdoCommand and implements that same interface by passing every member
' through to the wrapped command, so it fits wherever an IKdoCommand is expected. AddKcParameter
' and OpenKcRecordset additionally return their results wrapped in KcParameter and KcRecordset.
' Dispose releases the wrapped command when it is a COM object and then drops the reference.
Option Compare Text
Option Explicit On

Public Class KcCommand
   Implements Galtarix.IKdoLib.IKdoCommand, IDisposable

   Private m_bDisposed As Boolean
   ''' <summary>
   ''' Set by either constructor and Nothing after Dispose, so no member may be called once the
   ''' object is disposed.
   ''' </summary>
   Private m_oCommand As Galtarix.IKdoLib.IKdoCommand

   Public Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
   End Sub

   ''' <summary>
   ''' The COM release sits outside the disposing check, so it runs on both dispose paths;
   ''' m_bDisposed keeps it to one ReleaseComObject call per wrapper, making a second Dispose do
   ''' nothing.
   ''' </summary>
   Protected Overridable Sub Dispose(ByVal disposing As Boolean)
      If Not Me.m_bDisposed Then
         If (disposing) Then

         End If

         Dim lRefCount As Int32

         ' IsComObject guards the call because ReleaseComObject throws for objects that are not
         ' COM wrappers; a managed command is just dereferenced.
         If System.Runtime.InteropServices.Marshal.IsComObject(m_oCommand) Then lRefCount = System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oCommand)
         m_oCommand = Nothing
         Me.m_bDisposed = True
      End If
   End Sub

   Public Sub New(ByRef oCommand As Galtarix.IKdoLib.IKdoCommand)
      m_oCommand = oCommand
   End Sub

   ''' <summary>
   ''' Overload for the concrete KdoCommand type; it stores the reference exactly as the interface
   ''' overload does.
   ''' </summary>
   Public Sub New(ByRef oCommand As Galtarix.IKdoLib.KdoCommand)
      m_oCommand = oCommand
   End Sub

   Public Function AddParameter(ByVal bstrName As String, ByVal varValue As Object, Optional ByVal lLength As Integer = 0, Optional ByVal eType As Galtarix.IKdoLib.ParameterType = Galtarix.IKdoLib.ParameterType.Input) As Galtarix.IKdoLib.KdoParameter Implements Galtarix.IKdoLib.IKdoCommand.AddParameter
      Return m_oCommand.AddParameter(bstrName, varValue, lLength, eType)
   End Function

   Public Function AddKcParameter(ByVal bstrName As String, ByVal varValue As Object, ByVal lLength As Integer, ByVal eType As Galtarix.IKdoLib.ParameterType) As KcParameter
      Dim oParameter As Galtarix.IKdoLib.KdoParameter

      ' The parameter is added to the wrapped command before being wrapped, so it belongs to the
      ' command's parameter list whether or not the caller keeps the returned KcParameter.
      oParameter = m_oCommand.AddParameter(bstrName, varValue, lLength, eType)
      Dim opKcParameter As KcParameter = New KcParameter(oParameter)
      Return opKcParameter
   End Function

   Public Function Execute(Optional ByVal bWantReturn As Boolean = True) As Integer Implements Galtarix.IKdoLib.IKdoCommand.Execute
      Return m_oCommand.Execute(bWantReturn)
   End Function

   Public Function ExecuteAsReader(ByVal bWantReturn As Boolean) As Integer Implements Galtarix.IKdoLib.IKdoCommand.ExecuteAsReader
      Return m_oCommand.ExecuteAsReader(bWantReturn)
   End Function

   Public Function OpenRecordset() As Galtarix.IKdoLib.KdoRecordset Implements Galtarix.IKdoLib.IKdoCommand.OpenRecordset
      Return m_oCommand.OpenRecordset
   End Function

   Public Function OpenKcRecordset() As KcRecordset
      Dim oRecordset As Galtarix.IKdoLib.KdoRecordset
      Dim opKcRS As KcRecordset
      ' The raw KdoRecordset from the wrapped command is handed to a new KcRecordset, so callers
      ' get the wrapper type instead.
      oRecordset = m_oCommand.OpenRecordset
      opKcRS = New KcRecordset(oRecordset)
      Return opKcRS
   End Function

   ' Implements IKdoCommand.ParameterValue
   Public ReadOnly Property ParameterValue(ByVal lParameter As Integer) As Object Implements Galtarix.IKdoLib.IKdoCommand.ParameterValue
      Get
         Return m_oCommand.ParameterValue(lParameter)
      End Get
   End Property


   ' Implements IKdoCommand.ParameterCount
   Public ReadOnly Property ParameterCount() As Integer Implements Galtarix.IKdoLib.IKdoCommand.ParameterCount
      Get
         Return m_oCommand.ParameterCount
      End Get
   End Property

   ' Implements IKdoCommand.Command
   Public Property Command() As String Implements Galtarix.IKdoLib.IKdoCommand.Command
      Get
         Return m_oCommand.Command
      End Get
      Set(ByVal value As String)
         m_oCommand.Command = value
      End Set
   End Property

   ' Implements IKdoCommand.CommandType
   Public Property CommandType() As Galtarix.IKdoLib.CommandType Implements Galtarix.IKdoLib.IKdoCommand.CommandType
      Get
         Return m_oCommand.CommandType
      End Get
      Set(ByVal value As Galtarix.IKdoLib.CommandType)
         m_oCommand.CommandType = value
      End Set
   End Property

   ' Implements IKdoCommand.StoredProcedure
   Public WriteOnly Property StoredProcedure() As String Implements Galtarix.IKdoLib.IKdoCommand.StoredProcedure
      Set(ByVal value As String)
         m_oCommand.StoredProcedure = value
      End Set
   End Property

   ' Implements IKdoCommand.Database
   Public Property Database() As Galtarix.IKdoLib.KdoDatabase Implements Galtarix.IKdoLib.IKdoCommand.Database
      Get
         ' Assigning to the property name sets its return value, the same as a Return statement.
         Database = m_oCommand.Database
      End Get
      Set(ByVal value As Galtarix.IKdoLib.KdoDatabase)
         m_oCommand.Database = value
      End Set
   End Property
End Class
