' Holds one object and, on the first Dispose, releases its runtime callable wrapper when it is a
' COM object, then drops the reference.
Imports System.Runtime.InteropServices
Imports Galtarix.Kacui

''' <summary>
''' Releases a COM object when disposed.
''' </summary>
<ComVisible(False)>
Friend NotInheritable Class ComDisposer
   Implements IDisposable

   Private m_oComObject As Object
   Private m_oDisposedValue As Boolean = False

   Public Sub New(ByRef oComObject As IOleApiBase)
      m_oComObject = oComObject
   End Sub

   Public Sub New(ByRef oComObject As Object)
      m_oComObject = oComObject
   End Sub

   Protected Sub Dispose(ByVal disposing As Boolean)
      If Not m_oDisposedValue Then
         ' Nothing and managed objects are skipped, so either constructor may take any value
         ' without Dispose failing on it.
         If Not IsNothing(m_oComObject) AndAlso Marshal.IsComObject(m_oComObject) Then Marshal.ReleaseComObject(m_oComObject)
         m_oComObject = Nothing
      End If
      ' The flag is set after the first call, so ReleaseComObject runs at most once for each
      ' instance.
      m_oDisposedValue = True
   End Sub

   Public Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
   End Sub

End Class
