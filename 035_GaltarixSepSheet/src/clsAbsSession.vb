Imports System.Runtime.InteropServices
Imports Galtarix.AbsDB

''' <summary>
''' This class encapsulates the AbsOpsSession and creates Form Definitions in the session created by the constructor.
''' The AbsOpsSession is disposed on call to Dispose().
''' </summary>
''' <remarks></remarks>
Friend Class clsAbsSession
    Implements IDisposable
    ''' <summary>
    ''' Session opened in the constructor and owned by this object until Dispose releases it.
    ''' </summary>
    Private m_oAbsOpsSession As AbsOpsSession

    ''' <summary>
    ''' Constructor that creates an AbsOpsSession.
    ''' </summary>
    ''' <param name="oLogin">AbsLogin Object required to create the session.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal oLogin As AbsLogin)
        ' The session opens during construction, so a failed open leaves no instance and nothing
        ' to release.
        m_oAbsOpsSession = oLogin.OpenOpsSession(0)
    End Sub

    ''' <summary>
    ''' Function that returns the AbsBatchDef
    ''' </summary>
    ''' <param name="BatchDefID">BatchDefId of the Batch Class to be returned</param>
    ''' <param name="BatchDefName">BatchDefName of the Batch Class to be returned</param>
    ''' <returns>AbsBatchDef object</returns>
    ''' <remarks></remarks>
    Public Function GetBatchDef(ByVal BatchDefID As Integer, ByVal BatchDefName As String) As Galtarix.AbsDB.AbsBatchDef
        ' Fetches the published list again on every call and returns the entry matching the given
        ' name.
        Return m_oAbsOpsSession.GetPublishedBatchDefs(False).GetPublishedBatchDef(BatchDefName)
    End Function

    ''' <summary>
    ''' Function that returns the BatchSepCode
    ''' </summary>
    ''' <returns>BatchSepCode as Defined in the initialization file</returns>
    ''' <remarks>This enables the user to scan the coded barcodes created by the DLL</remarks>
    Public Function BatchSepCode() As Short
        Return m_oAbsOpsSession.BatchSepCode
    End Function

    ''' <summary>
    '''  ''' Function that returns Published BatchDefs
    ''' </summary>
    ''' <returns>AbsPublishedBatchDefs</returns>
    ''' <remarks></remarks>
    Public Function GetPublishedBatchDefs() As Galtarix.AbsDB.AbsPublishedBatchDefs
        ' Each call asks the session for a fresh published list, so nothing is cached here.
        Return m_oAbsOpsSession.GetPublishedBatchDefs(False)
    End Function
#Region " IDisposable Support "
    ''' <summary>
    ''' This code added by Visual Basic to correctly implement the disposable pattern.
    ''' </summary>
    ''' <remarks></remarks>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' A repeated Dispose call skips this block, so the COM object is released at most once.
        If Not Me.disposedValue Then
            ' The session is released only on an explicit Dispose, not when disposing is False.
            If disposing Then
                If Not m_oAbsOpsSession Is Nothing AndAlso Marshal.IsComObject(m_oAbsOpsSession) Then
                    Marshal.ReleaseComObject(m_oAbsOpsSession)
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Visual Basic tarafından eklenen bu kod, tekrar atmayı düzgün uygulamak içindir.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Bu kodu değiştirmeyin. Temizlik kodunu Dispose (ByVal atma olarak Boole) üstünde yukarıda yerleştirin.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region
End Class
