namespace Galtarix.Connector.TotalAgility.CaptureConfigurationService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using FieldFormatter = Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldFormatter;
    using FuzzyDatabaseIdentity = Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseIdentity;
    using PdfGenerationProfileIdentity = Galtarix.Connector.TotalAgility.ProcessService.PdfGenerationProfileIdentity;
    using ScanVrsProfile = Galtarix.Connector.TotalAgility.ProcessService.ScanVrsProfile;
    using SeparationProfileIdentity = Galtarix.Connector.TotalAgility.ProcessService.SeparationProfileIdentity;
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.galtarix.com/agility/services/sdk", ConfigurationName="CaptureConfigurationService.ICaptureConfigurationService")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public interface ICaptureConfigurationService {

        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocument" +
            "TypesAsXml", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentTypesA" +
            "sXmlResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeXmlCollection GetDocumentTypesAsXml(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity classificationGroupIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocument" +
            "Types", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentTypesR" +
            "esponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeCollection GetDocumentTypes(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity classificationGroupIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocument" +
            "Type", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentTypeRe" +
            "sponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentType GetDocumentType(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity documentTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocument" +
            "TypeAsXml", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentTypeAs" +
            "XmlResponse")]
        string GetDocumentTypeAsXml(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity documentTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/SaveFolderType" +
            "", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/SaveFolderTypeResponse" +
            "")]
        void SaveFolderType(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderType folderType, short status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/LockFolderTy" +
            "pe", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/LockFolderTypeRespo" +
            "nse")]
        void LockFolderType(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeIdentity folderTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UnlockFolder" +
            "Type", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UnlockFolderTypeR" +
            "esponse")]
        void UnlockFolderType(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeIdentity folderTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/ForceUnlockF" +
            "olderType", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/ForceUnlockFo" +
            "lderTypeResponse")]
        void ForceUnlockFolderType(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeIdentity folderTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/DeleteFolder" +
            "Type", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/DeleteFolderType" +
            "Response")]
        void DeleteFolderType(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeIdentity folderTypeIdentity, bool deletePreviousVersions);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderTyp" +
            "es", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderTypesRespo" +
            "nse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeSummaryCollection GetFolderTypes(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeFilter folderTypeFilter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderType" +
            "Versions", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderTypeVers" +
            "ionsResponse")]
        double[] GetFolderTypeVersions(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeIdentity folderTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderTyp" +
            "e", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderTypeRespons" +
            "e")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderType GetFolderType(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeIdentity folderTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderTyp" +
            "eConfiguration", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderTypeConf" +
            "igurationResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderType GetFolderTypeConfiguration(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeIdentity folderTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderTyp" +
            "eAsXml", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderTypeAsXm" +
            "lResponse")]
        string GetFolderTypeAsXml(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeIdentity folderTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/SaveDocument" +
            "Group", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/SaveDocumentGroup" +
            "Response")]
        void SaveDocumentGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroup documentGroup, short status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/LockDocumen" +
            "tGroup", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/LockDocumentGroup" +
            "Response")]
        void LockDocumentGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupIdentity documentGroupIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UnlockDocu" +
            "mentGroup", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UnlockDocumentG" +
            "roupResponse")]
        void UnlockDocumentGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupIdentity documentGroupIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/ForceUnlock" +
            "DocumentGroup", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/ForceUnlockDo" +
            "cumentGroupResponse")]
        void ForceUnlockDocumentGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupIdentity documentGroupIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/DeleteDocum" +
            "entGroup", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/DeleteDocumentGr" +
            "oupResponse")]
        void DeleteDocumentGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupIdentity documentGroupIdentity, bool deletePreviousVersions);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumen" +
            "tGroups", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentGrou" +
            "psResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupSummaryCollection GetDocumentGroups(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupFilter documentGroupFilter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentGr" +
            "oupVersions", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentGroup" +
            "VersionsResponse")]
        double[] GetDocumentGroupVersions(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupIdentity documentGroupIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumen" +
            "tGroup", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentGroupR" +
            "esponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroup GetDocumentGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupIdentity documentGroupIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentGr" +
            "oupConfiguration", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocument" +
            "GroupConfigurationResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroup GetDocumentGroupConfiguration(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupIdentity documentGroupIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/SaveClassifi" +
            "cationGroup", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/SaveClassific" +
            "ationGroupResponse")]
        void SaveClassificationGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroup classificationGroup, short status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/LockClassi" +
            "ficationGroup", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/LockClassifi" +
            "cationGroupResponse")]
        void LockClassificationGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity classificationGroupIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UnlockClas" +
            "sificationGroup", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UnlockClass" +
            "ificationGroupResponse")]
        void UnlockClassificationGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity classificationGroupIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/ForceUnloc" +
            "kClassificationGroup", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/ForceUnlockCl" +
            "assificationGroupResponse")]
        void ForceUnlockClassificationGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity classificationGroupIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/DeleteClass" +
            "ificationGroup", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/DeleteClassifica" +
            "tionGroupResponse")]
        void DeleteClassificationGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity classificationGroupIdentity, bool deletePreviousVersions);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetClassifi" +
            "cationGroups", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetClassifica" +
            "tionGroupsResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupSummaryCollection GetClassificationGroups(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupFilter classificationGroupFilter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetClassifi" +
            "cationGroupVersions", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetClassifica" +
            "tionGroupVersionsResponse")]
        double[] GetClassificationGroupVersions(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity classificationGroupIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetClassifi" +
            "cationGroup", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetClassificati" +
            "onGroupResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroup GetClassificationGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity classificationGroupIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocument" +
            "TypeFiel" +
            "dGroups", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentTypeF" +
            "ieldGroupsResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldGroupSummaryCollection GetDocumentTypeFieldGroups(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity documentType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocument" +
            "TypeFields", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentType" +
            "FieldsResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldSummaryCollection GetDocumentTypeFields(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity documentType, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldGroupIdentity fieldGroup);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderTy" +
            "peFieldGroups", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderType" +
            "FieldGroupsResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldGroupSummaryCollection GetFolderTypeFieldGroups(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeIdentity folderType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderTy" +
            "peFields", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderTypeFi" +
            "eldsResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldSummaryCollection GetFolderTypeFields(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeIdentity folderType, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldGroupIdentity fieldGroup);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocument" +
            "GroupIdentity", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentGroupId" +
            "entityResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupIdentity GetDocumentGroupIdentity(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity documentTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocument" +
            "TypeFieldAttributes", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentType" +
            "FieldAttributesResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldAttributeCollection GetDocumentTypeFieldAttributes(string sessionId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderTy" +
            "peFieldAttributes", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFolderType" +
            "FieldAttributesResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldAttributeCollection GetFolderTypeFieldAttributes(string sessionId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/IsScanVrsPro" +
            "fileInUse", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/IsScanVrsProfile" +
            "InUseResponse")]
        bool IsScanVrsProfileInUse(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ScanVrsProfileIdentity scanVrsProfile);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetScanVrsPr" +
            "ofile", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetScanVrsProfileRe" +
            "sponse")]
        Galtarix.Connector.TotalAgility.ProcessService.ScanVrsProfile GetScanVrsProfile(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ScanVrsProfileIdentity profileIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/IsSeparati" +
            "onProfileInUse", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/IsSeparatio" +
            "nProfileInUseResponse")]
        bool IsSeparationProfileInUse(string sessionId, Galtarix.Connector.TotalAgility.ProcessService.SeparationProfileIdentity separationProfile);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/IsPdfGener" +
            "ationProfileInUse", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/IsPdfGenerati" +
            "onProfileInUseResponse")]
        bool IsPdfGenerationProfileInUse(string sessionId, Galtarix.Connector.TotalAgility.ProcessService.PdfGenerationProfileIdentity pdfGenerationProfile);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocument" +
            "Group" +
            "sWithOnli" +
            "neLearning" +
            "Enabled", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentGrou" +
            "psWithOnlineLearningEnabledResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupIdentityCollection GetDocumentGroupsWithOnlineLearningEnabled(string sessionId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetNewSampl" +
            "es", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetNewSamplesRespon" +
            "se")]
        byte[] GetNewSamples(string sessionId, string onlineLearningFolderId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/AvailableNe" +
            "wSamples", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/AvailableNewSa" +
            "mplesResponse")]
        int AvailableNewSamples(string sessionId, string onlineLearningFolderId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/ResetNewSa" +
            "mples", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/ResetNewSamplesRes" +
            "ponse")]
        void ResetNewSamples(string sessionId, string onlineLearningFolderId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/AddFieldFor" +
            "matter", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/AddFieldFormatter" +
            "Response")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldFormatterIdentity AddFieldFormatter(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldFormatter fieldFormatter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFieldFor" +
            "matter", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFieldFormatte" +
            "rResponse")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldFormatter GetFieldFormatter(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldFormatterIdentity formatterIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UpdateField" +
            "Formatter", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UpdateFieldForm" +
            "atterResponse")]
        void UpdateFieldFormatter(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldFormatter fieldFormatter, bool overwrite);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/DeleteFiel" +
            "dFormatter", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/DeleteFieldFo" +
            "rmatterResponse")]
        void DeleteFieldFormatter(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldFormatterIdentity formatterIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFieldFor" +
            "matters", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFieldFormatte" +
            "rsResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FormatterSummaryCollection GetFieldFormatters(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity category);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFuzzyDat" +
            "abasesForDocumentType", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFuzzyData" +
            "basesForDocumentTypeResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FuzzyDatabaseCollection GetFuzzyDatabasesForDocumentType(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity documentType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFuzzyDat" +
            "abaseForDocumentType", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetFuzzyDataba" +
            "seForDocumentTypeResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FuzzyDatabase GetFuzzyDatabaseForDocumentType(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity documentType, Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseIdentity fuzzyDatabase);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UpdateDocum" +
            "entTypeForms", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UpdateDocumentT" +
            "ypeFormsResponse")]
        void UpdateDocumentTypeForms(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity documentTypeIdentity, Galtarix.Connector.TotalAgility.CaptureConfigurationService.CaptureForms forms, bool checkAllLocks);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UpdateFolderT" +
            "ypeForms", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UpdateFolderType" +
            "FormsResponse")]
        void UpdateFolderTypeForms(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeIdentity folderTypeIdentity, Galtarix.Connector.TotalAgility.CaptureConfigurationService.CaptureForms forms, bool checkAllLocks);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UpdateMaxNe" +
            "wSamples", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/UpdateMaxNewSa" +
            "mplesResponse")]
        void UpdateMaxNewSamples(string sessionId, string onlineLearningFolderId, int maxNewSamples);
    }
}
