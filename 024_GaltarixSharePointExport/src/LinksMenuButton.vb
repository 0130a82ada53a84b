' Menu button whose ProcessCmdKey always returns False, so it handles no command keys itself.
Imports Galtarix.TAPCommon.TAPControls

Public Class LinksMenuButton : Inherits MenuButton

  Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

    Return False

  End Function


End Class
