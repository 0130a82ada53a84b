' Stamps each outgoing client request with a multipart/related XOP Content-Type whose boundary
' combines a per-thread GUID with a running message number. The boundary is also exposed in
' CurrentBoundary for code on the same thread. ResetCounter makes the next request start a fresh
' GUID.
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher

Public Class AddBoundaryMessageInspector
	Implements IClientMessageInspector

	<ThreadStatic()> Private Shared _currentMessage As Integer
	<ThreadStatic()> Private Shared _currentGuid As Guid
	<ThreadStatic()> Public Shared CurrentBoundary As String

	Public Function BeforeSendRequest(ByRef request As Message, ByVal channel As IClientChannel) As Object Implements IClientMessageInspector.BeforeSendRequest

		' A zero counter starts a new sequence: it gets a fresh GUID and numbering from 1.
		If (_currentMessage = 0) Then
			_currentGuid = Guid.NewGuid()
			_currentMessage = 1
		End If
		' For example, after a reset, successive calls yield "<guid>+id=1" and then "<guid>+id=2"
		' with the same GUID.
		CurrentBoundary = _currentGuid.ToString() + "+id=" + CStr(_currentMessage)

		Dim oContentTypeString As String = "multipart/related; type=""application/xop+xml"";start=""<http://tempuri.org/0>"";boundary=""{0}"";start-info=""text/xml"""
		oContentTypeString = String.Format(oContentTypeString, CurrentBoundary)

		_currentMessage = _currentMessage + 1
		Dim httpRequestMessage As New HttpRequestMessageProperty

		httpRequestMessage.Headers("Content-Type") = oContentTypeString
		request.Properties(HttpRequestMessageProperty.Name) = httpRequestMessage
		Return Nothing

	End Function

	Public Sub AfterReceiveReply(ByRef reply As Message, ByVal correlationState As Object) Implements IClientMessageInspector.AfterReceiveReply
	End Sub

	Public Shared Sub ResetCounter()
		' This affects only the calling thread, because the fields are ThreadStatic.
		_currentMessage = 0
	End Sub


End Class
