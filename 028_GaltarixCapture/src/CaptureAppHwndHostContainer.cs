using System;
using System.Windows.Controls;
using System.Windows.Interop;

namespace Galtarix.Capture
{
  // A container wrapper for CaptureAppHwndHost. The only purpose of this wrapper is to allow 
  // the an unattended app host to be replaced by a terminated app message without resulting
  // in an endless loop. If the capture wizard's CaptureAppTab is directory hosting a 
  // CaptureAppHwndHost object then recovering after the hosted app terminates really requires
  // that CaptureAppTab rebuilds its UIControl with a new copy of CaptureAppHwndHost. However, 
  // re-building its UIControl is something that is only done when the dialog page is activated  
  // by the capture wizard form and if CaptureAppTab is hosting CaptureAppHwndHost directly, 
  // CaptureAppTab can not replace it with a terminated app message label without resulting in 
  // endless loop, by design (a defect buried deeply). So the work around is to wrap this 
  // CaptureAppHwndHost container and let CaptureAppTab host this container instead.
  // 
  // ES-102353
  public class CaptureAppHwndHostContainer : Grid
  {
    public interface INotifier
    {
      event TerminatedEventHandler Terminated;
    }

    public delegate void TerminatedEventHandler(object sender, string reason);

    /// <summary>
    /// Only the container is handed to the page, so it can swap the host for a message label
    /// itself. Each host must implement INotifier, or the cast below throws.
    /// </summary>
    internal CaptureAppHwndHostContainer(CaptureAppHwndHostConfig config)
    {
      this.config = config;
      if (config.IsMfcApp)
      {
        kcHwndHost = new CaptureMfcAppHwndHost(config); 
      }
      else if (config.IsWinFormApp)
      {
        kcHwndHost = new CaptureWinformAppHwndHost(config); 
      }
      else
      {
        throw new Exception("Unsupported CaptureAppHwndHostConfig");
      }

      INotifier notifier = (INotifier)kcHwndHost;
      notifier.Terminated += new TerminatedEventHandler(OnKcHwndHostTerminated);
      this.RowDefinitions.Add(new RowDefinition());
      this.ColumnDefinitions.Add(new ColumnDefinition());
      this.Children.Add(kcHwndHost);
    }

    private void OnKcHwndHostTerminated(object sender, string reason)
    {
      // Terminated can be raised from a process-exit or control-close callback off the UI thread.
      // The children can only be replaced on the dispatcher thread.
      Dispatcher.Invoke(new TerminatedEventHandler(KcTerminatedHandler), new object[] { sender, reason });
    }

    /// <summary>
    /// Removes and disposes the host before adding the label, so the native window and child
    /// process are torn down once. A second call finds the host null and only replaces the label.
    /// </summary>
    private void KcTerminatedHandler(object sender, string msg)
    {
      Util.trace("CaptureAppHwndHostContainer::HandleKcHwndHostTerminatedEvent start");
      Children.Clear();
      if (kcHwndHost != null)
      {
        kcHwndHost.Dispose();
        kcHwndHost = null;
      }
      TextBlock txtMsg = new TextBlock();
      txtMsg.Text = (msg == null) ? string.Empty : msg;
      txtMsg.HorizontalAlignment = System.Windows.HorizontalAlignment.Center;
      txtMsg.VerticalAlignment = System.Windows.VerticalAlignment.Center;
      Children.Add(txtMsg);
      Util.trace("CaptureAppHwndHostContainer::HandleKcHwndHostTerminatedEvent end");
    }

    private CaptureAppHwndHostConfig config;
    private HwndHost kcHwndHost;
  }
}
