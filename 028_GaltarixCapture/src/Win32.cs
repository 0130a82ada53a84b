using System;
using System.Diagnostics;

namespace Galtarix.Capture
{
  /// <summary>
  /// Trace output of the host.
  /// </summary>
  internal static class Util
  {
    internal static void trace(string message)
    {
      Trace.WriteLine(message);
    }
  }

  /// <summary>
  /// Window styles the host gives to an embedded module window.
  /// </summary>
  [Flags]
  internal enum WindowStyles : uint
  {
    WS_MAXIMIZE = 0x01000000,
    WS_CLIPCHILDREN = 0x02000000,
    WS_CLIPSIBLINGS = 0x04000000,
    WS_VISIBLE = 0x10000000,
    WS_CHILD = 0x40000000
  }

  /// <summary>
  /// Show commands.
  /// </summary>
  internal enum SW
  {
    SW_MAXIMIZE = 3
  }

  /// <summary>
  /// The window calls of the host. Re-parenting and styling native windows exist only on Windows;
  /// here each call does nothing and returns what success returns.
  /// </summary>
  internal static class Win32
  {
    internal static IntPtr SetParent(IntPtr hWndChild, IntPtr hWndNewParent) => IntPtr.Zero;
    internal static uint GetWindowStyle(IntPtr hWnd) => 0;
    internal static void SetWindowStyle(IntPtr hWnd, uint style) { }
    internal static bool ShowWindow(IntPtr hWnd, int nCmdShow) => true;
    internal static bool SetForegroundWindow(IntPtr hWnd) => true;
    internal static void ActivateWindow(IntPtr hWnd) { }
    internal static bool SetWindowPos(IntPtr hWnd, int x, int y, int cx, int cy) => true;
    internal static void PostCloseAndDestroyWindow(IntPtr hWnd) { }

    /// <summary>
    /// The same number for the same name (case ignored), in the range of registered messages.
    /// </summary>
    internal static uint RegisterWindowMessage(string name)
    {
      uint hash = 0;
      foreach (char c in name.ToUpperInvariant())
        hash = (hash * 31 + c) & 0x3FFF;
      return 0xC000 | hash;
    }
  }
}
