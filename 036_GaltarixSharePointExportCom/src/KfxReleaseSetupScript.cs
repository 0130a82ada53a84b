/*
 * Exposes export setup to COM hosts by wrapping the host's IReleaseSetupData in a
 * ReleaseSetupDataAdapter. RunUI hands that adapter to a Setup form, and ActionEvent hands it to
 * one ActionEventHandler. Both entry points catch every exception and return KFX_REL_ERROR
 * instead, so no exception escapes to the COM caller. CloseScript disposes the adapter and closes
 * the Logger.
 */
using System;
using Galtarix.TAPCommon.TAPLib;
using Galtarix.ReleaseLib;
using System.Runtime.InteropServices;

namespace Galtarix.SharePoint.Export.Com
{
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    [GuidAttribute("8C6FF37C-B304-447f-9633-6B1DC5977DFF")]
    [ProgId("Galtarix.SharePoint.Export.Setup.8")]
    public class KfxReleaseSetupScript : IKfxReleaseSetupScript
    {
        private ReleaseSetupDataAdapter _setupDataAdapter;

        private ActionEventHandler _actionEventHandler;

        public KfxReleaseSetupScript()
        {
            // One handler is created per instance and reused for every ActionEvent call.
            _actionEventHandler = new ActionEventHandler();
        }

        public IReleaseSetupData SetupData
        {
            get
            {
                return _setupDataAdapter.IReleaseSetupData;
            }
            set
            {
                // The first assignment creates the adapter. Later assignments dispose it and reuse
                // the same instance with the new data.
                if (_setupDataAdapter == null)
                {
                    _setupDataAdapter = new ReleaseSetupDataAdapter(value);
                }
                else
                {
                    _setupDataAdapter.Dispose();
                    _setupDataAdapter.IReleaseSetupData = value;
                }
            }
        }

        /// <summary>
        /// There is nothing to prepare here, because the adapter comes from SetupData and the
        /// handler from the constructor.
        /// </summary>
        public KfxReturnValue OpenScript()
        {
            return KfxReturnValue.KFX_REL_SUCCESS;
        }

        public KfxReturnValue CloseScript()
        {
            // The null-conditional call covers a close without SetupData having been set.
            _setupDataAdapter?.Dispose();
            Logger.Close();

            return KfxReturnValue.KFX_REL_SUCCESS;
        }

        public KfxReturnValue RunUI()
        {
            KfxReturnValue returnValue;

            try
            {
                var setup = new Setup();
                // The form's return value becomes RunUI's result. The second argument is passed as
                // null.
                returnValue = setup.ShowForm(_setupDataAdapter, null);
            }
            catch (Exception e)
            {
                string s = $"Exception not handled by ShowForm {e}";
                returnValue = KfxReturnValue.KFX_REL_ERROR;
            }

            return returnValue;
        }

        /// <summary>
        /// Passes an action event raised by the setup host on to the action event handler.
        /// </summary>
        /// <param name="actionId">Identifies the action that was raised.</param>
        public KfxReturnValue ActionEvent(
           [In] ref KfxActionValue actionId,
           ref string data1, ref string data2)
        {
            KfxReturnValue returnValue;
            try
            {
                // The action id and both strings go by reference, so any change the handler makes
                // reaches the host.
                returnValue = _actionEventHandler.ActionEvent(_setupDataAdapter, ref actionId, ref data1, ref data2);
            }
            catch (Exception e)
            {
                string s = $"Exception not handled by ActionEvent {e}";
                returnValue = KfxReturnValue.KFX_REL_ERROR;
            }
            return returnValue;
        }
    }
}
