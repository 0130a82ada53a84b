// The script API's enums, attributes, exceptions and event arguments. Built twice: for the capture module interop
// (Galtarix.AscentCapture.NetScripting) and, with LEGACY_API, for the legacy module objects (Galtarix.AscentCapture.Scripting).
using System;
#if LEGACY_API
using ApiBatch = Galtarix.AscentCaptureModule.Batch;
using ApiDocument = Galtarix.AscentCaptureModule.Document;
using ApiFolder = Galtarix.AscentCaptureModule.Folder;
using ApiIndexField = Galtarix.AscentCaptureModule.IndexField;
using ApiBatchField = Galtarix.AscentCaptureModule.BatchField;
using ApiBatchFieldClass = Galtarix.AscentCaptureModule.BatchField;

namespace Galtarix.AscentCapture.Scripting
#else
using ApiBatch = Galtarix.Capture.CaptureModule.InteropServices.IBatch;
using ApiDocument = Galtarix.Capture.CaptureModule.InteropServices.IDocument;
using ApiFolder = Galtarix.Capture.CaptureModule.InteropServices.IFolder;
using ApiIndexField = Galtarix.Capture.CaptureModule.InteropServices.IIndexField;
using ApiBatchField = Galtarix.Capture.CaptureModule.InteropServices.IBatchField;
using ApiBatchFieldClass = Galtarix.Capture.CaptureModule.InteropServices.BatchField;

namespace Galtarix.AscentCapture.NetScripting
#endif
{
    /// <summary>The module that runs a script.</summary>
    public enum ApplicationEnum
    {
        Validation = 1,
        Verification = 2,
        RecognitionServer = 3
    }

    /// <summary>Binds a script's FieldScript variable to the index field of this name.</summary>
    [AttributeUsage(AttributeTargets.Field)]
    public sealed class IndexFieldVariableAttribute : Attribute
    {
        public IndexFieldVariableAttribute(string strName)
        {
            Name = strName;
        }

        public string Name { get; }
    }

    /// <summary>Whether the module leaves out the field events when a document or folder is closed.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class SuppressFieldEventsOnDocCloseAttribute : Attribute
    {
        public SuppressFieldEventsOnDocCloseAttribute(bool bSuppress)
        {
            SuppressFieldEventsOnDocClose = bSuppress;
        }

        public bool SuppressFieldEventsOnDocClose { get; }
    }

    /// <summary>Thrown by a field event to reject the value: the module shows the message and goes to the active field.</summary>
    public class ValidationErrorException : Exception
    {
        public ValidationErrorException(string strMessage) : base(strMessage) { }

        public ValidationErrorException(string strMessage, ApiIndexField oActiveField) : base(strMessage)
        {
            ActiveField = oActiveField;
        }

        public ApiIndexField ActiveField { get; }
    }

    /// <summary>Thrown by a script to reject the document and go on to the next one.</summary>
    public class RejectAndSkipDocumentException : Exception
    {
        public RejectAndSkipDocumentException(string strMessage) : base(strMessage) { }
    }

    public class BatchEventArgs : EventArgs
    {
        public BatchEventArgs(ApiBatch oBatch)
        {
            Batch = oBatch;
        }

        public ApiBatch Batch { get; }
    }

    public delegate void BatchEventHandler(object sender, BatchEventArgs e);

    public class PreDocumentEventArgs : EventArgs
    {
        public PreDocumentEventArgs(ApiDocument oDocument, bool bAlreadyProcessed)
        {
            Document = oDocument;
            AlreadyProcessed = bAlreadyProcessed;
        }

        public ApiDocument Document { get; }
        public bool AlreadyProcessed { get; }
        /// <summary>Set to save the document as it is and skip to the next one.</summary>
        public bool SaveAndSkip { get; set; }
    }

    public delegate void PreDocumentEventHandler(object sender, PreDocumentEventArgs e);

    public class PostDocumentEventArgs : EventArgs
    {
        public PostDocumentEventArgs(ApiDocument oDocument, bool bDataAccepted)
        {
            Document = oDocument;
            DataAccepted = bDataAccepted;
        }

        public ApiDocument Document { get; }
        public bool DataAccepted { get; }
    }

    public delegate void PostDocumentEventHandler(object sender, PostDocumentEventArgs e);

    public class PreFolderEventArgs : EventArgs
    {
        public PreFolderEventArgs(ApiFolder oFolder, bool bAlreadyProcessed)
        {
            Folder = oFolder;
            AlreadyProcessed = bAlreadyProcessed;
        }

        public ApiFolder Folder { get; }
        public bool AlreadyProcessed { get; }
        public bool SaveAndSkip { get; set; }
    }

    public delegate void PreFolderEventHandler(object sender, PreFolderEventArgs e);

    public class PostFolderEventArgs : EventArgs
    {
        public PostFolderEventArgs(ApiFolder oFolder, bool bDataAccepted)
        {
            Folder = oFolder;
            DataAccepted = bDataAccepted;
        }

        public ApiFolder Folder { get; }
        public bool DataAccepted { get; }
    }

    public delegate void PostFolderEventHandler(object sender, PostFolderEventArgs e);

    /// <summary>The field of a field event: an index field or a batch field.</summary>
    public abstract class FieldEventArgs : EventArgs
    {
        private readonly object m_oField;

        protected FieldEventArgs(object oField)
        {
            m_oField = oField;
        }

        public ApiIndexField IndexField => m_oField as ApiIndexField;
        public ApiBatchField BatchField => m_oField as ApiBatchField;
    }

    public class FormatFieldEventArgs : FieldEventArgs
    {
        public FormatFieldEventArgs(ApiIndexField oField, string strDisplayValue) : base(oField)
        {
            DisplayValue = strDisplayValue;
        }

        public FormatFieldEventArgs(ApiBatchFieldClass oField, string strDisplayValue) : base(oField)
        {
            DisplayValue = strDisplayValue;
        }

        /// <summary>The value as the module shows it; a handler sets the formatted value here.</summary>
        public string DisplayValue { get; set; }
    }

    public delegate void FormatFieldEventHandler(object sender, FormatFieldEventArgs e);

    public class PreFieldEventArgs : FieldEventArgs
    {
        public enum SkipModeEnum
        {
            None,
            SaveAndSkip,
            SkipCurrentField
        }

        public PreFieldEventArgs(object oField) : base(oField) { }

        /// <summary>SaveAndSkip saves and skips the document or folder; SkipCurrentField skips this field.</summary>
        public SkipModeEnum SkipMode { get; set; }
    }

    public delegate void PreFieldEventHandler(object sender, PreFieldEventArgs e);

    public class PostFieldEventArgs : FieldEventArgs
    {
        public PostFieldEventArgs(object oField, string strText) : base(oField)
        {
            Text = strText;
        }

        /// <summary>The value as it was entered.</summary>
        public string Text { get; }
    }

    public delegate void PostFieldEventHandler(object sender, PostFieldEventArgs e);

    public class RecognitionLoadingEventArgs : EventArgs
    {
        public RecognitionLoadingEventArgs(bool bImageFileRequired)
        {
            ImageFileRequired = bImageFileRequired;
        }

        /// <summary>Whether the recognition events need the page image as a file.</summary>
        public bool ImageFileRequired { get; set; }
    }

    public delegate void RecognitionLoadingEventHandler(object sender, RecognitionLoadingEventArgs e);

    public class PostRecognitionEventArgs : EventArgs
    {
        public PostRecognitionEventArgs(int nConfidence, string strImageFile, int nRegistrationHorizBMU, int nRegistrationVertBMU, string strSearchText, string strValue)
        {
            Confidence = nConfidence;
            ImageFile = strImageFile;
            RegistrationHorizBMU = nRegistrationHorizBMU;
            RegistrationVertBMU = nRegistrationVertBMU;
            SearchText = strSearchText;
            Value = strValue;
        }

        public int Confidence { get; set; }
        public string ImageFile { get; }
        public int RegistrationHorizBMU { get; set; }
        public int RegistrationVertBMU { get; set; }
        public string SearchText { get; }
        /// <summary>The recognized value; a handler sets the value to use here.</summary>
        public string Value { get; set; }
    }

    public delegate void PostRecognitionEventHandler(object sender, PostRecognitionEventArgs e);

    public class PreRecognitionEventArgs : PostRecognitionEventArgs
    {
        public PreRecognitionEventArgs(int nConfidence, string strImageFile, int nRegistrationHorizBMU, int nRegistrationVertBMU, bool bSaveAndSkip, string strSearchText, string strValue)
            : base(nConfidence, strImageFile, nRegistrationHorizBMU, nRegistrationVertBMU, strSearchText, strValue)
        {
            SaveAndSkip = bSaveAndSkip;
        }

        /// <summary>Set, with Value, to skip the recognition and keep the value given.</summary>
        public bool SaveAndSkip { get; set; }
    }

    public delegate void PreRecognitionEventHandler(object sender, PreRecognitionEventArgs e);
}
