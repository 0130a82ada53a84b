/*
 * Embeds the main window of a separately launched native process inside WPF. BuildWindowCore
 * creates a child HwndSource as the container, starts the process with a registered message id and
 * the container's handle on its command line, and returns the container. The child reports back by
 * sending that message to the container: lParam 0 carries its main window handle in wParam, which
 * is then reparented, restyled, sized and activated, and lParam 1 marks that another instance is
 * running. Size changes plus one delayed idle-time resize keep the embedded window matched to the
 * control in device pixels. Exit of the process raises Terminated unless DestroyWindowCore has
 * already started tearing down.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interop;
using System.Windows.Media;

namespace Galtarix.Capture
{ 
  public class CaptureMfcAppHwndHost : System.Windows.Interop.HwndHost, CaptureAppHwndHostContainer.INotifier
  {
    public event CaptureAppHwndHostContainer.TerminatedEventHandler Terminated;

    internal CaptureMfcAppHwndHost(CaptureAppHwndHostConfig config)
    {
      this.config = config;
      this.MinWidth = DEFAULT_MIN_WIDTH;
      this.MinHeight = DEFAULT_MIN_HEIGHT;
      this.HorizontalAlignment = System.Windows.HorizontalAlignment.Stretch;
      this.VerticalAlignment = System.Windows.VerticalAlignment.Stretch;
    }

    protected override HandleRef BuildWindowCore(HandleRef hwndParent)
    {
      Util.trace("CaptureMfcAppHwndHost::BuildWindowCore start");
      // These static dispatcher events keep a reference to this instance until they are removed in
      // DestroyWindowCore.
      ComponentDispatcher.ThreadFilterMessage += new ThreadMessageEventHandler(ComponentDispatcher_ThreadFilterMessage);
      ComponentDispatcher.ThreadIdle += new EventHandler(ComponentDispatcher_ThreadIdle);
      this.SizeChanged += new System.Windows.SizeChangedEventHandler(Control_SizeChanged);

      // The container starts at the 400 by 300 minimum; the embedded window is sized later by
      // ResizeKCNativeWindow.
      hwndSource = new HwndSource(0, (int)(WindowStyles.WS_CHILD | WindowStyles.WS_VISIBLE | WindowStyles.WS_CLIPSIBLINGS | WindowStyles.WS_CLIPCHILDREN),
                                    0, 0, 0, DEFAULT_MIN_WIDTH, DEFAULT_MIN_HEIGHT, KC_CONTAINER_WINDOW_NAME, hwndParent.Handle, false);
      hwndSource.SizeToContent = System.Windows.SizeToContent.Manual; // 'Manual' avoid auto adjust window size when resolution changes (ES99740)
      ProcessStartInfo psi = new ProcessStartInfo();
      psi.WindowStyle = ProcessWindowStyle.Normal;
      psi.UseShellExecute = false;
      psi.FileName = config.ImagePath;
      // Example: with a registered message id of 49300, a container handle of 6699 and CmdLine
      // "abc", the arguments become "-z49300 -Z6699 abc"; both numbers are written in decimal.
      psi.Arguments = "-z" + USER_MESSAGE_KC_APP_READY.ToString() + " -Z" + hwndSource.Handle.ToString() + " " + config.CmdLine;
      childProcess = Process.Start(psi);
      // Exited is only raised when EnableRaisingEvents is true, and it is raised on a thread-pool
      // thread, which is why the flags below are locked and the container marshals to the UI
      // thread.
      childProcess.EnableRaisingEvents = true;
      childProcess.Exited += new EventHandler(childProcess_Exited);
      Util.trace("CaptureMfcAppHwndHost::BuildWindowCore end");
      return new HandleRef(this, hwndSource.Handle);
    }

    private void childProcess_Exited(object sender, EventArgs e)
    {
      Util.trace("CaptureMfcAppHwndHost::childProcess_Exited start");
      // The flag check keeps an exit caused by our own teardown from being reported as an
      // unexpected termination.
      if (!DestroyWindowCoreFlag && Terminated != null)
      {
        string msg = config.GetAppTerminatedResourceString();
        // Example: the terminated text followed by a newline and the one-instance text, when the
        // child had reported a second instance.
        if (AnotherInstanceRunning)
        {
          msg += "\n" + config.GetOneInstanceAllowedResourceString();
        }
        Terminated(this, msg);
      }
      Util.trace("CaptureMfcAppHwndHost::childProcess_Exited end");
    }

    protected override void DestroyWindowCore(HandleRef hwnd)
    {
      // Set first so an Exited callback racing with teardown already sees it and stays silent.
      DestroyWindowCoreFlag = true;
      try
      {
        Util.trace("CaptureMfcAppHwndHost::DestroyWindowCore start");
        // A new delegate for the same target and method compares equal to the one added, so this
        // removes the earlier subscription.
        ComponentDispatcher.ThreadFilterMessage -= new ThreadMessageEventHandler(ComponentDispatcher_ThreadFilterMessage);
        ComponentDispatcher.ThreadIdle -= new EventHandler(ComponentDispatcher_ThreadIdle);
        this.SizeChanged -= new System.Windows.SizeChangedEventHandler(Control_SizeChanged);

        Util.trace("CaptureMfcAppHwndHost::DestroyWindowCore - cp1 - prepare to close kc process");
        if (childProcess != null)
        {
          childProcess.Exited -= new System.EventHandler(childProcess_Exited);
          if (!childProcess.HasExited)
          {
            // Unparent KC window and make it visible back in case closing it fails
            if (notifiedMainWindowHwnd != IntPtr.Zero)
            {
              // Unparenting and restoring the saved style leaves the window usable as a top-level
              // window if the close attempts below do not end the process.
              Win32.SetParent(notifiedMainWindowHwnd, IntPtr.Zero);
              Win32.SetWindowStyle(notifiedMainWindowHwnd, oldKcMainWindowStyle);
              Win32.ShowWindow(notifiedMainWindowHwnd, (int)SW.SW_MAXIMIZE);
              Win32.SetForegroundWindow(notifiedMainWindowHwnd);
            }

            bool closeMainWindowOK = false;
            Util.trace("CaptureMfcAppHwndHost::DestroyWindowCore - cp2");
            if (childProcess.MainWindowHandle != IntPtr.Zero)
            {
              // CloseMainWindow is tried only when the process reports a main window; if it is
              // skipped or returns false, the window handle the child sent is closed directly
              // instead.
              closeMainWindowOK = childProcess.CloseMainWindow();
            }
            Util.trace("CaptureMfcAppHwndHost::DestroyWindowCore cp3");
            if (!closeMainWindowOK && notifiedMainWindowHwnd != IntPtr.Zero)
            {
              Win32.PostCloseAndDestroyWindow(notifiedMainWindowHwnd);
            }
            Util.trace("CaptureMfcAppHwndHost::DestroyWindowCore cp4");
          }
          Util.trace("CaptureMfcAppHwndHost::DestroyWindowCore cp5a");
          notifiedMainWindowHwnd = IntPtr.Zero;
          Util.trace("CaptureMfcAppHwndHost::DestroyWindowCore cp5b");
          Util.trace("CaptureMfcAppHwndHost::DestroyWindowCore cp5c");
          // The Process reference is dropped without waiting for the child to exit.
          childProcess = null;
        }

        Util.trace("CaptureMfcAppHwndHost::DestroyWindowCore cp6");
        if (hwndSource != null)
        {
          hwndSource.Dispose();
          hwndSource = null;
        }
        Util.trace("CaptureMfcAppHwndHost::DestroyWindowCore end");
      }
      catch (Exception ex)
      {
        // Exceptions are only logged, so WPF's own teardown proceeds even if closing the child
        // fails.
        Util.trace("CaptureMfcAppHwndHost::DestroyWidowCore: exception occurred -" + ex.Message);
      }
    }

    private void ComponentDispatcher_ThreadFilterMessage(ref MSG msg, ref bool handled)
    {
      try
      {
        // Once a main window handle has been recorded, later messages with this id are no longer
        // handled here.
        if (notifiedMainWindowHwnd == IntPtr.Zero && msg.hwnd == hwndSource.Handle && msg.message == USER_MESSAGE_KC_APP_READY && hwndSource != null)
        {
          // lParam selects the kind of notification; it is narrowed through int to compare against
          // the uint constants.
          switch ((uint)(int)msg.lParam)
          {
            case USER_MESSAGE_TYPE_MAINWINDOW_HWND:
              if (childProcess != null && !childProcess.HasExited)
              {
                // Resetting the counter gives the idle handler one more delayed resize for the
                // newly attached window.
                notifiedMainWindowHwnd = msg.wParam;
                delayedManualResizeCount = 0;
                Win32.SetParent(notifiedMainWindowHwnd, hwndSource.Handle);
                WindowStyles style = WindowStyles.WS_VISIBLE | WindowStyles.WS_CLIPSIBLINGS | WindowStyles.WS_CLIPCHILDREN | WindowStyles.WS_MAXIMIZE;
                // The previous style is saved before it is overwritten so DestroyWindowCore can
                // restore it.
                oldKcMainWindowStyle = (uint)Win32.GetWindowStyle(notifiedMainWindowHwnd);
                Win32.SetWindowStyle(notifiedMainWindowHwnd, (uint)style);
                ResizeKCNativeWindow();
                Win32.ActivateWindow(notifiedMainWindowHwnd);
              }
              break;
            case USER_MESSAGE_TYPE_ANOTHER_INSTANCE_RUNNING:
              AnotherInstanceRunning = true;
              break;
          }
          // The message is marked handled for any lParam value, so it is not dispatched further.
          handled = true;
        }
      }
      catch (Exception)
      {
      }
    }
     
    private void ComponentDispatcher_ThreadIdle(Object sender, EventArgs e)
    {
      try
      {
        // At most one delayed resize per attached window, and only once more than 200 ms have
        // passed since the last resize; example: resize at 0 ms, idle at 150 ms is skipped, idle
        // at 250 ms resizes and the count reaches the limit.
        if (delayedManualResizeCount < DELAYED_MANUAL_RESIZE_MAX &&
            notifiedMainWindowHwnd != IntPtr.Zero &&
                (DateTime.Now - lastResizeTime) > DELAYED_MANUAL_RESIZE_MIN_INTERVAL &&
                    childProcess != null && !childProcess.HasExited)
        {
          Util.trace("Manaul kc native resize");
          delayedManualResizeCount++;
          ResizeKCNativeWindow();
        }
      }
      catch (Exception ex)
      {
        Util.trace("CaptureMfcAppHwndHost::ComponentDispatcher_ThreadIdle: exception occurred -" + ex.Message);
      }
    }
 
    private readonly object destroyWindowCoreFlagSyncRoot = new object();
    private readonly object anotherInstanceRunningSyncRoot = new object();
    
    /// <summary>
    /// Locked because it is written on the UI thread and read from the Exited callback on another
    /// thread.
    /// </summary>
    private bool DestroyWindowCoreFlag
    {
      get
      {
        bool flag;
        lock (destroyWindowCoreFlagSyncRoot)
        {
          flag = destroyWindowCoreFlag;
        }
        return flag;
      }
      set
      {
        lock (destroyWindowCoreFlagSyncRoot)
        {
          destroyWindowCoreFlag = value;
        }
      }
    }

    private bool AnotherInstanceRunning
    {
      get
      {
        bool flag;
        lock (anotherInstanceRunningSyncRoot)
        {
          flag = anotherInstanceRunning;
        }
        return flag;
      }
      set
      {
        lock (anotherInstanceRunningSyncRoot)
        {
          anotherInstanceRunning = value;
        }
      }
    }

    private void Control_SizeChanged(object sender, System.Windows.SizeChangedEventArgs e)
    {
      ResizeKCNativeWindow();
    }

    protected override bool TabIntoCore(TraversalRequest request)
    {
      Util.trace("TabIntoCore: direction = " + request.FocusNavigationDirection.ToString());
      // A forward tab into this host activates the embedded window directly; other directions use
      // the default behaviour.
      if (request.FocusNavigationDirection == FocusNavigationDirection.First &&
          childProcess != null && !childProcess.HasExited && notifiedMainWindowHwnd != IntPtr.Zero)
      {
        Win32.ActivateWindow(notifiedMainWindowHwnd);
        return true;
      }
      return base.TabIntoCore(request);
    }

    private void ResizeKCNativeWindow()
    {
      try
      {
        if (notifiedMainWindowHwnd != IntPtr.Zero && hwndSource != null &&
            childProcess != null && !childProcess.HasExited)
        {
          // TransformToDevice maps WPF units to device pixels; example: at 144 DPI the scale is
          // 1.5, so 400 by 300 becomes 600 by 450.
          Matrix m = hwndSource.CompositionTarget.TransformToDevice;
          Point p = m.Transform(new Point(this.ActualWidth, this.ActualHeight));
          // The embedded window is placed at the container's top-left corner and fills it.
          Win32.SetWindowPos(notifiedMainWindowHwnd, 0, 0, (int)p.X, (int)p.Y);
          lastResizeTime = DateTime.Now;
        }
      }
      catch (Exception ex)
      {
        Util.trace("CaptureMfcAppHwndHost::ResizeKCNativeWindow: exception occurred -" + ex.Message);
      }
    }
 
    private const int DEFAULT_MIN_WIDTH = 400;
    private const int DEFAULT_MIN_HEIGHT = 300;
    private const string KC_CONTAINER_WINDOW_NAME = "KCAppContainerWindow";
    private const uint USER_MESSAGE_TYPE_MAINWINDOW_HWND = 0;
    private const uint USER_MESSAGE_TYPE_ANOTHER_INSTANCE_RUNNING = 1;

    private static readonly int DELAYED_MANUAL_RESIZE_MAX = 1;  // More than 1 time seem not needed
    private static readonly TimeSpan DELAYED_MANUAL_RESIZE_MIN_INTERVAL = new TimeSpan(0, 0, 0, 0, 200);

    /// <summary>
    /// RegisterWindowMessage returns the same id for the same name within a session, so the child
    /// can register the name and send the matching id.
    /// </summary>
    private static uint USER_MESSAGE_KC_APP_READY = Win32.RegisterWindowMessage("KcInBrowserAppReady");

    private CaptureAppHwndHostConfig config;
    private Process childProcess;
    private IntPtr notifiedMainWindowHwnd = IntPtr.Zero;
    private HwndSource hwndSource;
    private uint oldKcMainWindowStyle;
    private DateTime lastResizeTime = DateTime.Now;
    private int delayedManualResizeCount;
    private bool destroyWindowCoreFlag;
    private bool anotherInstanceRunning;
  }
}
