''' <summary>
''' This namespace is for internal use only.  The standard API is located in the
''' Galtarix.Capture.DBLiteOpt namespace.
''' </summary>
Friend Class NamespaceDoc
End Class
