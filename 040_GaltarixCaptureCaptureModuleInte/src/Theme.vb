' Exposes a theme's name and background color to COM clients by reading numbered values from an
' Implementation bound through ApiInterface. Each read of the color builds a new RGB object from
' three separate values.
Imports System.Runtime.InteropServices

#Region " ITheme implementation"

''' <exclude/>
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureModule.Theme")> <Guid("F797DC89-EB60-11E1-9374-005056C00008")> <ComVisible(True)> _
Public Class Theme
	Implements ITheme, System.IDisposable

       Public Sub Dispose() Implements IDisposable.Dispose
           If (Not m_bDisposed) Then
               Dispose(True)
               GC.SuppressFinalize(Me)
           End If
       End Sub

       Private Sub Dispose(ByVal bDisposing As Boolean)
           If (Not m_bDisposed) Then
               ' The Using block below tolerates a Nothing field, since Using skips Dispose for a
               ' Nothing resource.
               If (bDisposing) Then
                   ' free other managed objects that implement IDisposable
                   Using m_oImplementation
                   End Using

                   m_oImplementation = Nothing
               End If
           End If

           m_bDisposed = True
       End Sub

	''' <exclude/>
	Private m_strName As String
	Private m_oBackgroundColor As RGB

	Private m_oImplementation As Implementation

	Private m_bDisposed As Boolean = False

       Private Sub ThrowErrorIfDisposed()
           If (m_bDisposed) Then
               Throw New ObjectDisposedException("Theme")
           End If
       End Sub

       Friend Sub New()
           m_oImplementation = New Implementation
       End Sub

	Public ReadOnly Property BackgroundColor() As IRGB Implements ITheme.BackgroundColor
		Get
			ThrowErrorIfDisposed()
			Dim shR As Short
			Dim shG As Short
			Dim shB As Short

			' Ids 1023, 1024 and 1025 give red, green and blue. CShort throws OverflowException
			' for a value outside the Short range, for example 40000.
			shR = CShort(m_oImplementation(1023))
			shG = CShort(m_oImplementation(1024))
			shB = CShort(m_oImplementation(1025))

			' A new RGB is built on every read, and this class keeps none of them, so two reads
			' return separate objects.
			Dim oRGB As New RGB
			oRGB.SetRGBValue(shR, shG, shB)
			Return oRGB
		End Get
	End Property
	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = Value
		End Set
	End Property
	Public ReadOnly Property Name() As String Implements ITheme.Name
		Get
			ThrowErrorIfDisposed()
			' The name is read from id 1021 each time the property is accessed.
			Return CStr(m_oImplementation(1021))
		End Get
	End Property

End Class

#End Region
