/*
 * Hosts a managed WinForms control loaded in-process by reflection. The constructor loads the
 * assembly at ImagePath, finds an AppStateHolder type under the control package and calls its
 * static Init with the command line; on success it takes the main form's control, docks it as the
 * child and hooks the control's Close event to a private method. When Loaded fires, AllowDoEvents
 * is enabled and the control's Start is called. A Close event is marshalled to the UI thread, asks
 * OnClosing until it agrees, and raises Terminated only once; DestroyWindowCore sets a flag and
 * unhooks the event. Unhandled exceptions in the AppDomain are forwarded to the AppStateHolder.
 */
using System;
using System.Windows;
using System.Windows.Interop;
using System.Windows.Forms;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms.Integration;

namespace Galtarix.Capture
{      
  public class CaptureWinformAppHwndHost : WindowsFormsHost, CaptureAppHwndHostContainer.INotifier
  {
    public event CaptureAppHwndHostContainer.TerminatedEventHandler Terminated;

    internal CaptureWinformAppHwndHost(CaptureAppHwndHostConfig config)
    {
      // This handler sees unhandled exceptions from any code in the application domain, not just
      // the hosted control.
      AppDomain.CurrentDomain.UnhandledException += new UnhandledExceptionEventHandler(CurrentDomain_UnhandledException);
      this.config = config;
      Assembly assembly = Assembly.LoadFrom(config.ImagePath);
      // Example: control package "Pkg" looks up "Pkg.AppStateHolder"; with throwOnError false a
      // missing type yields null instead of an exception.
      appStateHolderType = assembly.GetType(config.ControlPackage + ".AppStateHolder", false, false);
      // If Init returns false, no child is set and kcControlObj stays null, so Loaded only sets
      // AllowDoEvents.
      bool result = (bool)InvokeMethod(appStateHolderType, null, "Init", new Type[] { typeof(string), typeof(bool) }, new object[] { config.CmdLine, true });
      if (result)
      {
        Object mainform = InvokeMethod(appStateHolderType, null, "GetMainForm", null, null);
        kcControlObj = InvokeMethod(mainform.GetType(), mainform, "GetKcControl", null, null);
        UserControl kcControl = (UserControl)kcControlObj;
        kcControl.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
        kcControl.Dock = System.Windows.Forms.DockStyle.Fill;
        base.Child = kcControl;
  
        EventInfo closeEvent = kcControlObj.GetType().GetEvent("Close");
        MethodInfo closeEventHandler = this.GetType().GetMethod("EventHandler_KcControlClose", BindingFlags.Instance | BindingFlags.NonPublic);
        // The private parameterless method is bound as the handler, so the Close event's delegate
        // type must also take no parameters and return void.
        Delegate _delegate = Delegate.CreateDelegate(closeEvent.EventHandlerType, this, closeEventHandler);
        closeEvent.GetAddMethod().Invoke(kcControlObj, new object[] { _delegate });

      }
      // Registered whether or not Init succeeded.
      this.Loaded += new RoutedEventHandler(CaptureWinformAppHwndHost_Loaded);
    }

    //  Explicitly trigger capture application to raise dctmInitialDataReceived event, which is a 
    //  design event (a WinForms Button component) has the property: EvaluateWhenHosting=false.
    //  See TAP ES-106455 for details. 
    private void CaptureWinformAppHwndHost_Loaded(object sender, RoutedEventArgs e)
    {
      if (appStateHolderType != null)
      {
        PropertyInfo allowProp = appStateHolderType.GetProperty("AllowDoEvents");
        MethodInfo allow = allowProp.GetSetMethod();
        // AllowDoEvents is a static property, so its setter is invoked with a null target.
        allow.Invoke(null, new object[] { true });
      }

      if (kcControlObj != null)
      {
        InvokeMethod(kcControlObj.GetType(), kcControlObj, "Start", null, null);
      }
    }

    protected override HandleRef BuildWindowCore(HandleRef hwndParent)
    {
      try
      {
        this.SizeChanged += new System.Windows.SizeChangedEventHandler(OnSizeChanged);
        // SizeChanged is hooked each time the window is built and unhooked in DestroyWindowCore.
        return base.BuildWindowCore(hwndParent);
      }
      catch (Exception exception)
      {
        throw exception;
      }
    }

    public void OnSizeChanged(object sender, System.Windows.SizeChangedEventArgs e)
    {
      if (this.Child == null)
      {
        return;
      }
      // The WPF size is truncated to whole numbers, for example 400.7 becomes 400, and applied
      // without any device-pixel scaling.
      this.Child.Width = (int)e.NewSize.Width;
      this.Child.Height = (int)e.NewSize.Height;
    }

    protected override void DestroyWindowCore(HandleRef hwnd)
    {
      Util.trace("CaptureWinFormAppHwndHost::DestroyWindowCore start");
      // Set before unhooking so a Close arriving during teardown does not raise Terminated.
      destroyWindowCoreFlag = true;
      try
      {
        EventInfo closeEvent = kcControlObj.GetType().GetEvent("Close");
        MethodInfo closeEventHandler = this.GetType().GetMethod("EventHandler_KcControlClose", BindingFlags.Instance | BindingFlags.NonPublic);
        // A delegate built from the same target and method compares equal to the one added in the
        // constructor, so the remove call detaches it.
        Delegate _delegate = Delegate.CreateDelegate(closeEvent.EventHandlerType, this, closeEventHandler);
        closeEvent.GetRemoveMethod().Invoke(kcControlObj, new object[] { _delegate });

        this.SizeChanged -= new System.Windows.SizeChangedEventHandler(OnSizeChanged);
      }
      catch (Exception ex)
      {
        Util.trace("CaptureWinFormAppHwndHost::DestroyWindowCore unable to remove close event hander: " + ex.Message);
      }
      // The base teardown runs even when unhooking the Close event failed.
      base.DestroyWindowCore(hwnd);
      Util.trace("CaptureWinFormAppHwndHost::DestroyWindowCore end");
    }

    // To simplify the implementation, we don't instanciate/attach a new event handler with
    // a delegate to the kc control's close event in each creation of this control.  Instead,
    // we attach/install this method EventHandler_KcControlClose as the close event handler
    // in the constructor and detach in DestroyWindowCore.
    private void EventHandler_KcControlClose()
    {
      Util.trace("CaptureWinFormAppHwndHost::EventHandler_KcControlClose start");
      // Dispatcher.Invoke blocks the raising thread until the UI-thread handler returns.
      Dispatcher.Invoke(new System.Threading.ThreadStart(EventHandler_KcControlClose_UI_Thread), new object[0]);
      Util.trace("CaptureWinFormAppHwndHost::EventHandler_KcControlClose end");
    }

    private void EventHandler_KcControlClose_UI_Thread()
    {
      Util.trace("CaptureWinFormAppHwndHost::EventHandler_KcControlClose_Internal start");
      // IsSafeToClose runs only when teardown has not started and someone is subscribed, because
      // of short-circuit evaluation.
      if (!destroyWindowCoreFlag && Terminated != null && IsSafeToClose())
      {
        if (!terminatedEventFired)
        {
          Util.trace("CaptureWinFormAppHwndHost::EventHandler_KcControlClose_Internal SafeToClose, fire Termated callback");
          terminatedEventFired = true;
          Terminated(this, config.GetAppTerminatedResourceString());
        }
        else
        {
          Util.trace("CaptureWinFormAppHwndHost::EventHandler_KcControlClose_Internal SafeToClose, Terminated event already fired, not firing again.");
        }
      }
      Util.trace("CaptureWinFormAppHwndHost::EventHandler_KcControlClose_Internal end");
    }

    //  Always fire the Terminated event after the first close event in this new design 
    //	("Close form and stay resident until the app terminated itself in background"). 
    //  Otherwise it will block the wizard app be terminated.  For simplicity, check it
    //  no more than once, consider it always safe to close after invoking IsSafeToClose().
    //  
    //  ES-112609
    private bool IsSafeToClose()
    {
      // Once OnClosing has returned true it is never asked again; a false answer is asked again on
      // the next Close.
      if (!safeToCloseFlag)
      {
        if (kcControlObj != null)
        {
          Type kcCtrlType = kcControlObj.GetType();
          safeToCloseFlag = (bool)InvokeMethod(kcCtrlType, kcControlObj, "OnClosing", null, null);
        }
        else
        {
          safeToCloseFlag = true;
        }
      }
      return safeToCloseFlag;
    }

    //  A generic method to invoke any public instance/static method by reflection.
    //  Use paramTypes = null and paramValues = null for methods without parameters.
    private object InvokeMethod(Type targetType, Object targetObject, string methodName, Type[] paramTypes, object[] paramValues)
    {
      if (paramTypes == null)
      {
        paramTypes = Type.EmptyTypes;
      }
      if (paramValues == null)
      {
        paramValues = new object[] { };
      }
      // GetMethod with parameter types finds only public methods; null types become
      // Type.EmptyTypes so the parameterless overload is chosen.
      MethodInfo methodInfo = targetType.GetMethod(methodName, paramTypes);
      return methodInfo.Invoke(targetObject, paramValues);
    }

    private void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs args)
    {
      Util.trace("CaptureWinFormAppHwndHost::CurrentDomain_UnhandledException caught: " + args.ToString());
      try
      {
        // Forwarding happens only when Init's type was found and the control was created.
        if (appStateHolderType != null && args.ExceptionObject != null)
        {
          Exception ex = args.ExceptionObject as Exception;
          if (ex != null && kcControlObj != null)
          {
            InvokeMethod(appStateHolderType, null, "OnUnhandledException", new Type[] { typeof(Exception) }, new object[] { ex });
          }
        }
      }
      catch (Exception ex)
      {
        Util.trace("Error handling unhandled exception: " + ex.StackTrace);
      }
    }

    private CaptureAppHwndHostConfig config;
    private Type appStateHolderType;
    private Object kcControlObj;
    private bool destroyWindowCoreFlag;
    private bool safeToCloseFlag;
    private bool terminatedEventFired;
  }
}
