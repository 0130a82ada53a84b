using System;
using System.Runtime.InteropServices;

namespace Galtarix.ACConfiguration 
{
  /// <summary>
  /// Interface for the ACConfig class.
  /// </summary>
  [
    ComVisible(true),
    Guid("90849248-D965-42ec-8534-5ECD664A44C9"),
    InterfaceType(ComInterfaceType.InterfaceIsDual)
  ]
  [CLSCompliant(true)]
  public interface IACConfig {
    void	Initialize	(string ServerPath, string LocalPath);

    string	Read	();
    void	Write	(string Data);

    string	PreWrite	();

    /// <summary>
    /// Returns the Server Xml file date time value.
    /// </summary>
    DateTime	FileDateTime	();

    bool	IsChanged	();

    bool	IsChangedCompareTo	(DateTime dtmLastContentsTime);

    /// <summary>
    /// Gets the Date and Time of the current contents
    /// </summary>
    DateTime	ContentsDateTime	();
  }

  /// <summary>
  /// Interface for the ACConfigUtil class.
  /// </summary>
  [
    ComVisible(true),
    Guid("E877FEE4-02EF-4529-883A-EB426B9CAECF"),
    InterfaceType(ComInterfaceType.InterfaceIsDual)
  ]
  [CLSCompliant(true)]
  public interface IACConfigUtil 
  {
    string ACUtil(int Len, string Init, string Source);
    string ACUtilExtended(int Len, string Init, string Source);
  }
}
