namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    [System.Runtime.Serialization.DataContractAttribute(Name="Folder", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    public class Folder : Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldContainer {
        
        private DocumentCollection DocumentsField;
        
        private FolderCollection FoldersField;
        
        private int LevelField;
        
        private FolderTypeIdentity FolderTypeField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public DocumentCollection Documents {
            get {
                return this.DocumentsField;
            }
            set {
                if ((object.ReferenceEquals(this.DocumentsField, value) != true)) {
                    this.DocumentsField = value;
                    this.RaisePropertyChanged("Documents");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public FolderCollection Folders {
            get {
                return this.FoldersField;
            }
            set {
                if ((object.ReferenceEquals(this.FoldersField, value) != true)) {
                    this.FoldersField = value;
                    this.RaisePropertyChanged("Folders");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int Level {
            get {
                return this.LevelField;
            }
            set {
                if ((this.LevelField.Equals(value) != true)) {
                    this.LevelField = value;
                    this.RaisePropertyChanged("Level");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public FolderTypeIdentity FolderType {
            get {
                return this.FolderTypeField;
            }
            set {
                if ((object.ReferenceEquals(this.FolderTypeField, value) != true)) {
                    this.FolderTypeField = value;
                    this.RaisePropertyChanged("FolderType");
                }
            }
        }
    }
}
