' Declares an empty Friend class in this namespace that has no members or behavior.
Imports Galtarix.Capture.CaptureModule.InteropServices
Namespace Global.Galtarix.Capture.CaptureModule
    Friend Class NamespaceDoc
    End Class
End Namespace
