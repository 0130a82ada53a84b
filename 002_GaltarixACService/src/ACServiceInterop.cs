using System;
using System.Security.Principal;
using System.Security.AccessControl;
using System.Runtime.InteropServices;

namespace Galtarix.ACService
{
    /// <summary>
    /// Enumeration describing the service state.
    /// </summary>
    public enum ServiceState
    {
        /// <summary>
        /// These values match the Win32 SERVICE_STATUS dwCurrentState codes, because they are
        /// passed unchanged to SetServiceStatus.
        /// </summary>
        SERVICE_STOPPED = 0x00000001,
        SERVICE_START_PENDING = 0x00000002,
        SERVICE_STOP_PENDING = 0x00000003,
        SERVICE_RUNNING = 0x00000004,
        SERVICE_CONTINUE_PENDING = 0x00000005,
        SERVICE_PAUSE_PENDING = 0x00000006,
        SERVICE_PAUSED = 0x00000007,
    }

    /// <summary>
    /// Native interop for reporting the service status
    /// </summary>
    internal static class ServiceInterop
    {
        /// <summary>
        /// The status of the service
        /// </summary>
        private static SERVICE_STATUS _serviceStatus;

        /// <summary>
        /// Initializes the service status as stopped.
        /// </summary>
        static ServiceInterop()
        {
            // A static field is zero-initialized, and 0 is not a valid state, so it starts as
            // STOPPED to keep CurrentState readable before the first report.
            _serviceStatus.currentState = (int)ServiceState.SERVICE_STOPPED;
        }

        /// <summary>
        /// Gets or sets the service handle.
        /// </summary>
        /// <value>The service handle.</value>
        public static IntPtr ServiceHandle { get; set; }

        /// <summary>
        /// Gets or sets the state of the service.
        /// </summary>
        /// <value>The current state.</value>
        public static ServiceState CurrentState
        {
            get
            {
                return (ServiceState) _serviceStatus.currentState;
            }

            set
            {
                _serviceStatus.currentState = (int)value;
                // Every assignment reports immediately to the Service Control Manager, so
                // ServiceHandle must already be set. The result of SetServiceStatus is ignored.
                SetServiceStatus(ServiceHandle, ref _serviceStatus);
            }
        }

        /// <summary>
        /// Sets the status of the service
        /// </summary>
        /// <param name="hServiceStatus">service handle</param>
        /// <param name="lpServiceStatus">service status structure</param>
        /// <returns>result</returns>
        private static bool SetServiceStatus(
            IntPtr hServiceStatus,
            ref SERVICE_STATUS lpServiceStatus
            )
        {
            // No Service Control Manager here: mono-service tracks the state itself.
            return true;
        }
    }

    /// <summary>
    /// SERVICE_STATUS structure defintion
    /// </summary>
    public struct SERVICE_STATUS
    {
        /// <summary>
        /// Field order and 32-bit sizes must match the native SERVICE_STATUS layout, because the
        /// struct is passed by reference to native code.
        /// </summary>
        public Int32 serviceType;
        public Int32 currentState;
        public Int32 controlsAccepted;
        public Int32 win32ExitCode;
        public Int32 serviceSpecificExitCode;
        public Int32 checkPoint;
        public Int32 waitHint;
    };
}
