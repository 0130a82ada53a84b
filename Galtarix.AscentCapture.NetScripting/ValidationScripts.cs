// The base classes of document and folder validation scripts, which the script generator's classes derive from.
// Built for both APIs (see ScriptApi.cs).
#if LEGACY_API
using ApiBatch = Galtarix.AscentCaptureModule.Batch;
using ApiDocument = Galtarix.AscentCaptureModule.Document;
using ApiFolder = Galtarix.AscentCaptureModule.Folder;

namespace Galtarix.AscentCapture.Scripting
#else
using ApiBatch = Galtarix.Capture.CaptureModule.InteropServices.IBatch;
using ApiDocument = Galtarix.Capture.CaptureModule.InteropServices.IDocument;
using ApiFolder = Galtarix.Capture.CaptureModule.InteropServices.IFolder;

namespace Galtarix.AscentCapture.NetScripting
#endif
{
    /// <summary>
    /// A document class's script. The host sets the private fields and the FieldScript variables marked with
    /// IndexFieldVariableAttribute, and calls the private Raise methods by name.
    /// </summary>
    public class DocumentValidationScript
    {
        private ApplicationEnum m_eApplication;
        private string m_strUserID;
        private string m_strLocaleName;

        public event BatchEventHandler BatchLoading;
        public event BatchEventHandler BatchUnloading;
        public event PreDocumentEventHandler DocumentPreProcessing;
        public event PostDocumentEventHandler DocumentPostProcessing;

        public ApplicationEnum Application => m_eApplication;
        public string UserID => m_strUserID;
        public string LocaleName => m_strLocaleName;

        private void RaiseBatchLoadingEvent(ApiBatch oBatch)
        {
            BatchLoading?.Invoke(this, new BatchEventArgs(oBatch));
        }

        private void RaiseBatchUnloadingEvent(ApiBatch oBatch)
        {
            BatchUnloading?.Invoke(this, new BatchEventArgs(oBatch));
        }

        private PreDocumentEventArgs RaiseDocumentPreProcessingEvent(ApiDocument oDocument, bool bAlreadyProcessed)
        {
            PreDocumentEventArgs e = new PreDocumentEventArgs(oDocument, bAlreadyProcessed);
            DocumentPreProcessing?.Invoke(this, e);
            return e;
        }

        private void RaiseDocumentPostProcessingEvent(ApiDocument oDocument, bool bDataAccepted)
        {
            DocumentPostProcessing?.Invoke(this, new PostDocumentEventArgs(oDocument, bDataAccepted));
        }
    }

    /// <summary>A folder class's script; the host treats it as it does a document class's script.</summary>
    public class FolderValidationScript
    {
        private ApplicationEnum m_eApplication;
        private string m_strUserID;
        private string m_strLocaleName;

        public event BatchEventHandler BatchLoading;
        public event BatchEventHandler BatchUnloading;
        public event PreFolderEventHandler FolderPreProcessing;
        public event PostFolderEventHandler FolderPostProcessing;

        public ApplicationEnum Application => m_eApplication;
        public string UserID => m_strUserID;
        public string LocaleName => m_strLocaleName;

        private void RaiseBatchLoadingEvent(ApiBatch oBatch)
        {
            BatchLoading?.Invoke(this, new BatchEventArgs(oBatch));
        }

        private void RaiseBatchUnloadingEvent(ApiBatch oBatch)
        {
            BatchUnloading?.Invoke(this, new BatchEventArgs(oBatch));
        }

        private PreFolderEventArgs RaiseFolderPreProcessingEvent(ApiFolder oFolder, bool bAlreadyProcessed)
        {
            PreFolderEventArgs e = new PreFolderEventArgs(oFolder, bAlreadyProcessed);
            FolderPreProcessing?.Invoke(this, e);
            return e;
        }

        private void RaiseFolderPostProcessingEvent(ApiFolder oFolder, bool bDataAccepted)
        {
            FolderPostProcessing?.Invoke(this, new PostFolderEventArgs(oFolder, bDataAccepted));
        }
    }
}
