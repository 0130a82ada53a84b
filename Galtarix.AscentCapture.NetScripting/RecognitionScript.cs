// The base class of recognition profile scripts, which the script generator's classes derive from. Built for both
// APIs (see ScriptApi.cs).
using System;

#if LEGACY_API
namespace Galtarix.AscentCapture.Scripting
#else
namespace Galtarix.AscentCapture.NetScripting
#endif
{
    /// <summary>A recognition profile's script; the host calls the private Raise methods by name.</summary>
    public class RecognitionScript
    {
        public event RecognitionLoadingEventHandler BatchLoading;
        public event EventHandler BatchUnloading;
        public event PreRecognitionEventHandler RecognitionPreProcessing;
        public event PostRecognitionEventHandler RecognitionPostProcessing;

        private bool RaiseBatchLoadingEvent(bool bImageFileRequired)
        {
            RecognitionLoadingEventArgs e = new RecognitionLoadingEventArgs(bImageFileRequired);
            BatchLoading?.Invoke(this, e);
            return e.ImageFileRequired;
        }

        private void RaiseBatchUnloadingEvent()
        {
            BatchUnloading?.Invoke(this, EventArgs.Empty);
        }

        private PreRecognitionEventArgs RaiseRecognitionPreProcessingEvent(int nConfidence, string strImageFile, int nRegistrationHorizBMU, int nRegistrationVertBMU, bool bSaveAndSkip, string strSearchText, string strValue)
        {
            PreRecognitionEventArgs e = new PreRecognitionEventArgs(nConfidence, strImageFile, nRegistrationHorizBMU, nRegistrationVertBMU, bSaveAndSkip, strSearchText, strValue);
            RecognitionPreProcessing?.Invoke(this, e);
            return e;
        }

        private PostRecognitionEventArgs RaiseRecognitionPostProcessingEvent(int nConfidence, string strImageFile, int nRegistrationHorizBMU, int nRegistrationVertBMU, string strSearchText, string strValue)
        {
            PostRecognitionEventArgs e = new PostRecognitionEventArgs(nConfidence, strImageFile, nRegistrationHorizBMU, nRegistrationVertBMU, strSearchText, strValue);
            RecognitionPostProcessing?.Invoke(this, e);
            return e;
        }
    }
}
