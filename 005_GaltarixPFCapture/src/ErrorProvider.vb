' Holds one error message per control in a dictionary, letting callers set, read, test for and
' clear validation messages.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Collections.Generic

Friend Class ErrorProvider

	Private items As Dictionary(Of Control, String) = New Dictionary(Of Control, String)
		
	
    Public Sub New(ByVal container As IContainer)
    End Sub
	
	Public function IsEmpty() as Boolean
		Return (items.Count = 0)
	End Function 
	
	Public Sub Clear()
		items.Clear()
	End Sub
	
	Public Sub SetError(ByVal control as Control, ByVal value As String)
	    ' Assignment overwrites, so only the latest message stays; an empty message still makes
	    ' IsEmpty return False.
	    items(control) = value
	End Sub

	Public Function GetError (ByVal control As Control) as String
		If items.ContainsKey(control) Then
			Return items(control)
		Else
			Return String.Empty
		End If
	End Function 
	
End Class
