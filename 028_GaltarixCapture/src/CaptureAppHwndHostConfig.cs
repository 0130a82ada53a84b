/*
 * Holds the launch settings for one application shown inside the capture UI: whether it is started
 * as a separate native process or loaded in-process as a managed control, where its image lives,
 * which control package to look in and what command line to pass. Instances come only from the two
 * factory methods, which fix the mode through isMfcApp, and IsWinFormApp is its negation, so every
 * config is exactly one of the two kinds. The two message strings are loaded lazily: the first
 * call to either getter loads a helper assembly from the image directory by reflection and fills
 * both fields under a lock, and later calls reuse those fields.
 */
using System;
using System.IO;
using System.Reflection;
using System.Resources;
 
namespace Galtarix.Capture
{  
  public class CaptureAppHwndHostConfig
  {
    internal static CaptureAppHwndHostConfig createMfcConfig(string name, string imageFileDir, string imageFileName, string cmdline) 
    {
      // The control package is null here because only the in-process WinForms host reads it.
      return new CaptureAppHwndHostConfig(name, true, imageFileDir, imageFileName, null, cmdline);
    }
   
    internal static CaptureAppHwndHostConfig createWinFormConfig(string name, string imageFileDir, string imageFileName, string controlPackage, string cmdline) 
    {
      return new CaptureAppHwndHostConfig(name, false, imageFileDir, imageFileName, controlPackage, cmdline);
    }
   
    private CaptureAppHwndHostConfig(string name, bool isMfcApp, string imageFileDir, string imageFileName, string controlPackage, string cmdline) 
    {
      this.name = name;
      this.isMfcApp = isMfcApp;
      this.imageFileDir = imageFileDir;
      this.imageFileName = imageFileName;
      this.controlPackage = controlPackage;
      this.cmdline = cmdline;
    }

    internal string Name
    {
      get
      {
        return name;
      }
    }

    internal bool IsMfcApp
    {
      get
      {
        return isMfcApp;
      }
    }
      
    internal bool IsWinFormApp
    {
      get
      {
        return !isMfcApp;
      }
    }
      
    internal string CmdLine
    {
      get
      {
        return cmdline;
      }
    }

    internal string ControlPackage
    {
      get
      {
        return controlPackage;
      }
    }

    internal string ImagePath
    {
      get
      {
        // Example: directory "C:\apps" and file "x.exe" give "C:\apps\x.exe"; if the file name is
        // itself rooted, Path.Combine returns it alone.
        return Path.Combine(imageFileDir, imageFileName);
      }
    }

    public override string ToString() 
    {
      return "[CaptureAppHwndHostConfig] Mfc=" + IsMfcApp + ", Image=" + ImagePath + ", CmdLine=" + CmdLine;
    }

    private readonly object resourceLoaderSyncRoot = new object();
    private void loadResources()
    {
      lock (resourceLoaderSyncRoot)
      {
        if (!resourceLoaded)
        {
          // The flag is set before loading, so if anything below throws, later calls do not retry
          // and both getters keep returning null.
          resourceLoaded = true;
          String assemblyPathName = Path.Combine(imageFileDir, "Galtarix.UnattendedModules.dll");
          Assembly assembly = Assembly.LoadFrom(assemblyPathName);
          Type utilsType = assembly.GetType("Galtarix.UnattendedModules.Utilities", false, false);
          MethodInfo method = utilsType.GetMethod("GetAppTerminatedResourceString", new Type[] {typeof(string)});
          // The config's name is passed as the only argument, so the returned text can differ per
          // hosted application.
          this.appTerminatedResourceString = (string)method.Invoke(null, new object[] {name});
          method = utilsType.GetMethod("GetOneInstanceAllowedResourceString", new Type[] {});
          this.oneInstanceAllowedResourceString = (string)method.Invoke(null, new object[] {});
        }
      }
    }

    internal string GetAppTerminatedResourceString()
    {
      loadResources();
      return appTerminatedResourceString;
    }
   
    internal string GetOneInstanceAllowedResourceString()
    {
      loadResources();
      return oneInstanceAllowedResourceString;
    }
    
    private string name; 
    private bool isMfcApp;
    private string imageFileDir;
    private string imageFileName;
    private string controlPackage;
    private string cmdline;
    private string appTerminatedResourceString;
    private string oneInstanceAllowedResourceString;
    private bool resourceLoaded = false;
  }
}
