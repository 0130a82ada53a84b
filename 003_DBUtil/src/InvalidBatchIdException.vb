Imports Galtarix.RENLETEC.Error

''' <summary>The batch selected in the batch info editor is not in the database (any more).</summary>
Public Class InvalidBatchIdException
	Inherits Exception

	Public Sub New()
		MyBase.New(KfxResourceManager.ReplaceProductTokens(My.Resources.BIFBatchHasBeenDeleted))
	End Sub
End Class
