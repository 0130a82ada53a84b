Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Galtarix.SepSheet.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch Class.
        '''</summary>
        Friend ReadOnly Property strBatchClass() As String
            Get
                Return ResourceManager.GetString("strBatchClass", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch Class not specified.
        '''</summary>
        Friend ReadOnly Property strBatchClassNotSpecified() As String
            Get
                Return ResourceManager.GetString("strBatchClassNotSpecified", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to CODE128.
        '''</summary>
        Friend ReadOnly Property strCode128() As String
            Get
                Return ResourceManager.GetString("strCode128", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Currently printing...
        '''</summary>
        Friend ReadOnly Property strCurrentlyPrinting() As String
            Get
                Return ResourceManager.GetString("strCurrentlyPrinting", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Currently printing document.
        '''</summary>
        Friend ReadOnly Property strCurrentlyPrintingDocument() As String
            Get
                Return ResourceManager.GetString("strCurrentlyPrintingDocument", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Currently printing sheet.
        '''</summary>
        Friend ReadOnly Property strCurrentlyPrintingSheet() As String
            Get
                Return ResourceManager.GetString("strCurrentlyPrintingSheet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to For help, press F1.
        '''</summary>
        Friend ReadOnly Property strForHelpPressF1() As String
            Get
                Return ResourceManager.GetString("strForHelpPressF1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Form Type.
        '''</summary>
        Friend ReadOnly Property strFormType() As String
            Get
                Return ResourceManager.GetString("strFormType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Form Type not specified.
        '''</summary>
        Friend ReadOnly Property strFormTypeNotSpecified() As String
            Get
                Return ResourceManager.GetString("strFormTypeNotSpecified", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The specified batch class name is not valid. Use the standard prefix of KSS_BC_ and provide the Batch Class index name in create.
        '''</summary>
        Friend ReadOnly Property strInvalidBatchClassName() As String
            Get
                Return ResourceManager.GetString("strInvalidBatchClassName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The specified form type name is not valid. Use the standard prefix of KSS_FP_ and X (example: KSS_FP_X).
        '''</summary>
        Friend ReadOnly Property strInvalidFormTypeName() As String
            Get
                Return ResourceManager.GetString("strInvalidFormTypeName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to (All forms).
        '''</summary>
        Friend ReadOnly Property strGaltarixAllForms() As String
            Get
                Return ResourceManager.GetString("strGaltarixAllForms", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Landscape Feed.
        '''</summary>
        Friend ReadOnly Property strLandscapeFeed() As String
            Get
                Return ResourceManager.GetString("strLandscapeFeed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Last published on.
        '''</summary>
        Friend ReadOnly Property strLastPublishedOn() As String
            Get
                Return ResourceManager.GetString("strLastPublishedOn", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New Batch Follows.
        '''</summary>
        Friend ReadOnly Property strNewBatchFollows() As String
            Get
                Return ResourceManager.GetString("strNewBatchFollows", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New Document Follows.
        '''</summary>
        Friend ReadOnly Property strNewDocumentFollows() As String
            Get
                Return ResourceManager.GetString("strNewDocumentFollows", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New Form Follows.
        '''</summary>
        Friend ReadOnly Property strNewFormFollows() As String
            Get
                Return ResourceManager.GetString("strNewFormFollows", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No Batch Separator or Patch Code has been set for this class.
        '''</summary>
        Friend ReadOnly Property strNoBatchSepPatch() As String
            Get
                Return ResourceManager.GetString("strNoBatchSepPatch", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to None.
        '''</summary>
        Friend ReadOnly Property strNone() As String
            Get
                Return ResourceManager.GetString("strNone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No patch codes defined.
        '''</summary>
        Friend ReadOnly Property strNoPatchCodesDefined() As String
            Get
                Return ResourceManager.GetString("strNoPatchCodesDefined", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Not initialized.
        '''</summary>
        Friend ReadOnly Property strNotInitialized() As String
            Get
                Return ResourceManager.GetString("strNotInitialized", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Portrait Feed.
        '''</summary>
        Friend ReadOnly Property strPortraitFeed() As String
            Get
                Return ResourceManager.GetString("strPortraitFeed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to (Page is blank).
        '''</summary>
        Friend ReadOnly Property strPreviewPageIsBlank() As String
            Get
                Return ResourceManager.GetString("strPreviewPageIsBlank", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print all forms.
        '''</summary>
        Friend ReadOnly Property strPrintAllForms() As String
            Get
                Return ResourceManager.GetString("strPrintAllForms", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Printed on &lt;Date&gt;.
        '''</summary>
        Friend ReadOnly Property strPrintedOn() As String
            Get
                Return ResourceManager.GetString("strPrintedOn", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Quit printing.
        '''</summary>
        Friend ReadOnly Property strQuitPrinting() As String
            Get
                Return ResourceManager.GetString("strQuitPrinting", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Ready to print all forms.
        '''</summary>
        Friend ReadOnly Property strReadyToPrintAllForms() As String
            Get
                Return ResourceManager.GetString("strReadyToPrintAllForms", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Separator Sheet Administrator.
        '''</summary>
        Friend ReadOnly Property strSeparatorSheetDescription() As String
            Get
                Return ResourceManager.GetString("strSeparatorSheetDescription", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Separator Sheet Type not specified.
        '''</summary>
        Friend ReadOnly Property strSheetTypeNotSpecified() As String
            Get
                Return ResourceManager.GetString("strSheetTypeNotSpecified", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Separator sheets require a Separator Sheet Type be identified. Use the standard prefix of KSS_SS_.
        '''</summary>
        Friend ReadOnly Property strSpecifySeparatorSheetType() As String
            Get
                Return ResourceManager.GetString("strSpecifySeparatorSheetType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to There are no Batch Class definitions.
        '''</summary>
        Friend ReadOnly Property strThereAreNoBatchClassesDefined() As String
            Get
                Return ResourceManager.GetString("strThereAreNoBatchClassesDefined", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Type Barcode text here....
        '''</summary>
        Friend ReadOnly Property strTypeBarcode() As String
            Get
                Return ResourceManager.GetString("strTypeBarcode", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to An unexpected error has occurred.
        '''</summary>
        Friend ReadOnly Property strUnhandledException() As String
            Get
                Return ResourceManager.GetString("strUnhandledException", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Version.
        '''</summary>
        Friend ReadOnly Property strVersion() As String
            Get
                Return ResourceManager.GetString("strVersion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Warning! The printer you are using did not print a full page of information.
        '''</summary>
        Friend ReadOnly Property strWarnPrinterDpi() As String
            Get
                Return ResourceManager.GetString("strWarnPrinterDpi", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
