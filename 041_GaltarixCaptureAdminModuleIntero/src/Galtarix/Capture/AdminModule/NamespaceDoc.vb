' Declares an empty friend class in the Galtarix.Capture.AdminModule namespace, importing its
' interop services.
Imports Galtarix.Capture.AdminModule.InteropServices
Namespace Global.Galtarix.Capture.AdminModule
Friend Class NamespaceDoc
End Class
End Namespace
