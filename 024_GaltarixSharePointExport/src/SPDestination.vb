' Adapts a backend field to a Destination, copying its id, name and required flag.
Imports Galtarix.SharePoint.ConnectorInterface
Imports Galtarix.TAPCommon.TAPControls

Public Class SPDestination
	Inherits Destination

	Sub New(ByVal field As IBackendField)
		Me.BackendField = field

		Me.ID = field.Id
		Me.DisplayName = field.DisplayName
		Me.Required = field.IsRequired
	End Sub

	Private _backendField As IBackendField
	Public Property BackendField() As IBackendField
		Get
			Return Me._backendField
		End Get
		Set(ByVal value As IBackendField)
			' Replacing the field later leaves the copied ID, DisplayName and Required unchanged.
			Me._backendField = value
		End Set
	End Property

End Class
