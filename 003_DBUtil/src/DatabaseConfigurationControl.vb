''' <summary>
''' Base for database settings pages: holds the configuration object and lets subclasses enable the
''' container's Apply button.
''' </summary>
Friend Class DatabaseConfigurationControl
	Inherits System.Windows.Forms.UserControl
	
	'Keep a reference to the KfxConfigObject...
	Friend m_oKfxConfig As Galtarix.IKfxDb.IKfxConfig
	
	Friend Sub EnableApply()
		If Not ParentForm Is Nothing Then
			CType(Parent.Controls("btnDBApply"), System.Windows.Forms.Button).Enabled = True
		End If
		
	End Sub
End Class
