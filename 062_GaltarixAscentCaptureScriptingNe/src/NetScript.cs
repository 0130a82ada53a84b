/*
 * Hosts capture scripts that live in separately loaded .NET assemblies and exposes them to COM
 * callers. Each Load method finds the first exported type in a script assembly that derives from
 * the matching script base class. It supports both the legacy Scripting API and the managed
 * NetScripting API, instantiates that type, and keeps it as the one active script object. The
 * Trigger methods then use reflection to call the non-public Raise methods declared on those base
 * classes. Document, folder, field and batch wrappers are shared between the Load and Trigger
 * calls, so a Load call must precede its Triggers. Batch unloading or Dispose releases those
 * wrappers and clears them.
 */
using System;
using System.Diagnostics;
using System.IO;

using System.Collections;
using System.Collections.Generic;
using System.Runtime;
using System.Runtime.InteropServices;
using System.Reflection;

// AC API references
using Galtarix.AscentCapture.Scripting;
using Galtarix.AscentCaptureModule;
using ACBatch = Galtarix.AscentCaptureModule.Batch;
using ACDocument = Galtarix.AscentCaptureModule.Document;
using ACFolder = Galtarix.AscentCaptureModule.Folder;
using ACField = Galtarix.AscentCaptureModule.Field;
using scriptingApi = Galtarix.AscentCapture.Scripting;
using scalAPI = Galtarix.Capture.CaptureModule.InteropServices;
using netScriptingApi = Galtarix.AscentCapture.NetScripting;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
    /// <summary>
    /// COM clients see only INetScript, because no class interface is generated, and they can
    /// create the object by the ProgId below.
    /// </summary>
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("8893823B-A17F-4549-A443-BFE56E818816")]
    [ComDefaultInterface(typeof(INetScript))]
    [ProgId("NetScript.NetScript")]
    public class NetScript : INetScript, IDisposable
    {
        /// <summary>
        /// Severity bit of the HRESULT built in RethrowExceptionWithPrefix; it is shifted to bit
        /// 31.
        /// </summary>
        private const int cm_nSeverityError = 1;
        /// <summary>
        /// Facility code of the HRESULT built in RethrowExceptionWithPrefix; it is shifted to bits
        /// 16 and up.
        /// </summary>
        private const int cm_nFacilityControl = 4;

        /// <summary>
        /// Maps a field type name to the script Assembly loaded for it. AddCustomFieldScript fills
        /// it, and the first registration for a name is kept. CreateFieldScriptWithDefault reads
        /// it.
        /// </summary>
        private Hashtable m_oAssemblies = new Hashtable();
        /// <summary>
        /// The single active script instance: a document or folder validation script, a field
        /// script, or a recognition script. Each Load call replaces it. It stays null when the
        /// assembly has no matching exported type, and most Trigger methods then do nothing.
        /// </summary>
        protected object m_oScriptObject = null;
        /// <summary>
        /// Path of the last loaded script assembly, used only as the prefix in rethrown error
        /// messages.
        /// </summary>
        protected string m_stScriptAssembly = null;

        /// <summary>
        /// Wrapper around the batch that owns the loaded document or folder. Batch load and unload
        /// events need it, and ReleaseCOMObjects clears it.
        /// </summary>
        private IBatchWrapper m_oBatch = null;
        private IDocumentWrapper m_oDocument = null;
        private IFolderWrapper m_oFolder = null;
        /// <summary>
        /// Set only by LoadFieldScript. When it is set, the field script itself is the index field
        /// variable (see GetIndexFieldObject).
        /// </summary>
        private IFieldWrapper m_oIndexField = null;

        /// <summary>
        /// Copied from the last SuppressFieldEventsOnDocClose attribute on a validation script
        /// class. A load whose class has no such attribute leaves the previous value unchanged.
        /// </summary>
        private bool m_bSuppressFieldEventsOnDocClose = false;

        public bool SuppressFieldEventsOnDocClose
        {
            get { return m_bSuppressFieldEventsOnDocClose; }
        }

        #region INetScript Members

        /// <summary>
        /// A null document leaves all state as it was. The document's IsManagedScripting flag
        /// chooses the managed or legacy base class. It also sets the IndexFields collection type
        /// passed to the matching CreateValidationScriptObject overload, so the cast must agree
        /// with that flag.
        /// </summary>
        public void LoadDocumentScript(object oDocument, string strAssembly, ApplicationEnum eApplication, string strUserID)
        {
            if (oDocument != null)
            {
                m_stScriptAssembly = strAssembly;
                m_oDocument = DocumentWrapperFactory.Create(oDocument);
                m_oBatch = BatchWrapperFactory.Create(m_oDocument.Batch);
                if (m_oDocument.IsManagedScripting)
                {
                    m_oScriptObject = CreateValidationScriptObject(strAssembly, typeof(Galtarix.AscentCapture.NetScripting.DocumentValidationScript), (Galtarix.Capture.CaptureModule.InteropServices.IIndexFields)m_oDocument.IndexFields, eApplication, strUserID);
                }
                else
                {
                    m_oScriptObject = CreateValidationScriptObject(strAssembly, typeof(Galtarix.AscentCapture.Scripting.DocumentValidationScript), (Galtarix.AscentCaptureModule.IndexFields)m_oDocument.IndexFields, eApplication, strUserID);
                }
            }
        }

        /// <summary>
        /// The assembly is first registered under the field's type name, so
        /// CreateFieldScriptWithDefault finds it in m_oAssemblies. A null assembly passes the
        /// String.Empty test but is then ignored by AddCustomFieldScript's IsNullOrEmpty check. The
        /// result is null when neither a registered nor an external assembly applies.
        /// </summary>
        public void LoadFieldScript(object oIndexField, string strAssembly, ApplicationEnum eApplication, string strUserID)
        {
            if (oIndexField != null)
            {
                m_stScriptAssembly = strAssembly;
                m_oIndexField = FieldWrapperFactory.Create(oIndexField);
                if (strAssembly != String.Empty)
                {
                    AddCustomFieldScript(m_oIndexField.TypeName, strAssembly);
                }
                m_oScriptObject = CreateFieldScriptWithDefault(m_oIndexField, eApplication, strUserID);
            }
        }

        /// <summary>
        /// Builds the field script for one index field. A script registered in m_oAssemblies for
        /// the field's type name is the main object. An assembly path stored in the field type's
        /// custom storage under "Galtarix.ExternalField.Assembly" supplies a second script. With
        /// both, the second is injected into the first's private _defaultScript field. With only
        /// the external path, the external script is returned. With neither, the result is null.
        /// </summary>
        private object CreateFieldScriptWithDefault(IFieldWrapper indexField, ApplicationEnum eApplication, string strUserID)
        {
            // used when index field type is overridden by SDK script
            string strExternalFieldAssemblyPath;
            try
            {
                // A stored path whose file no longer exists is retried as the same file name
                // inside the application's executable folder. For example, "D:\old\Ext.dll"
                // becomes ExePath combined with "Ext.dll". Any exception here means no external
                // assembly is used.
                strExternalFieldAssemblyPath = indexField.GetTypeCustomStorageString("Galtarix.ExternalField.Assembly");
                if (!string.IsNullOrEmpty(strExternalFieldAssemblyPath) && !File.Exists(strExternalFieldAssemblyPath))
                {
                    string strAssemblyName = Path.GetFileName(strExternalFieldAssemblyPath);
                    strExternalFieldAssemblyPath = Path.Combine(Galtarix.RENLETEC.Configuration.AscentInfo.ExePath, strAssemblyName);
                }
            }
            catch
            {
                strExternalFieldAssemblyPath = String.Empty;
            }

            object objFieldScript = null;
            // The field's own scripting flag picks the base class that the registered script's
            // type must derive from.
            System.Type baseType = indexField.IsManagedScripting ?
                typeof(Galtarix.AscentCapture.NetScripting.FieldScript) :
                typeof(Galtarix.AscentCapture.Scripting.FieldScript);

            if (m_oAssemblies.ContainsKey(indexField.TypeName))
            {
                Assembly assembly = (Assembly)m_oAssemblies[indexField.TypeName];
                objFieldScript = CreateFieldScriptObject(assembly, baseType, indexField, eApplication, strUserID);

                // If field type is overridden by SDK script, replace default script with custom
                if (strExternalFieldAssemblyPath != String.Empty)
                {
                    // External field scripts are always matched against the legacy FieldScript
                    // base, whichever API the registered script uses.
                    baseType = typeof(Galtarix.AscentCapture.Scripting.FieldScript);
                    Assembly customAssembly = Assembly.LoadFrom(strExternalFieldAssemblyPath);
                    object customFieldScript = CreateFieldScriptObject(customAssembly, baseType, indexField, eApplication, strUserID);
                    // _defaultScript is looked up on the legacy FieldScript type by name; if that
                    // private field were absent, fieldInfo would be null here.
                    FieldInfo fieldInfo = GetFieldFromName(baseType, "_defaultScript");
                    fieldInfo.SetValue(objFieldScript, customFieldScript);
                }
            }
            else if (strExternalFieldAssemblyPath != String.Empty)
            {
                baseType = typeof(Galtarix.AscentCapture.Scripting.FieldScript);
                Assembly assembly = Assembly.LoadFrom(strExternalFieldAssemblyPath);
                objFieldScript = CreateFieldScriptObject(assembly, baseType, indexField, eApplication, strUserID);
            }

            return objFieldScript;
        }

        /// <summary>
        /// Mirrors LoadDocumentScript, but for a folder: the folder's batch is wrapped and the
        /// folder's flag picks the legacy or managed validation base.
        /// </summary>
        public void LoadFolderScript(object oFolder, string strAssembly, ApplicationEnum eApplication, string strUserID)
        {
            if (oFolder != null)
            {
                m_stScriptAssembly = strAssembly;
                m_oFolder = FolderWrapperFactory.Create(oFolder);
                m_oBatch = BatchWrapperFactory.Create(m_oFolder.Batch);
                if (!m_oFolder.IsManagedScripting)
                {
                    m_oScriptObject = CreateValidationScriptObject(strAssembly, typeof(Galtarix.AscentCapture.Scripting.FolderValidationScript), (Galtarix.AscentCaptureModule.IndexFields)m_oFolder.IndexFields, eApplication, strUserID);
                }
                else
                {
                    m_oScriptObject = CreateValidationScriptObject(strAssembly, typeof(Galtarix.AscentCapture.NetScripting.FolderValidationScript), (Galtarix.Capture.CaptureModule.InteropServices.IIndexFields)m_oFolder.IndexFields, eApplication, strUserID);
                }
            }
        }

        /// <summary>
        /// No document, folder or batch wrapper is set for recognition. The recognition script also
        /// gets no application, user or locale fields, since CreateRecognitionScriptObject only
        /// instantiates the type.
        /// </summary>
        public void LoadRecognitionScript(string strAssembly)
        {
            m_stScriptAssembly = strAssembly;
            m_oScriptObject = CreateRecognitionScriptObject(strAssembly);
        }

        /// <summary>
        /// The assembly is loaded at once. A type name that is already registered, or an empty
        /// assembly path, is ignored without error, so the first assembly registered for a type
        /// name stays in use.
        /// </summary>
        public void AddCustomFieldScript(string strFieldTypeName, string strAssembly)
        {
            if (m_oAssemblies.ContainsKey(strFieldTypeName) == false && !string.IsNullOrEmpty(strAssembly))
            {
                m_oAssemblies.Add(strFieldTypeName, LoadScriptAssembly(strAssembly));
            }
        }

        /// <summary>
        /// Recognition scripts hold no index fields, so they and a missing script return
        /// strDefaultValue. The name may carry table and row parts (see ParseTableInfo). A field
        /// that cannot be located also yields the default.
        /// </summary>
        public string GetIndexFieldValue(string strIndexFieldName, string strDefaultValue)
        {
            string strReturn = strDefaultValue;
            if (m_oScriptObject != null &&
                !(
                (m_oScriptObject.GetType().IsSubclassOf(typeof(Galtarix.AscentCapture.Scripting.RecognitionScript))) ||
                (m_oScriptObject.GetType().IsSubclassOf(typeof(Galtarix.AscentCapture.NetScripting.RecognitionScript)))
                )
                )
            {
                IndexFieldTableInfo indexFieldInfo = ParseTableInfo(strIndexFieldName);
                IFieldWrapper oIndexField = GetIndexFieldObject(m_oScriptObject, indexFieldInfo.FieldName, indexFieldInfo.TableName, indexFieldInfo.RowNumber);
                if (oIndexField != null)
                {
                    strReturn = oIndexField.get_Value();
                }
            }
            return strReturn;
        }

        /// <summary>
        /// Same lookup as GetIndexFieldValue. The value is written only when a field object is
        /// found, and nothing happens otherwise. The copy into setvalue is needed because set_Value
        /// takes its argument by ref.
        /// </summary>
        public void SetIndexFieldValue(string strIndexFieldName, string strValue)
        {
            IFieldWrapper oIndexField = null;
            if (m_oScriptObject != null &&
                !(
                (m_oScriptObject.GetType().IsSubclassOf(typeof(Galtarix.AscentCapture.Scripting.RecognitionScript))) ||
                (m_oScriptObject.GetType().IsSubclassOf(typeof(Galtarix.AscentCapture.NetScripting.RecognitionScript)))
                )
                )
            {
                IndexFieldTableInfo indexFieldInfo = ParseTableInfo(strIndexFieldName);
                oIndexField = GetIndexFieldObject(m_oScriptObject, indexFieldInfo.FieldName, indexFieldInfo.TableName, indexFieldInfo.RowNumber);
            }
            if (oIndexField != null)
            {
                string setvalue = strValue;
                oIndexField.set_Value(ref setvalue);
            }
        }

        /// <summary>
        /// Does nothing without both a script and a batch, so recognition and field scripts are
        /// skipped. The private Raise method is found only on the base class that declares it,
        /// because a non-public lookup on the derived type does not see base-class private methods.
        /// That is why the script's type is tested against all four validation bases first.
        /// </summary>
        public void TriggerBatchLoad()
        {
            if (m_oScriptObject != null &&
                m_oBatch != null)
            {
                System.Type oBaseType = null;
                System.Type baseType = m_oScriptObject.GetType();
                if (baseType.IsSubclassOf(typeof(scriptingApi.DocumentValidationScript)))
                {
                    oBaseType = typeof(scriptingApi.DocumentValidationScript);
                }
                else if (baseType.IsSubclassOf(typeof(scriptingApi.FolderValidationScript)))
                {
                    oBaseType = typeof(scriptingApi.FolderValidationScript);
                }
                else if (baseType.IsSubclassOf(typeof(netScriptingApi.DocumentValidationScript)))
                {
                    oBaseType = typeof(netScriptingApi.DocumentValidationScript);
                }
                else if (baseType.IsSubclassOf(typeof(netScriptingApi.FolderValidationScript)))
                {
                    oBaseType = typeof(netScriptingApi.FolderValidationScript);
                }

                // Script exceptions arrive wrapped by reflection in TargetInvocationException;
                // RethrowExceptionWithPrefix replaces them with a COMException or a prefixed
                // Exception.
                try
                {
                    InvokeScriptMethod(oBaseType, m_oScriptObject, "RaiseBatchLoadingEvent", new object[] { m_oBatch.Batch });
                }
                catch (System.Reflection.TargetInvocationException oEx)
                {
                    RethrowExceptionWithPrefix(oEx);
                }
            }
        }

        /// <summary>
        /// Same base-type selection as TriggerBatchLoad, but the finally block releases and clears
        /// every wrapper even when the script throws. After this call, document, folder and field
        /// triggers find no wrappers until the next Load call.
        /// </summary>
        public void TriggerBatchUnload()
        {
            if (m_oScriptObject != null &&
                m_oBatch != null)
            {
                System.Type oBaseType = null;
                System.Type baseType = m_oScriptObject.GetType();
                if (baseType.IsSubclassOf(typeof(scriptingApi.DocumentValidationScript)))
                {
                    oBaseType = typeof(scriptingApi.DocumentValidationScript);
                }
                else if (baseType.IsSubclassOf(typeof(scriptingApi.FolderValidationScript)))
                {
                    oBaseType = typeof(scriptingApi.FolderValidationScript);
                }
                else if (baseType.IsSubclassOf(typeof(netScriptingApi.DocumentValidationScript)))
                {
                    oBaseType = typeof(netScriptingApi.DocumentValidationScript);
                }
                else if (baseType.IsSubclassOf(typeof(netScriptingApi.FolderValidationScript)))
                {
                    oBaseType = typeof(netScriptingApi.FolderValidationScript);
                }

                try
                {
                    InvokeScriptMethod(oBaseType, m_oScriptObject, "RaiseBatchUnloadingEvent", new object[] { m_oBatch.Batch });
                }
                catch (System.Reflection.TargetInvocationException oEx)
                {
                    RethrowExceptionWithPrefix(oEx);
                }
                finally
                {
                    // Release COM objects
                    ReleaseCOMObjects();
                }
            }
        }

        /// <summary>
        /// The Raise method returns its event args object, and the script's choice of SaveAndSkip
        /// is copied from it into the ref parameter. Without a script or a document wrapper,
        /// bSaveAndSkip keeps the caller's value.
        /// </summary>
        public void TriggerDocumentPreProcessing(bool bAlreadyProcessed, ref bool bSaveAndSkip)
        {
            try
            {
                if (m_oScriptObject != null &&
                    m_oDocument != null)
                {
                    // The cast must name the event args type of the same API as the invoked base
                    // class, otherwise an InvalidCastException escapes, because only
                    // TargetInvocationException is caught.
                    if (!m_oDocument.IsManagedScripting)
                    {
                        scriptingApi.PreDocumentEventArgs args = (scriptingApi.PreDocumentEventArgs)InvokeScriptMethod(typeof(scriptingApi.DocumentValidationScript), m_oScriptObject, "RaiseDocumentPreProcessingEvent", new object[] { m_oDocument.Document, bAlreadyProcessed });
                        bSaveAndSkip = args.SaveAndSkip;
                    }
                    else
                    {
                        netScriptingApi.PreDocumentEventArgs args = (netScriptingApi.PreDocumentEventArgs)InvokeScriptMethod(typeof(netScriptingApi.DocumentValidationScript), m_oScriptObject, "RaiseDocumentPreProcessingEvent", new object[] { m_oDocument.Document, bAlreadyProcessed });
                        bSaveAndSkip = args.SaveAndSkip;
                    }
                }
            }
            catch (System.Reflection.TargetInvocationException oEx)
            {
                RethrowExceptionWithPrefix(oEx);
            }
        }

        /// <summary>
        /// Passes the document object and whether its data was accepted to the script's
        /// post-processing event; nothing is returned to the caller.
        /// </summary>
        public void TriggerDocumentPostProcessing(bool bDataAccepted)
        {
            try
            {
                if (m_oScriptObject != null &&
                    m_oDocument != null)
                {
                    System.Type oBaseType = m_oDocument.IsManagedScripting ? typeof(netScriptingApi.DocumentValidationScript) : typeof(scriptingApi.DocumentValidationScript);
                    InvokeScriptMethod(oBaseType, m_oScriptObject, "RaiseDocumentPostProcessingEvent", new object[] { m_oDocument.Document, bDataAccepted });
                }
            }
            catch (System.Reflection.TargetInvocationException oEx)
            {
                RethrowExceptionWithPrefix(oEx);
            }
        }

        /// <summary>
        /// In document or folder mode, the FieldScript variable for the named field is looked up on
        /// the validation script. The script's matching "&lt;field&gt;_&lt;event&gt;" method is
        /// then attached as its formatting handler, and the field object is resolved. In
        /// field-script mode, the loaded script and its own field are used directly. The script may
        /// rewrite strDisplayValue.
        /// </summary>
        public void TriggerFieldFormatting(string strIndexFieldName, ref string strDisplayValue)
        {
            IndexFieldTableInfo indexFieldInfo = ParseTableInfo(strIndexFieldName);
            object oIndexFieldVariable = null;
            IFieldWrapper oIndexField = null;
            bool bManaged = IsManagedApiObject(m_oScriptObject);

            if (m_oDocument != null || m_oFolder != null)
            {
                oIndexFieldVariable = FindIndexFieldVariable(indexFieldInfo.FieldName, m_oScriptObject);
                if (oIndexFieldVariable != null)
                {
                    FieldInfo oFieldInfo = null;
                    // Finds the FieldScript's private delegate field of the formatting handler
                    // type; its name is what OverrideIndexFieldEventHandler appends to the field
                    // name.
                    if (!bManaged)
                    {
                        oFieldInfo = GetFieldFromType(typeof(Galtarix.AscentCapture.Scripting.FieldScript),
                            typeof(scriptingApi.FormatFieldEventHandler));
                    }
                    else
                    {
                        oFieldInfo = GetFieldFromType(typeof(Galtarix.AscentCapture.NetScripting.FieldScript),
                            typeof(netScriptingApi.FormatFieldEventHandler));
                    }

                    OverrideIndexFieldEventHandler(indexFieldInfo.FieldName, oIndexFieldVariable, m_oScriptObject, oFieldInfo);
                    oIndexField = GetIndexFieldObject(m_oScriptObject, indexFieldInfo.FieldName, indexFieldInfo.TableName, indexFieldInfo.RowNumber);
                }
            }
            else
            {
                oIndexFieldVariable = m_oScriptObject;
                oIndexField = m_oIndexField;
                bManaged = IsManagedApiObject(m_oScriptObject);
            }

            // Stays null when the validation script has no variable attributed with this field
            // name; the display value then keeps its input.
            if (oIndexFieldVariable != null)
            {
                try
                {
                    if (!bManaged)
                    {
                        FormatFieldEventArgs oArgs;
                        // The legacy event args constructors take either a concrete IndexField or
                        // a BatchField, so the wrapper's class decides which cast applies to the
                        // raw field.
                        if (oIndexField is IndexFieldWrapper)
                        {
                            oArgs = new FormatFieldEventArgs((Galtarix.AscentCaptureModule.IndexField)oIndexField.Field, strDisplayValue);
                        }
                        else
                        {
                            oArgs = new FormatFieldEventArgs((Galtarix.AscentCaptureModule.BatchField)oIndexField.Field, strDisplayValue);
                        }
                        InvokeScriptMethod(typeof(FieldScript), oIndexFieldVariable, "RaiseFieldFormattingEvent", new object[] { oArgs });
                        // The script changes the display value through the args object, so it is
                        // copied back into the ref parameter after the call.
                        strDisplayValue = oArgs.DisplayValue;
                    }
                    else
                    {
                        netScriptingApi.FormatFieldEventArgs oArgs;
                        if (oIndexField is ManagedIndexFieldWrapper)
                        {
                            oArgs = new netScriptingApi.FormatFieldEventArgs((scalAPI.IIndexField)oIndexField.Field, strDisplayValue);
                        }
                        else
                        {
                            oArgs = new netScriptingApi.FormatFieldEventArgs((scalAPI.BatchField)oIndexField.Field, strDisplayValue);
                        }
                        InvokeScriptMethod(typeof(netScriptingApi.FieldScript), oIndexFieldVariable, "RaiseFieldFormattingEvent", new object[] { oArgs });
                        strDisplayValue = oArgs.DisplayValue;
                    }
                }
                catch (System.Reflection.TargetInvocationException oEx)
                {
                    RethrowExceptionWithPrefix(oEx);
                }
            }
        }

        /// <summary>
        /// Returns false only when the script raised a validation error. The message and the field
        /// to activate then come back through the ref strings, and any other script exception is
        /// rethrown. Both skip flags are reset to false before the script's SkipMode is mapped onto
        /// them.
        /// </summary>
        public bool TriggerFieldPreProcessing(string strIndexFieldName, ref bool bSaveAndSkipDocumentOrFolder, ref bool bSaveAndSkipField, ref string strValidationErrorMessage, ref string strActiveIndexFieldName)
        {
            bool bReturn = true;
            IndexFieldTableInfo indexFieldInfo = ParseTableInfo(strIndexFieldName);
            object oIndexFieldVariable = null;
            IFieldWrapper oIndexField = null;
            bool bManaged = IsManagedApiObject(m_oScriptObject);

            if (m_oDocument != null || m_oFolder != null)
            {
                oIndexFieldVariable = FindIndexFieldVariable(indexFieldInfo.FieldName, m_oScriptObject);
                if (oIndexFieldVariable != null)
                {
                    FieldInfo oFieldInfo = null;
                    if (!bManaged)
                    {
                        oFieldInfo = GetFieldFromType(typeof(Galtarix.AscentCapture.Scripting.FieldScript),
                            typeof(scriptingApi.PreFieldEventHandler));
                    }
                    else
                    {
                        oFieldInfo = GetFieldFromType(typeof(Galtarix.AscentCapture.NetScripting.FieldScript),
                            typeof(netScriptingApi.PreFieldEventHandler));
                    }

                    OverrideIndexFieldEventHandler(indexFieldInfo.FieldName, oIndexFieldVariable, m_oScriptObject, oFieldInfo);
                    oIndexField = GetIndexFieldObject(m_oScriptObject, indexFieldInfo.FieldName, indexFieldInfo.TableName, indexFieldInfo.RowNumber);
                }
            }
            else
            {
                oIndexFieldVariable = m_oScriptObject;
                oIndexField = m_oIndexField;
            }

            if (oIndexFieldVariable != null)
            {
                try
                {
                    // Mapping of SkipMode: SaveAndSkip sets the document-or-folder flag,
                    // SkipCurrentField sets the field flag, and any other mode leaves both false.
                    if (!bManaged)
                    {
                        Galtarix.AscentCapture.Scripting.PreFieldEventArgs oArgs =
                            (Galtarix.AscentCapture.Scripting.PreFieldEventArgs)InvokeScriptMethod(
                            typeof(Galtarix.AscentCapture.Scripting.FieldScript),
                            oIndexFieldVariable, "RaiseFieldPreProcessingEvent", new object[] { oIndexField.Field });
                        bSaveAndSkipDocumentOrFolder = false;
                        bSaveAndSkipField = false;
                        if (oArgs.SkipMode == scriptingApi.PreFieldEventArgs.SkipModeEnum.SaveAndSkip)
                        {
                            bSaveAndSkipDocumentOrFolder = true;
                        }
                        else if (oArgs.SkipMode == scriptingApi.PreFieldEventArgs.SkipModeEnum.SkipCurrentField)
                        {
                            bSaveAndSkipField = true;
                        }
                    }
                    else
                    {
                        netScriptingApi.PreFieldEventArgs oArgs =
                            (netScriptingApi.PreFieldEventArgs)InvokeScriptMethod(
                            typeof(netScriptingApi.FieldScript),
                            oIndexFieldVariable, "RaiseFieldPreProcessingEvent", new object[] { oIndexField.Field });
                        bSaveAndSkipDocumentOrFolder = false;
                        bSaveAndSkipField = false;
                        if (oArgs.SkipMode == netScriptingApi.PreFieldEventArgs.SkipModeEnum.SaveAndSkip)
                        {
                            bSaveAndSkipDocumentOrFolder = true;
                        }
                        else if (oArgs.SkipMode == netScriptingApi.PreFieldEventArgs.SkipModeEnum.SkipCurrentField)
                        {
                            bSaveAndSkipField = true;
                        }
                    }
                }
                catch (System.Reflection.TargetInvocationException oEx)
                {
                    bReturn = HandleFieldException(oEx, ref strValidationErrorMessage, ref strActiveIndexFieldName);
                }
            }
            return bReturn;
        }

        /// <summary>
        /// Follows the same variable lookup and handler override as TriggerFieldPreProcessing. It
        /// then passes the raw field and the value the operator entered to the post-processing
        /// event. A validation error from the script makes it return false with the message and
        /// field name filled in.
        /// </summary>
        public bool TriggerFieldPostProcessing(string strIndexFieldName, string strEnteredValue, ref string strValidationErrorMessage, ref string strActiveIndexFieldName)
        {
            bool bReturn = true;
            IndexFieldTableInfo indexFieldInfo = ParseTableInfo(strIndexFieldName);
            object oIndexFieldVariable = null;
            IFieldWrapper oIndexField = null;
            bool bManaged = IsManagedApiObject(m_oScriptObject);

            if (m_oDocument != null || m_oFolder != null)
            {
                oIndexFieldVariable = FindIndexFieldVariable(indexFieldInfo.FieldName, m_oScriptObject);
                if (oIndexFieldVariable != null)
                {
                    FieldInfo oFieldInfo = null;
                    if (!bManaged)
                    {
                        oFieldInfo = GetFieldFromType(typeof(Galtarix.AscentCapture.Scripting.FieldScript),
                            typeof(scriptingApi.PostFieldEventHandler));
                    }
                    else
                    {
                        oFieldInfo = GetFieldFromType(typeof(Galtarix.AscentCapture.NetScripting.FieldScript),
                            typeof(netScriptingApi.PostFieldEventHandler));
                    }

                    OverrideIndexFieldEventHandler(indexFieldInfo.FieldName, oIndexFieldVariable, m_oScriptObject, oFieldInfo);
                    oIndexField = GetIndexFieldObject(m_oScriptObject, indexFieldInfo.FieldName, indexFieldInfo.TableName, indexFieldInfo.RowNumber);
                }
            }
            else
            {
                oIndexFieldVariable = m_oScriptObject;
                oIndexField = m_oIndexField;
            }

            if (oIndexFieldVariable != null)
            {
                try
                {
                    // The base type is chosen here from the field wrapper's flag rather than from
                    // the script object, so the two must agree for the Raise method lookup to
                    // succeed.
                    System.Type oBaseType = oIndexField.IsManagedScripting ? typeof(netScriptingApi.FieldScript) :
                        typeof(scriptingApi.FieldScript);
                    InvokeScriptMethod(oBaseType, oIndexFieldVariable, "RaiseFieldPostProcessingEvent", new object[] { oIndexField.Field, strEnteredValue });
                }
                catch (System.Reflection.TargetInvocationException oEx)
                {
                    bReturn = HandleFieldException(oEx, ref strValidationErrorMessage, ref strActiveIndexFieldName);
                }
            }
            return bReturn;
        }

        /// <summary>
        /// Passes the folder and whether it was already processed, then copies the script's
        /// SaveAndSkip decision into the ref parameter; without a script or folder the flag is left
        /// untouched.
        /// </summary>
        public void TriggerFolderPreProcessing(bool bAlreadyProcessed, ref bool bSaveAndSkip)
        {
            try
            {
                if (m_oScriptObject != null &&
                    m_oFolder != null)
                {
                    System.Type oBaseType = m_oFolder.IsManagedScripting ?
                        typeof(netScriptingApi.FolderValidationScript) :
                        typeof(scriptingApi.FolderValidationScript);

                    // Both branches invoke the same base type chosen above; only the event args
                    // cast differs.
                    if (!m_oFolder.IsManagedScripting)
                    {
                        scriptingApi.PreFolderEventArgs args = (scriptingApi.PreFolderEventArgs)InvokeScriptMethod(oBaseType, m_oScriptObject, "RaiseFolderPreProcessingEvent", new object[] { m_oFolder.Folder, bAlreadyProcessed });
                        bSaveAndSkip = args.SaveAndSkip;
                    }
                    else
                    {
                        netScriptingApi.PreFolderEventArgs args = (netScriptingApi.PreFolderEventArgs)InvokeScriptMethod(oBaseType, m_oScriptObject, "RaiseFolderPreProcessingEvent", new object[] { m_oFolder.Folder, bAlreadyProcessed });


                        bSaveAndSkip = args.SaveAndSkip;
                    }
                }
            }
            catch (System.Reflection.TargetInvocationException oEx)
            {
                RethrowExceptionWithPrefix(oEx);
            }
        }

        /// <summary>
        /// Passes the folder object and the data-accepted flag to the script's post-processing
        /// event.
        /// </summary>
        public void TriggerFolderPostProcessing(bool bDataAccepted)
        {
            try
            {
                if (m_oScriptObject != null &&
                    m_oFolder != null)
                {
                    System.Type oBaseType = m_oFolder.IsManagedScripting ? typeof(netScriptingApi.FolderValidationScript) : typeof(scriptingApi.FolderValidationScript);
                    InvokeScriptMethod(oBaseType, m_oScriptObject, "RaiseFolderPostProcessingEvent", new object[] { m_oFolder.Folder, bDataAccepted });
                }
            }
            catch (System.Reflection.TargetInvocationException oEx)
            {
                RethrowExceptionWithPrefix(oEx);
            }
        }

        /// <summary>
        /// The recognition script's batch loading Raise method takes the current flag and returns a
        /// bool, which becomes the new bImageFileRequired value.
        /// </summary>
        public void TriggerRecognitionLoading(ref bool bImageFileRequired)
        {
            try
            {
                if (m_oScriptObject != null)
                {
                    bool isScriptManaged = IsManagedApiObject(m_oScriptObject);
                    System.Type oBaseType = isScriptManaged ? typeof(netScriptingApi.RecognitionScript) : typeof(scriptingApi.RecognitionScript);
                    bImageFileRequired = (bool)InvokeScriptMethod(oBaseType, m_oScriptObject, "RaiseBatchLoadingEvent", new object[] { bImageFileRequired });
                }
            }
            catch (System.Reflection.TargetInvocationException oEx)
            {
                RethrowExceptionWithPrefix(oEx);
            }
        }

        /// <summary>
        /// The unloading Raise method is invoked with a null argument array, so it must take no
        /// parameters; unlike TriggerBatchUnload, no wrappers are released here.
        /// </summary>
        public void TriggerRecognitionUnloading()
        {
            try
            {
                if (m_oScriptObject != null)
                {
                    bool isScriptManaged = IsManagedApiObject(m_oScriptObject);
                    System.Type oBaseType = isScriptManaged ? typeof(netScriptingApi.RecognitionScript) : typeof(scriptingApi.RecognitionScript);
                    InvokeScriptMethod(oBaseType, m_oScriptObject, "RaiseBatchUnloadingEvent", null);
                }
            }
            catch (System.Reflection.TargetInvocationException oEx)
            {
                RethrowExceptionWithPrefix(oEx);
            }
        }

        /// <summary>
        /// The argument array order must match the Raise method's parameter list. The script's
        /// changes come back only through the returned args object, whose fields are copied into
        /// each ref parameter. The image file and search text are input only.
        /// </summary>
        public void TriggerRecognitionPreProcessing(ref int nConfidence, string strImageFile, ref int nRegistrationHorizBMU, ref int nRegistrationVertBMU, ref bool bSaveAndSkip, string strSearchText, ref string strValue)
        {
            try
            {
                if (m_oScriptObject != null)
                {
                    bool isScriptManaged = IsManagedApiObject(m_oScriptObject);
                    System.Type oBaseType = isScriptManaged ? typeof(netScriptingApi.RecognitionScript) : typeof(scriptingApi.RecognitionScript);

                    object[] oParams = new object[] { nConfidence, strImageFile, nRegistrationHorizBMU, nRegistrationVertBMU, bSaveAndSkip, strSearchText, strValue };
                    if (!isScriptManaged)
                    {
                        scriptingApi.PreRecognitionEventArgs args = (scriptingApi.PreRecognitionEventArgs)InvokeScriptMethod(
                            typeof(scriptingApi.RecognitionScript),
                            m_oScriptObject, "RaiseRecognitionPreProcessingEvent", oParams);
                        nConfidence = args.Confidence;
                        nRegistrationHorizBMU = args.RegistrationHorizBMU;
                        nRegistrationVertBMU = args.RegistrationVertBMU;
                        bSaveAndSkip = args.SaveAndSkip;
                        strValue = args.Value;
                    }
                    else
                    {
                        netScriptingApi.PreRecognitionEventArgs args = (netScriptingApi.PreRecognitionEventArgs)InvokeScriptMethod(
                            typeof(netScriptingApi.RecognitionScript),
                            m_oScriptObject, "RaiseRecognitionPreProcessingEvent", oParams);
                        nConfidence = args.Confidence;
                        nRegistrationHorizBMU = args.RegistrationHorizBMU;
                        nRegistrationVertBMU = args.RegistrationVertBMU;
                        bSaveAndSkip = args.SaveAndSkip;
                        strValue = args.Value;
                    }
                }
            }
            catch (System.Reflection.TargetInvocationException oEx)
            {
                RethrowExceptionWithPrefix(oEx);
            }
        }

        /// <summary>
        /// Same pattern as pre-processing, without the SaveAndSkip value: confidence, both
        /// registration offsets and the recognized value are copied back from the returned args.
        /// </summary>
        public void TriggerRecognitionPostProcessing(ref int nConfidence, string strImageFile, ref int nRegistrationHorizBMU, ref int nRegistrationVertBMU, string strSearchText, ref string strValue)
        {
            try
            {
                if (m_oScriptObject != null)
                {
                    bool isScriptManaged = IsManagedApiObject(m_oScriptObject);

                    object[] oParams = new object[] { nConfidence, strImageFile, nRegistrationHorizBMU, nRegistrationVertBMU, strSearchText, strValue };
                    if (!isScriptManaged)
                    {
                        scriptingApi.PostRecognitionEventArgs args = (scriptingApi.PostRecognitionEventArgs)InvokeScriptMethod(
                            typeof(scriptingApi.RecognitionScript), m_oScriptObject,
                            "RaiseRecognitionPostProcessingEvent", oParams);
                        nConfidence = args.Confidence;
                        nRegistrationHorizBMU = args.RegistrationHorizBMU;
                        nRegistrationVertBMU = args.RegistrationVertBMU;
                        strValue = args.Value;
                    }
                    else
                    {
                        netScriptingApi.PostRecognitionEventArgs args = (netScriptingApi.PostRecognitionEventArgs)InvokeScriptMethod(
                            typeof(netScriptingApi.RecognitionScript), m_oScriptObject,
                            "RaiseRecognitionPostProcessingEvent", oParams);
                        nConfidence = args.Confidence;
                        nRegistrationHorizBMU = args.RegistrationHorizBMU;
                        nRegistrationVertBMU = args.RegistrationVertBMU;
                        strValue = args.Value;
                    }
                }
            }
            catch (System.Reflection.TargetInvocationException oEx)
            {
                RethrowExceptionWithPrefix(oEx);
            }
        }

        /// <summary>
        /// Process-wide cache shared by every NetScript instance, keyed by the exact assembly path
        /// string, so two spellings of one path are cached separately.
        /// </summary>
        static IDictionary<string, bool> sm_ManagedScriptingTypeCache = new Dictionary<string, bool>();
        static object sm_oLock = new object();

        /// <summary>
        /// Returns whether the assembly exports any type derived from one of the four NetScripting
        /// base classes. Null, empty or whitespace-only paths return false without loading
        /// anything. The first answer for a path is cached and reused.
        /// </summary>
        public bool IsManagedScripting(string Assembly)
        {
            if (string.IsNullOrEmpty(Assembly) || string.IsNullOrWhiteSpace(Assembly))
            {
                return false;
            }

            if (sm_ManagedScriptingTypeCache.ContainsKey(Assembly))
            {
                return sm_ManagedScriptingTypeCache[Assembly];
            }

            // The assembly is loaded even if the answer is then cached; a failing load throws to
            // the caller and caches nothing.
            Assembly assembly = LoadScriptAssembly(Assembly);
            System.Type[] types = assembly.GetExportedTypes();

            bool isManagedScripting = false;
            foreach (System.Type oType in types)
            {
                if (oType.IsSubclassOf(typeof(netScriptingApi.DocumentValidationScript)))
                {
                    isManagedScripting = true;
                    break;
                }
                else if (oType.IsSubclassOf(typeof(netScriptingApi.FolderValidationScript)))
                {
                    isManagedScripting = true;
                    break;
                }
                else if (oType.IsSubclassOf(typeof(netScriptingApi.FieldScript)))
                {
                    isManagedScripting = true;
                    break;
                }
                else if (oType.IsSubclassOf(typeof(netScriptingApi.RecognitionScript)))
                {
                    isManagedScripting = true;
                    break;
                }
            }

            // The key is checked again under the lock, so two callers that computed the same
            // answer concurrently do not both Add it and throw on the duplicate key.
            lock (sm_oLock)
            {
                if (!sm_ManagedScriptingTypeCache.ContainsKey(Assembly))
                {
                    sm_ManagedScriptingTypeCache.Add(Assembly, isManagedScripting);
                }
            }
            return isManagedScripting;
        }

        #endregion INetScript Members

        #region Private Methods

        /// <summary>
        /// Loads the script assembly from its path, or from the admin scripts tree when
        /// IsScriptInDebugMode reports the script's Visual Studio solution in run mode. For
        /// example, with a local scripts folder "C:\L\Scripts" and the assembly
        /// "C:\L\Scripts\V\P\P.dll", the relative part "V\P\P.dll" is combined with the debug path.
        /// </summary>
        protected Assembly LoadScriptAssembly(string strAssembly)
        {
            Assembly oAssembly = null;

            string strAssemblyPath;

            string strAssemblyDebugPath = string.Empty;
            if (this.IsScriptInDebugMode(strAssembly, ref strAssemblyDebugPath))
            {
                string strScriptFolder = GetLocalScriptsFolder();
                // Length + 1 skips the folder and its following backslash; the path must start
                // with the local scripts folder for this to yield the relative part.
                strAssemblyPath = System.IO.Path.Combine(strAssemblyDebugPath, strAssembly.Substring(strScriptFolder.Length + 1));
            }
            else
            {
                strAssemblyPath = strAssembly;
            }

            oAssembly = Assembly.LoadFile(strAssemblyPath);

            return oAssembly;
        }

        /// <summary>
        /// Reports debug mode only when a debugger is attached, Visual Studio automation is
        /// registered, and the solution file for the script exists. That solution's debugger must
        /// also be in run mode. In every other case strAssemblyDebugPath is cleared to empty, so
        /// callers only see a path together with true.
        /// </summary>
        private bool IsScriptInDebugMode(string strAssembly, ref string strAssemblyDebugPath)
        {
            bool bDebugMode = false;
            if (Debugger.IsAttached)
            {
                if (System.Type.GetTypeFromProgID("VisualStudio.DTE", false) == null)
                {
                    return false;
                }

                if (!String.IsNullOrEmpty(strAssembly))
                {
                    string strAdminScripts = this.GetAdminScriptsFolder();
                    string strScriptFolder = this.GetLocalScriptsFolder();
                    // Expects the path layout "<local scripts>\<8-character
                    // folder>\<project>\...": the version segment is the 8 characters after the
                    // separator, and the project name starts 10 characters past the folder
                    // (separator, 8 characters, separator). A path without a further backslash
                    // after the project makes IndexOf return -1 and Substring throw.
                    string strScriptVersion = strAssembly.Substring(strScriptFolder.Length + 1, 8); //"AC100010"
                    string strProject = strAssembly.Substring(strScriptFolder.Length + 10);
                    strProject = strProject.Substring(0, strProject.IndexOf('\\'));

                    string strSolutionPath;
                    // When the admin scripts folder is on a network share, the solution and the
                    // assemblies are looked for under the local installation's AdminDB\Scripts
                    // copy instead.
                    if (IsNetworkPath(strAdminScripts))
                    {
                        strSolutionPath = System.IO.Path.Combine(Galtarix.RENLETEC.Configuration.AscentInfo.LocalPath,
                            string.Format("AdminDB\\Scripts\\{0}\\{1}\\{1}.sln", strScriptVersion, strProject));
                        strAssemblyDebugPath = System.IO.Path.Combine(Galtarix.RENLETEC.Configuration.AscentInfo.LocalPath, "AdminDB\\Scripts");
                    }
                    else
                    {
                        strSolutionPath = System.IO.Path.Combine(strAdminScripts,
                            string.Format("{0}\\{1}\\{1}.sln", strScriptVersion, strProject));
                        strAssemblyDebugPath = strAdminScripts;
                    }

                    if (System.IO.File.Exists(strSolutionPath))
                    {
                        // Binding to the .sln file returns the running solution object from Visual
                        // Studio; its DTE, Debugger and CurrentMode properties are read late-bound
                        // through reflection.
                        object objDTE = Microsoft.VisualBasic.Interaction.GetObject(strSolutionPath, null);
                        if (objDTE != null)
                        {
                            object objApplication = objDTE.GetType().InvokeMember("DTE",
                                BindingFlags.GetProperty, null, objDTE, null);
                            object objDebugger = objApplication.GetType().InvokeMember("Debugger",
                                BindingFlags.GetProperty, null, objApplication, null);
                            object objDebugMode = objDebugger.GetType().InvokeMember("CurrentMode",
                                BindingFlags.GetProperty, null, objDebugger, null);
                            //const dbgRunMode
                            if ((int)objDebugMode == 3)
                            {
                                bDebugMode = true;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(objDTE);
                        }
                    }
                }
            }

            if (!bDebugMode)
            {
                strAssemblyDebugPath = String.Empty;
            }
            return bDebugMode;
        }

        /// <summary>
        /// UNC paths beginning with two backslashes return true before DriveInfo is built, since
        /// DriveInfo accepts only drive letters or root paths. Otherwise the drive type of the
        /// path's root decides.
        /// </summary>
        public bool IsNetworkPath(string strPath)
        {
            bool bIsNetworkPath = false;

            if (strPath.StartsWith(@"\\"))
                return true;

            DriveInfo dr = new DriveInfo(strPath);

            if (dr.DriveType == System.IO.DriveType.Network)
                bIsNetworkPath = true;

            return bIsNetworkPath;
        }

        private string GetAdminScriptsFolder()
        {
            return System.IO.Path.Combine(Galtarix.RENLETEC.Configuration.AscentInfo.ServerPath, "AdminDB\\Scripts");
        }

        private string GetLocalScriptsFolder()
        {
            return System.IO.Path.Combine(Galtarix.RENLETEC.Configuration.AscentInfo.LocalPath, "Scripts");
        }

        /// <summary>
        /// Legacy-API version. Only the first exported type that derives from oBaseType is used,
        /// and null is returned when none does. Each FieldScript field marked with
        /// IndexFieldVariableAttribute is filled with a field script for the named index field.
        /// Finally the application, user ID and locale fields on the base class are set.
        /// </summary>
        private object CreateValidationScriptObject(string strAssembly, System.Type oBaseType, Galtarix.AscentCaptureModule.IndexFields oIndexFields, ApplicationEnum eApplication, string strUserID)
        {
            object oScriptObject = null;

            Assembly oAssembly = LoadScriptAssembly(strAssembly);
            System.Type[] types = oAssembly.GetExportedTypes();

            foreach (System.Type oType in types)
            {
                if (oType.IsSubclassOf(oBaseType))
                {
                    oScriptObject = oAssembly.CreateInstance(oType.FullName);

                    System.Attribute[] attrs = (System.Attribute[])
                    oScriptObject.GetType().GetCustomAttributes(typeof(Galtarix.AscentCapture.Scripting.SuppressFieldEventsOnDocCloseAttribute), false);

                    // When several attributes are returned, the last one in the array decides the
                    // flag.
                    if (attrs.Length > 0)
                    {
                        Galtarix.AscentCapture.Scripting.SuppressFieldEventsOnDocCloseAttribute attr =
                            (Galtarix.AscentCapture.Scripting.SuppressFieldEventsOnDocCloseAttribute)attrs[attrs.Length - 1];
                        m_bSuppressFieldEventsOnDocClose = attr.SuppressFieldEventsOnDocClose;
                    }

                    FieldInfo[] oFields = oScriptObject.GetType().GetFields(BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance);

                    foreach (FieldInfo oField in oFields)
                    {
                        if (oField.FieldType == typeof(Galtarix.AscentCapture.Scripting.FieldScript))
                        {
                            object[] oAttribs = oField.GetCustomAttributes(typeof(Galtarix.AscentCapture.Scripting.IndexFieldVariableAttribute), false);

                            foreach (Galtarix.AscentCapture.Scripting.IndexFieldVariableAttribute oAttrib in oAttribs)
                            {
                                // Exact type comparison, so attributes derived from
                                // IndexFieldVariableAttribute are ignored here.
                                if (oAttrib.GetType() == typeof(Galtarix.AscentCapture.Scripting.IndexFieldVariableAttribute))
                                {
                                    string strIndexFieldType = GetFieldTypeName(oIndexFields, oAttrib.Name);
                                    // An empty type name means the named index field does not
                                    // exist, so the variable is left unset; break also stops
                                    // looking at further attributes on this field.
                                    if (String.IsNullOrEmpty(strIndexFieldType))
                                    {
                                        break;
                                    }

                                    IFieldWrapper indexField = FieldWrapperFactory.Create(oIndexFields[oAttrib.Name]);
                                    // The as-cast also turns a script built on the other API into
                                    // null, which then falls back to a plain FieldScript wired
                                    // with the field, application, user and locale.
                                    Galtarix.AscentCapture.Scripting.FieldScript objFieldScript = CreateFieldScriptWithDefault(indexField, eApplication, strUserID)
                                        as Galtarix.AscentCapture.Scripting.FieldScript;
                                    if (objFieldScript == null)
                                    {
                                        objFieldScript = new Galtarix.AscentCapture.Scripting.FieldScript();
                                        SetIndexField(objFieldScript, indexField);
                                        SetApplicationField(objFieldScript, typeof(Galtarix.AscentCapture.Scripting.FieldScript), eApplication);
                                        SetUserIDField(objFieldScript, typeof(Galtarix.AscentCapture.Scripting.FieldScript), strUserID);
                                        SetLocaleNameField(objFieldScript, typeof(Galtarix.AscentCapture.Scripting.FieldScript));
                                    }
                                    oField.SetValue(oScriptObject, objFieldScript);
                                    // Only the first matching attribute on a field is honoured.
                                    break;
                                }
                            }
                        }
                    }
                    // These are set through private fields declared on oBaseType, so they are set
                    // after the field variables and do not depend on the script's own class.
                    SetApplicationField(oScriptObject, oBaseType, eApplication);
                    SetUserIDField(oScriptObject, oBaseType, strUserID);
                    SetLocaleNameField(oScriptObject, oBaseType);
                    break;
                }
            }

            return oScriptObject;
        }

        /// <summary>
        /// Managed-API twin of the overload above, differing only in the NetScripting attribute,
        /// FieldScript and IIndexFields types it uses; both overloads must be changed together.
        /// </summary>
        private object CreateValidationScriptObject(string strAssembly, System.Type oBaseType, Galtarix.Capture.CaptureModule.InteropServices.IIndexFields oIndexFields, ApplicationEnum eApplication, string strUserID)
        {
            object oScriptObject = null;

            Assembly oAssembly = LoadScriptAssembly(strAssembly);
            System.Type[] types = oAssembly.GetExportedTypes();

            foreach (System.Type oType in types)
            {
                if (oType.IsSubclassOf(oBaseType))
                {
                    oScriptObject = oAssembly.CreateInstance(oType.FullName);

                    System.Attribute[] attrs = (System.Attribute[])
                    oScriptObject.GetType().GetCustomAttributes(typeof(Galtarix.AscentCapture.NetScripting.SuppressFieldEventsOnDocCloseAttribute), false);

                    if (attrs.Length > 0)
                    {
                        Galtarix.AscentCapture.NetScripting.SuppressFieldEventsOnDocCloseAttribute attr =
                            (Galtarix.AscentCapture.NetScripting.SuppressFieldEventsOnDocCloseAttribute)attrs[attrs.Length - 1];
                        m_bSuppressFieldEventsOnDocClose = attr.SuppressFieldEventsOnDocClose;
                    }

                    FieldInfo[] oFields = oScriptObject.GetType().GetFields(BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance);

                    foreach (FieldInfo oField in oFields)
                    {
                        if (oField.FieldType == typeof(Galtarix.AscentCapture.NetScripting.FieldScript))
                        {
                            object[] oAttribs = oField.GetCustomAttributes(typeof(Galtarix.AscentCapture.NetScripting.IndexFieldVariableAttribute), false);

                            foreach (Galtarix.AscentCapture.NetScripting.IndexFieldVariableAttribute oAttrib in oAttribs)
                            {
                                if (oAttrib.GetType() == typeof(Galtarix.AscentCapture.NetScripting.IndexFieldVariableAttribute))
                                {
                                    string strIndexFieldType = GetFieldTypeName(oIndexFields, oAttrib.Name);
                                    if (String.IsNullOrEmpty(strIndexFieldType))
                                    {
                                        break;
                                    }

                                    IFieldWrapper indexField = FieldWrapperFactory.Create(oIndexFields[oAttrib.Name]);
                                    Galtarix.AscentCapture.NetScripting.FieldScript objFieldScript = CreateFieldScriptWithDefault(indexField, eApplication, strUserID)
                                        as Galtarix.AscentCapture.NetScripting.FieldScript;
                                    if (objFieldScript == null)
                                    {
                                        objFieldScript = new Galtarix.AscentCapture.NetScripting.FieldScript();
                                        SetIndexField(objFieldScript, indexField);
                                        SetApplicationField(objFieldScript, typeof(Galtarix.AscentCapture.NetScripting.FieldScript), eApplication);
                                        SetUserIDField(objFieldScript, typeof(Galtarix.AscentCapture.NetScripting.FieldScript), strUserID);
                                        SetLocaleNameField(objFieldScript, typeof(Galtarix.AscentCapture.NetScripting.FieldScript));
                                    }
                                    oField.SetValue(oScriptObject, objFieldScript);
                                    break;
                                }
                            }
                        }
                    }
                    SetApplicationField(oScriptObject, oBaseType, eApplication);
                    SetUserIDField(oScriptObject, oBaseType, strUserID);
                    SetLocaleNameField(oScriptObject, oBaseType);
                    break;
                }
            }

            return oScriptObject;
        }

        /// <summary>
        /// Instantiates the first exported type that derives from oBaseType and stores the index
        /// field, application, user ID and locale in its base-class private fields; returns null
        /// when no type matches.
        /// </summary>
        private object CreateFieldScriptObject(Assembly oAssembly, System.Type oBaseType, IFieldWrapper oIndexField, ApplicationEnum eApplication, string strUserID)
        {
            object oScriptObject = null;

            System.Type[] types = oAssembly.GetExportedTypes();

            foreach (System.Type oType in types)
            {
                if (oType.IsSubclassOf(oBaseType))
                {
                    oScriptObject = oAssembly.CreateInstance(oType.FullName);
                    SetIndexField(oScriptObject, oIndexField);
                    SetApplicationField(oScriptObject, oBaseType, eApplication);
                    SetUserIDField(oScriptObject, oBaseType, strUserID);
                    SetLocaleNameField(oScriptObject, oBaseType);
                    break;
                }
            }

            return oScriptObject;
        }

        /// <summary>
        /// Accepts a subclass of either recognition base and returns null when the assembly has
        /// none, which turns the recognition triggers into no-ops.
        /// </summary>
        private object CreateRecognitionScriptObject(string strAssembly)
        {
            object oScriptObject = null;

            Assembly oAssembly = LoadScriptAssembly(strAssembly);
            System.Type[] types = oAssembly.GetExportedTypes();

            foreach (System.Type oType in types)
            {
                if (oType.IsSubclassOf(typeof(Galtarix.AscentCapture.Scripting.RecognitionScript)) ||
                oType.IsSubclassOf(typeof(Galtarix.AscentCapture.NetScripting.RecognitionScript)))
                {
                    oScriptObject = oAssembly.CreateInstance(oType.FullName);
                    break;
                }
            }

            return oScriptObject;
        }

        /// <summary>
        /// True when the object is, or derives from, any of the four NetScripting base classes;
        /// null gives false. This decides which API's types every reflective lookup uses.
        /// </summary>
        private bool IsManagedApiObject(object oScriptObject)
        {
            bool isManaged = oScriptObject != null &&
                ((oScriptObject is netScriptingApi.DocumentValidationScript) ||
                (oScriptObject.GetType().IsSubclassOf(typeof(netScriptingApi.DocumentValidationScript))) ||
                (oScriptObject is netScriptingApi.FolderValidationScript) ||
                (oScriptObject.GetType().IsSubclassOf(typeof(netScriptingApi.FolderValidationScript))) ||
                (oScriptObject is netScriptingApi.FieldScript) ||
                (oScriptObject.GetType().IsSubclassOf(typeof(netScriptingApi.FieldScript))) ||
                (oScriptObject is netScriptingApi.RecognitionScript) ||
                (oScriptObject.GetType().IsSubclassOf(typeof(netScriptingApi.RecognitionScript))));

            return isManaged;
        }

        /// <summary>
        /// The base type must declare exactly one relevant private field of the API's
        /// ApplicationEnum type; GetFieldFromType returns the first field of that type it finds.
        /// </summary>
        private void SetApplicationField(object oScriptObject, System.Type oBaseType, ApplicationEnum eApplication)
        {
            FieldInfo oField;
            bool bIsManaged = IsManagedApiObject(oScriptObject);

            if (bIsManaged)
            {
                oField = GetFieldFromType(oBaseType, typeof(netScriptingApi.ApplicationEnum));
            }
            else
            {
                oField = GetFieldFromType(oBaseType, typeof(scriptingApi.ApplicationEnum));
            }
            // Throws a NullReferenceException if the base type has no private field of the
            // ApplicationEnum type. The value is converted to the field's enum, which Mono's reflection does not do.
            oField.SetValue(oScriptObject, Enum.ToObject(oField.FieldType, eApplication));
        }

        /// <summary>
        /// Writes the private m_strUserID field declared on oBaseType; a base type without a field
        /// of that name leaves oField null.
        /// </summary>
        private void SetUserIDField(object oScriptObject, System.Type oBaseType, string strUserID)
        {
            FieldInfo oField = GetFieldFromName(oBaseType, "m_strUserID");
            oField.SetValue(oScriptObject, strUserID);
        }

        /// <summary>
        /// Reads the configured culture name each time and writes it into the private
        /// m_strLocaleName field declared on oBaseType.
        /// </summary>
        private void SetLocaleNameField(object oScriptObject, System.Type oBaseType)
        {
            // LocaleName update for replication
            Galtarix.RENLETEC.Configuration.IAscentInfo oAscentInfo = new Galtarix.RENLETEC.Configuration.AscentInfo();
            string strCultureInfoName = oAscentInfo.CultureInfoName;

            FieldInfo oField = GetFieldFromName(oBaseType, "m_strLocaleName");
            oField.SetValue(oScriptObject, strCultureInfoName);
        }

        /// <summary>
        /// The FieldScript base holds one private field per raw field type. The wrapper's Type
        /// chooses which one receives the raw field, for example an IndexField or a BatchField.
        /// </summary>
        private void SetIndexField(object oFieldScriptObject, IFieldWrapper oIndexField)
        {
            bool isManagedApiObject = IsManagedApiObject(oFieldScriptObject);
            System.Type oType = isManagedApiObject ?
                typeof(Galtarix.AscentCapture.NetScripting.FieldScript) :
                typeof(Galtarix.AscentCapture.Scripting.FieldScript);

            FieldInfo oField = GetFieldFromType(oType, oIndexField.Type);
            oField.SetValue(oFieldScriptObject, oIndexField.Field);
        }

        /// <summary>
        /// Returns an empty string when the field is missing, because GetIndexFieldByName maps the
        /// collection's exception to null.
        /// </summary>
        private string GetFieldTypeName(Galtarix.AscentCaptureModule.IndexFields oIndexFields, string strIndexFieldName)
        {
            string strFieldTypeName = string.Empty;

            Galtarix.AscentCaptureModule.IndexField oField = GetIndexFieldByName(oIndexFields, strIndexFieldName);
            if (oField != null)
            {
                strFieldTypeName = oField.TypeName;
            }

            return strFieldTypeName;
        }

        /// <summary>
        /// Any exception from the collection indexer, such as for an unknown name, is swallowed and
        /// yields an empty string.
        /// </summary>
        private string GetFieldTypeName(Galtarix.Capture.CaptureModule.InteropServices.IIndexFields oIndexFields, string strIndexFieldName)
        {
            string strFieldTypeName = string.Empty;

            try
            {
                Galtarix.Capture.CaptureModule.InteropServices.IIndexField oField = oIndexFields[strIndexFieldName];
                if (oField != null)
                {
                    strFieldTypeName = oField.TypeName;
                }
            }
            catch { }

            return strFieldTypeName;
        }

        private Galtarix.AscentCaptureModule.IndexField GetIndexFieldByName(Galtarix.AscentCaptureModule.IndexFields oIndexFields, string strIndexFieldName)
        {
            Galtarix.AscentCaptureModule.IndexField oIndexField = null;

            try
            {
                oIndexField = oIndexFields[strIndexFieldName];
            }
            catch (Exception)
            {
                oIndexField = null;	// field does not exist
            }

            return oIndexField;
        }

        /// <summary>
        /// Scans the script's non-public instance fields for an IndexFieldVariableAttribute whose
        /// Name equals the field name exactly, case-sensitively. It returns that field's current
        /// value, which may be null if it was never assigned. The first match wins, and null is
        /// returned when none matches.
        /// </summary>
        private object FindIndexFieldVariable(string strIndexFieldName, object oScriptObject)
        {
            object objIndexFieldVariable = null;
            System.Type oType = oScriptObject.GetType();
            FieldInfo[] oFields = oType.GetFields(BindingFlags.NonPublic | BindingFlags.Instance);
            bool bFound = false;
            bool isManaged = IsManagedApiObject(oScriptObject);

            foreach (FieldInfo oField in oFields)
            {
                if (!isManaged)
                {
                    object[] oAttribs = oField.GetCustomAttributes(typeof(Galtarix.AscentCapture.Scripting.IndexFieldVariableAttribute), false);

                    foreach (Galtarix.AscentCapture.Scripting.IndexFieldVariableAttribute oAttrib in oAttribs)
                    {
                        if (oAttrib.Name == strIndexFieldName)
                        {
                            objIndexFieldVariable = oField.GetValue(oScriptObject);
                            bFound = true;
                            break;
                        }
                    }
                }
                else
                {
                    object[] oAttribs = oField.GetCustomAttributes(typeof(Galtarix.AscentCapture.NetScripting.IndexFieldVariableAttribute), false);

                    foreach (Galtarix.AscentCapture.NetScripting.IndexFieldVariableAttribute oAttrib in oAttribs)
                    {
                        if (oAttrib.Name == strIndexFieldName)
                        {
                            objIndexFieldVariable = oField.GetValue(oScriptObject);
                            bFound = true;
                            break;
                        }
                    }
                }

                if (bFound)
                {
                    break;
                }
            }

            return objIndexFieldVariable;
        }

        /// <summary>
        /// Looks for a method on the validation script named "&lt;field&gt;_&lt;handler field
        /// name&gt;", built from the field name after
        /// ScriptGeneratorBase.ReplaceNonAlphanumericCharacters and compared case-insensitively.
        /// The method is bound to the script instance as a delegate of the variable's event type.
        /// It is then handed to the FieldScript's private Override method chosen by the handler
        /// type. No matching method leaves the variable's handlers unchanged.
        /// </summary>
        private void OverrideIndexFieldEventHandler(string strIndexFieldName, object oIndexFieldVariable, object oScriptObject, FieldInfo oFieldInfo)
        {
            System.Type oType = oScriptObject.GetType();
            bool isManaged = IsManagedApiObject(oScriptObject);
            MethodInfo[] oMethods = oType.GetMethods(BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public);
            foreach (MethodInfo oMethod in oMethods)
            {
                string strMethodName = string.Format("{0}_{1}", ScriptGeneratorBase.ReplaceNonAlphanumericCharacters(strIndexFieldName), oFieldInfo.Name);
                if (oMethod.Name.ToLower().Equals(strMethodName.ToLower()))
                {
                    System.Type oType2 = isManaged ?
                        typeof(Galtarix.AscentCapture.NetScripting.FieldScript) :
                        typeof(Galtarix.AscentCapture.Scripting.FieldScript);
                    // The event is found by the delegate field's name, so the FieldScript event
                    // and its backing delegate field must share that name.
                    EventInfo oEventInfo = oIndexFieldVariable.GetType().GetEvent(oFieldInfo.Name,
                        BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public);
                    System.Type oDelegateType = oEventInfo.EventHandlerType;
                    System.Delegate oDelegate = System.Delegate.CreateDelegate(oDelegateType, oScriptObject, oMethod);

                    string strMethod = "";
                    if (oFieldInfo.FieldType == typeof(scriptingApi.FormatFieldEventHandler) || oFieldInfo.FieldType == typeof(netScriptingApi.FormatFieldEventHandler))
                    {
                        strMethod = "OverrideFieldFormattingEventHandler";
                    }
                    else if (oFieldInfo.FieldType == typeof(scriptingApi.PostFieldEventHandler) || oFieldInfo.FieldType == typeof(netScriptingApi.PostFieldEventHandler))
                    {
                        strMethod = "OverrideFieldPostProcessingEventHandler";
                    }
                    else if (oFieldInfo.FieldType == typeof(scriptingApi.PreFieldEventHandler) || oFieldInfo.FieldType == typeof(netScriptingApi.PreFieldEventHandler))
                    {
                        strMethod = "OverrideFieldPreProcessingEventHandler";
                    }

                    // The Override method is private on the FieldScript base, so it is looked up
                    // on that base type and not on the variable's runtime type.
                    MethodInfo oOverrideMethod = oType2.GetMethod(strMethod, BindingFlags.NonPublic | BindingFlags.Instance);
                    oOverrideMethod.Invoke(oIndexFieldVariable, new object[] { oDelegate });
                    break;
                }
            }
        }

        /// <summary>
        /// In field-script mode the loaded script is the variable, and m_oIndexField's Type picks
        /// the raw field slot. Otherwise the attributed variable is found by name and its
        /// IndexField slot is read. For a table field, the row with lRowNumber is searched for a
        /// child of the same name. When one is found, the variable is re-pointed at that child, so
        /// the script then sees the chosen row.
        /// </summary>
        private IFieldWrapper GetIndexFieldObject(object oScriptObject, string strIndexFieldName, string strTableName, long lRowNumber)
        {
            IFieldWrapper oIndexField = null;

            if (m_oDocument != null || m_oFolder != null || m_oIndexField != null)
            {
                object oIndexFieldVariable = null;

                if(m_oIndexField != null)
                {
                // The field script itself holds the passed index field
                    oIndexFieldVariable = m_oScriptObject;
                }
                else
                {
                    oIndexFieldVariable = FindIndexFieldVariable(strIndexFieldName, m_oScriptObject);
                }
                if (oIndexFieldVariable != null)
                {
                    bool isManaged = IsManagedApiObject(m_oScriptObject);
                    System.Type oType = isManaged ? typeof(netScriptingApi.FieldScript) : typeof(scriptingApi.FieldScript);

                    FieldInfo oField = GetFieldFromType(oType, m_oIndexField == null? (isManaged ? typeof(scalAPI.IIndexField) : typeof(Galtarix.AscentCaptureModule.IndexField)) :m_oIndexField.Type);
                    oIndexField = FieldWrapperFactory.Create(oField.GetValue(oIndexFieldVariable));

                    // Table fields
                    if (!string.IsNullOrEmpty(strTableName))
                    {
                        // If no row or child matches, the wrapper of the variable's own field is
                        // returned and the variable is not changed.
                        bool bFound = false;

                        if (!isManaged)
                        {
                            TableRows oTableRows = ((IndexFieldWrapper)oIndexField).Table.TableRows;
                            foreach (TableRow oTableRow in oTableRows)
                            {
                                if (oTableRow.RowNumber == lRowNumber)
                                {
                                    Galtarix.AscentCaptureModule.IndexFields oIndexFields = oTableRow.IndexFields;
                                    foreach (Galtarix.AscentCaptureModule.IndexField oChildIndexField in oIndexFields)
                                    {
                                        if (oChildIndexField.Name.CompareTo(strIndexFieldName) == 0)
                                        {
                                            bFound = true;
                                            oIndexField = new IndexFieldWrapper(oChildIndexField);
                                            break;
                                        }
                                    }
                                    // Keeps the row's field collection reachable until the loop
                                    // over it has finished, so its COM wrapper is not collected
                                    // while still being enumerated.
                                    GC.KeepAlive(oIndexFields);

                                    break;
                                }
                            }
                            GC.KeepAlive(oTableRows);
                        }
                        else
                        {
                            scalAPI.TableRows oTableRows = (scalAPI.TableRows)((ManagedIndexFieldWrapper)oIndexField).Table.TableRows;
                            foreach (scalAPI.TableRow oTableRow in oTableRows)
                            {
                                if (oTableRow.RowNumber == lRowNumber)
                                {
                                    scalAPI.IndexFields oIndexFields = (scalAPI.IndexFields)oTableRow.IndexFields;
                                    foreach (scalAPI.IndexField oChildIndexField in oIndexFields)
                                    {
                                        if (oChildIndexField.Name.CompareTo(strIndexFieldName) == 0)
                                        {
                                            bFound = true;
                                            oIndexField = new ManagedIndexFieldWrapper(oChildIndexField);
                                            break;
                                        }
                                    }
                                    GC.KeepAlive(oIndexFields);

                                    break;
                                }
                            }
                            GC.KeepAlive(oTableRows);
                        }

                        if (bFound)
                        {
                            SetIndexField(oIndexFieldVariable, oIndexField);
                        }
                    }
                }
            }
            return oIndexField;
        }

        /// <summary>
        /// Searches only non-public instance fields visible on oObjectType and returns the first
        /// whose type matches exactly, or null; derived field types do not match.
        /// </summary>
        private FieldInfo GetFieldFromType(System.Type oObjectType, System.Type oFieldType)
        {
            FieldInfo oFieldInfo = null;
            FieldInfo[] oFields = oObjectType.GetFields(BindingFlags.NonPublic | BindingFlags.Instance);
            foreach (FieldInfo oField in oFields)
            {
                if (oField.FieldType == oFieldType)
                {
                    oFieldInfo = oField;
                    break;
                }
            }
            return oFieldInfo;
        }

        /// <summary>
        /// Exact, case-sensitive name match among non-public instance fields; null when absent,
        /// which makes the callers' SetValue throw.
        /// </summary>
        private FieldInfo GetFieldFromName(System.Type oObjectType, string strName)
        {
            FieldInfo oFieldInfo = null;
            FieldInfo[] oFields = oObjectType.GetFields(BindingFlags.NonPublic | BindingFlags.Instance);
            foreach (FieldInfo oField in oFields)
            {
                if (oField.Name == strName)
                {
                    oFieldInfo = oField;
                    break;
                }
            }
            return oFieldInfo;
        }

        /// <summary>
        /// Only non-public instance methods declared on oType are found, which is why callers pass
        /// the script base class rather than the script's own type. A missing method throws a plain
        /// Exception, which the Trigger methods' TargetInvocationException handlers do not catch.
        /// The method's return value, for example an event args object, is passed back.
        /// </summary>
        protected object InvokeScriptMethod(System.Type oType, object oObject, string strMethodName, object[] oParams)
        {
            MethodInfo methodInfo = oType.GetMethod(strMethodName, BindingFlags.NonPublic | BindingFlags.Instance);
            if (methodInfo == null)
            {
                throw new Exception(String.Format("Method '{0}' not found", strMethodName));
            }

            return methodInfo.Invoke(oObject, oParams);
        }

        /// <summary>
        /// A legacy or managed ValidationErrorException yields false along with the exception's
        /// message and the active field's name, or an empty name when no field is set. Every other
        /// exception goes to RethrowExceptionWithPrefix, which always throws, so this method never
        /// returns true.
        /// </summary>
        private bool HandleFieldException(System.Reflection.TargetInvocationException oEx, ref string strValidationErrorMessage, ref string strActiveIndexField)
        {
            bool bReturn = true;
            if (oEx.InnerException is scriptingApi.ValidationErrorException)
            {
                scriptingApi.ValidationErrorException ex = (scriptingApi.ValidationErrorException)oEx.InnerException;
                Galtarix.AscentCaptureModule.IndexField oActiveField = (Galtarix.AscentCaptureModule.IndexField)ex.ActiveField;
                strValidationErrorMessage = ex.Message;
                strActiveIndexField = oActiveField != null ? oActiveField.Name : "";
                bReturn = false;
            }
            else if (oEx.InnerException is netScriptingApi.ValidationErrorException)
            {
                netScriptingApi.ValidationErrorException ex = (netScriptingApi.ValidationErrorException)oEx.InnerException;
                Galtarix.Capture.CaptureModule.InteropServices.IndexField oActiveField = (Galtarix.Capture.CaptureModule.InteropServices.IndexField)ex.ActiveField;
                strValidationErrorMessage = ex.Message;
                strActiveIndexField = oActiveField != null ? oActiveField.Name : "";
                bReturn = false;
            }
            else
            {
                RethrowExceptionWithPrefix(oEx);
            }
            return bReturn;
        }

        private enum ScriptResult
        {
            SblRejectDocument = -4
        }

        /// <summary>
        /// A RejectAndSkipDocumentException thrown by the script becomes a COMException with a
        /// fixed HRESULT. Every other exception becomes a new Exception whose message is prefixed
        /// with the script assembly path, for example "[ C:\S\Doc.dll ] Bad total". The new
        /// exception carries only the message text.
        /// </summary>
        private void RethrowExceptionWithPrefix(Exception oEx)
        {
            Exception ex;

            if (oEx.InnerException is scriptingApi.RejectAndSkipDocumentException)
            {
                // Worked value: 1 << 31 gives 0x80000000, 4 << 16 gives 0x40000, then 0x200 and 4
                // are added, so the HRESULT is 0x80040204.
                int iHResult = System.Math.Abs((int)ScriptResult.SblRejectDocument);
                iHResult = (NetScript.cm_nSeverityError << 31) +
                    (NetScript.cm_nFacilityControl << 16) + 0x200 + iHResult;
                ex = new System.Runtime.InteropServices.COMException(oEx.InnerException.Message, iHResult);
            }
            else
            {
                string strMessage = string.Format("[ {0} ] {1}", m_stScriptAssembly, oEx.InnerException.Message);
                ex = new Exception(strMessage);
            }

            throw ex;
        }

        private class IndexFieldTableInfo
        {
            public string FieldName;
            public string TableName;
            public long RowNumber;
        }

        /// <summary>
        /// Splits on the two-character separator of a tab and "#". "Amount\t#Items\t#3" gives field
        /// "Amount", table "Items", row 3. A plain "Amount" gives no table and row 1. Only exactly
        /// three parts set a table, and a row that is not a valid Int64 falls back to 1.
        /// </summary>
        private IndexFieldTableInfo ParseTableInfo(string strName)
        {
            // "FIELD<tab char>#TABLE<tab char>#ROWNUMBER"
            IndexFieldTableInfo oIndexFieldInfo = new IndexFieldTableInfo();
            string[] strElements = strName.Split(new string[] { "\t#" }, StringSplitOptions.None);
            oIndexFieldInfo.FieldName = strElements[0];
            oIndexFieldInfo.TableName = String.Empty;
            oIndexFieldInfo.RowNumber = 1;

            if (strElements.Length == 3)
            {
                oIndexFieldInfo.TableName = strElements[1];
                if (!Int64.TryParse(strElements[2], out oIndexFieldInfo.RowNumber))
                {
                    oIndexFieldInfo.RowNumber = 1;
                }
            }
            return oIndexFieldInfo;
        }

        /// <summary>
        /// Each wrapper is disposed if it implements IDisposable and is then cleared, so a later
        /// Trigger call sees no document, folder, field or batch. The using statement tolerates the
        /// null that the as-cast gives for wrappers that are not disposable.
        /// </summary>
        private void ReleaseCOMObjects()
        {
            // Release any COM objects that were passed and/or created by the script wrapper

            if (m_oBatch != null)
            {
                using (m_oBatch as IDisposable) { }
                m_oBatch = null;
            }

            if (m_oDocument != null)
            {
                using (m_oDocument as IDisposable) { }
                m_oDocument = null;
            }

            if (m_oFolder != null)
            {
                using (m_oFolder as IDisposable) { }
                m_oFolder = null;
            }

            if (m_oIndexField != null)
            {
                using (m_oIndexField as IDisposable) { }
                m_oIndexField = null;
            }
        }

        #endregion Private Methods

        #region Garbage Collection Handling

        private bool m_bDispose = false;

        /// <summary>
        /// The flag makes repeated Dispose calls no-ops; the first call does the same release as
        /// TriggerBatchUnload's finally block.
        /// </summary>
        public void Dispose()
        {
            if (!m_bDispose)
            {
                ReleaseCOMObjects();

                m_bDispose = true;
            }
        }

        #endregion Garbage Collection Handling
    }
}
