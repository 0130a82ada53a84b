Namespace Global.Galtarix.Capture.AdminModule.Enums
   ''' <summary>
   ''' Setting and method numbers of the Administration API objects that the wrappers name
   ''' rather than write as literals.
   ''' </summary>
   Friend NotInheritable Class AdminConst
      ''' <summary>
      ''' Private, and the class is NotInheritable, so no instance can be created outside the class;
      ''' it only holds constants.
      ''' </summary>
      Private Sub New()
      End Sub

      ' Batch class.
      Friend Const ML_ExportBatchTypeQueueProperties As Integer = 1138
      ''' <summary>
      ''' Const values are compiled into each place that names them, so changing a number here
      ''' changes what every such call sends to the API once that code is rebuilt.
      ''' </summary>
      Friend Const ML_ExportBatchTypeDocTypes As Integer = 1139
      Friend Const ML_ExportBatchTypeFolderTypes As Integer = 1140
      Friend Const ML_ExportBatchFields As Integer = 1150
      Friend Const ML_ExportBatchTypeUsers As Integer = 1154
      Friend Const ML_ExportBatchTypeGroups As Integer = 1155
      Friend Const ML_ExportBatchTypeQueues As Integer = 1160
      Friend Const ML_ExportBatchTypeCustomStorage As Integer = 1164
      Friend Const ML_ExportBatchTypeSepFormIDProfile As Integer = 1170

      ' Batch field.
      Friend Const ML_BatchFieldGetType As Integer = 1862

      ' Administration application.
      Friend Const ML_AppActiveObjectType As Integer = 1030
      ''' <summary>
      ''' Within the run 1030 to 1064, AdminApplication reads each number through Value or RefValue,
      ''' except 1062 and 1063, which it sends to RunMethod instead.
      ''' </summary>
      Friend Const ML_AppActiveTabPanel As Integer = 1031
      Friend Const ML_AppModuleID As Integer = 1032
      Friend Const ML_AppActiveBatchType As Integer = 1033
      Friend Const ML_AppActiveDocType As Integer = 1034
      Friend Const ML_AppActiveFolderType As Integer = 1035
      Friend Const ML_AppActiveFormType As Integer = 1036
      Friend Const ML_AppActiveSamplePage As Integer = 1037
      Friend Const ML_AppActiveSeparationZone As Integer = 1038
      Friend Const ML_AppActiveFormIdZone As Integer = 1039
      Friend Const ML_AppActiveRegistrationZone As Integer = 1040
      Friend Const ML_AppActiveIndexZone As Integer = 1041
      Friend Const ML_AppActivePageLevelBarcode As Integer = 1042
      Friend Const ML_AppActiveIndexZoneColl As Integer = 1043
      Friend Const ML_AppActivePageLevelBarcodeColl As Integer = 1044
      Friend Const ML_AppActiveRegZoneColl As Integer = 1045
      Friend Const ML_AppActiveFormIdZoneColl As Integer = 1046
      Friend Const ML_AppActiveIndexGroupZone As Integer = 1047
      Friend Const ML_AppActiveIndexGrpMemZone As Integer = 1048
      Friend Const ML_AppActiveFieldType As Integer = 1049
      Friend Const ML_AppBatchTypes As Integer = 1050
      Friend Const ML_AppDocTypes As Integer = 1051
      Friend Const ML_AppFolderTypes As Integer = 1052
      Friend Const ML_AppFieldTypes As Integer = 1053
      Friend Const ML_AppQueues As Integer = 1054
      Friend Const ML_AppSepAndFormIDProfs As Integer = 1055
      Friend Const ML_AppRecognitionProfs As Integer = 1056
      Friend Const ML_AppGroups As Integer = 1057
      Friend Const ML_AppRemoteSites As Integer = 1058
      Friend Const ML_AppUsers As Integer = 1059
      Friend Const ML_AppRemoteSiteProfileNames As Integer = 1060
      Friend Const ML_AppDisableFieldEvents As Integer = 1061
      Friend Const ML_AppEnableMenu As Integer = 1062
      Friend Const ML_AppDisableExportEvents As Integer = 1063
      Friend Const ML_AppServicePackVersion As Integer = 1064
      ''' <summary>
      ''' Theme's number, 1022, lies below that run, yet AdminApplication reads it like the other
      ''' object valued settings.
      ''' </summary>
      Friend Const ML_AppTheme As Integer = 1022
      ''' <summary>
      ''' The numbers 144 to 161 are method numbers: AdminApplication passes each one to RunMethod
      ''' together with the slot array.
      ''' </summary>
      Friend Const ML_AppSelectMenuItem As Integer = 144
      Friend Const ML_AppLogError As Integer = 150
      Friend Const ML_AppShowWindow As Integer = 152
      Friend Const ML_AppAddMenu As Integer = 153
      Friend Const ML_AppShowMenu As Integer = 154
      Friend Const ML_AppAddMenuEx As Integer = 157
      Friend Const ML_AppCustomDataFolder As Integer = 161
      ''' <summary>
      ''' The numbers 1070 to 1079 are method numbers as well, used by the create, delete, export
      ''' and import calls in AdminApplication.
      ''' </summary>
      Friend Const ML_AppCreateBatchType As Integer = 1070
      Friend Const ML_AppDeleteBatchType As Integer = 1071
      Friend Const ML_AppCreateDocType As Integer = 1072
      Friend Const ML_AppDeleteDocType As Integer = 1073
      Friend Const ML_AppCreateFolderType As Integer = 1074
      Friend Const ML_AppDeleteFolderType As Integer = 1075
      Friend Const ML_AppCreateFieldType As Integer = 1076
      Friend Const ML_AppDeleteFieldType As Integer = 1077
      Friend Const ML_AppExportBatchTypes As Integer = 1078
      Friend Const ML_AppImportBatchTypes As Integer = 1079
   End Class
End Namespace
