namespace Galtarix.ACConfiguration {
  using System;
  using System.IO;
  using System.Threading;
  using System.Security.Cryptography;
  using System.Xml;
  using System.Collections.Concurrent;
  using Galtarix.RENLETEC.Error;
  using Galtarix.RENLETEC.Configuration;
  using System.Diagnostics;
  using System.Runtime.InteropServices;

  /// <summary>
  /// Errors defined for this class
  /// </summary>
  [ComVisible(true)]
  [System.Runtime.InteropServices.Guid("978AFED1-AC7D-3A47-A55E-453936F53779")]
  public enum ErrorsENUM {
    /// <summary>
    /// Unable to lock resource
    /// </summary>
    SemaphoreLockFailed = 100,
    /// <summary>
    /// Local project copy objects could not be found
    /// </summary>
    MissingLocalXmlFile = 101,
    /// <summary>
    /// Remote file being written currently
    /// </summary>
    XmlFileBeingWritten = 102
  }

  /// <summary>
  /// Resource manager for the messages of this project.
  /// </summary>
  internal class ACConfigRes : KfxResourceManager 
  {
    public ACConfigRes() : base("Galtarix.ACConfiguration.ACConfigRes") 
    {
    }

    internal static string cm_strModuleID = "Galtarix.ACConfiguration";
  }


  /// <summary>
  /// This class contains a method(s) to read and write the Open XML configuration files.
  /// </summary>
  [
    ComVisible(true),
    Guid("E69CD134-97A7-4dfe-8FCA-99BF6F7611D7"),
    ClassInterface (ClassInterfaceType.None)
  ]
  [CLSCompliant(true)]
  public class ACConfig : IACConfig
  {

    #region Private Member Variables

    private static ReaderWriterLock sm_oContentsLock = new ReaderWriterLock();

    private const string cm_strXmlFile = "ACConfig.xml";
    private const string cm_strConfigFolder = @"Config";
    private const string cm_strCodingError = "Coding Error: Initialize must be called first.";
    private const int cm_nMaxReadRetrySeconds = 120;
    private const int cm_nMaxWriteRetrySeconds = 120;
    private const int cm_nRetryInterval = 100;
    private const int cm_nReaderWriterLockTimeout = 1000;
    private const int cm_nMaxCachedItems = 20;

    // Details for current content.
    // Calls to Read will update current contents
    private static string sm_strContents;
    private string m_strServerConfigPath;
    private string m_strServerXmlFile;
    private bool m_bInitialized;

    // cache contents
    private static DateTime NULL_DATE_TIME = new DateTime(1980, 1, 1);
    private static DateTime sm_dtmContentsTime = NULL_DATE_TIME;
    private static long sm_lContentsTicks = 0;

    // Time of file during
    private static DateTime sm_dtmFileTime = NULL_DATE_TIME;

    // Dictionary to store the last access/read time to the ACConfig file. 
    // Key is based on the Process Name and Id. 
    // Value is the DateTime (File Last Write Time) of the ACConfig.xml file.
    private static ConcurrentDictionary<string, DateTime> sm_oLastAccessTimeCache = new ConcurrentDictionary<string, DateTime>();

    #endregion

    #region Construction
    public ACConfig() {
      m_bInitialized = false;
			m_strServerConfigPath = "";
			m_strServerXmlFile = "";
    }
    #endregion

    #region Public Properties

    /// <summary>
    /// Gets the Date and Time of the current contents
    /// </summary>
    public DateTime ContentsDateTime()
    {
      return sm_dtmFileTime;
    }
    #endregion

    #region Public Methods

    /// <summary>
    /// Initialize to specific paths
    /// </summary>
    public void Initialize	(
              string strServerPath, 
              string strLocalPath) 
    {
      if (string.IsNullOrEmpty(strServerPath))
        strServerPath = AscentInfo.ServerPath;

      m_strServerConfigPath = Path.Combine(strServerPath, cm_strConfigFolder);
      m_strServerXmlFile = Path.Combine(m_strServerConfigPath, cm_strXmlFile);
      m_bInitialized = true;
    }

    /// <summary>
    /// Read the open Xml configuration files.
    /// No return values. All values are raw text and must be parsed by the caller.
    /// </summary>
    public string Read() 
    {
      string strReturn = "";

      ThrowIfNotInitialized();

      try 
      {
        if (IsChanged() || sm_lContentsTicks == 0) 
        {
          string processKey = GetCurrentProcessUniqueAsKey();
          InternalRead(processKey);
        }

        sm_oContentsLock.AcquireReaderLock(cm_nReaderWriterLockTimeout);
        strReturn = (string) sm_strContents.Clone();
        sm_oContentsLock.ReleaseReaderLock();
      } 
      catch (Exception e) 
      {
        if (e is KfxException)
          throw;
        throw new KfxException(ACConfigRes.cm_strModuleID, e);
      }

      return strReturn;
    }

    /// <summary>
    /// Write the open Xml configuration files.
    /// No return values. All values are raw text written in place of the Xml files.
    /// </summary>
    public void Write	(string strData) 
    {
      ThrowIfNotInitialized();
      DateTime dtStart  = DateTime.Now;
      int numRetries = 0;

      try 
      {
        bool bRetry = true;
        while(bRetry)
        {
          try
          {
            WriteXmlFile(strData);
            bRetry = false;
          }
          catch(Exception) 
          {
            if(numRetries > 0)
            {
              if((((TimeSpan) DateTime.Now.Subtract(dtStart)).TotalSeconds > cm_nMaxReadRetrySeconds)
                || (!TryFileAgain(m_strServerXmlFile, false)))
                throw;
            }

            Thread.Sleep(cm_nRetryInterval);
            numRetries ++;
          }
        }
      }
      catch (Exception e) 
      {
        if (e is KfxException)
          throw;
        throw new KfxException(ACConfigRes.cm_strModuleID, e);
      }
    }

    /// <summary>
    /// Read the Open Xml configuration files to use as a starting block for external changes.
    /// </summary>
    public string PreWrite	() 
    {
      ThrowIfNotInitialized();
      string strReturn = "";

      try 
      {
          strReturn = Read();
      }
      catch (Exception e) 
      {
        if (e is KfxException)
          throw;
        throw new KfxException(ACConfigRes.cm_strModuleID, e);
      }

      return strReturn;
    }

    /// <summary>
    /// Returns the Server .XML file date time value.
    /// </summary>
    public DateTime FileDateTime() 
    {
      ThrowIfNotInitialized();

      try {

        return File.GetLastWriteTime(m_strServerXmlFile);
      }
      catch (Exception e) 
      {
        throw new KfxException (ACConfigRes.cm_strModuleID, e);
      }
    }

    /// <summary>
    /// Returns whether the Server .XML file is different than the current contents.
    /// </summary>
    public bool IsChanged() 
    {
      string processKey = GetCurrentProcessUniqueAsKey();
      DateTime currTime = RetrieveProcessLastReadConfigDateTime(processKey);

      return IsChangedCompareTo(currTime);
    }

    /// <summary>
    /// Returns whether the Server .XML file is different than the passed in date.
    /// </summary>
    public bool IsChangedCompareTo(DateTime dtmLastContentsTime) 
    {
      if (!HasContents)
        return true;

      try 
      {
        DateTime dt = FileDateTime();

        return !(dt == dtmLastContentsTime);
      } 
      catch 
      {
        return false;
      }
    }

    #endregion

    #region Private Methods

    /// <summary>
    /// read contents from the file. Update contents.
    /// </summary>
    /// <param name="strFilename"></param>
    /// <param name="strProcessKey"></param>
    private void ReadXmlFile(	string		strFilename, string strProcessKey) 
    {
      XmlTextReader		reader = new XmlTextReader(strFilename);
      reader.XmlResolver = null;

      // try avoiding loading any Document Type Definition
      XmlReaderSettings rdSettings = new XmlReaderSettings();
      rdSettings.ValidationEventHandler += new System.Xml.Schema.ValidationEventHandler(XmlValidationHandler);
      rdSettings.ValidationType = ValidationType.None;
      XmlReader isoReader = XmlReader.Create(reader, rdSettings);

      try 
      {
        // did it change?  Commited changes have a stronger write lock
        DateTime dt = File.GetLastWriteTime(strFilename);
        if (sm_lContentsTicks == dt.Ticks)
        {
          sm_oContentsLock.AcquireWriterLock(cm_nReaderWriterLockTimeout);
          sm_dtmFileTime = new DateTime(sm_lContentsTicks);
          sm_oContentsLock.ReleaseWriterLock();
          return;
        }

        XmlDocument document = new XmlDocument();
        document.PreserveWhitespace = true;
        document.Load(isoReader);
        string tmpContents = document.OuterXml;
        isoReader.Close();
        // got it all.  Now check file dates
        DateTime cur = File.GetLastWriteTime(strFilename);
        if (dt != cur)
        {
          int nError = (int)ErrorsENUM.XmlFileBeingWritten;
          throw new KfxException(ACConfigRes.cm_strModuleID, nError,
            new ACConfigRes().GetString(nError),
            KfxResourceManager.GetObjArray(strFilename));
        }

        if (sm_oLastAccessTimeCache.Count > cm_nMaxCachedItems)
        {
          sm_oLastAccessTimeCache.Clear();
        }

        sm_oLastAccessTimeCache[strProcessKey] = dt;

        sm_oContentsLock.AcquireWriterLock(cm_nReaderWriterLockTimeout);
        sm_strContents = tmpContents;
        sm_dtmContentsTime = cur;
        sm_lContentsTicks = sm_dtmContentsTime.Ticks;
        sm_dtmFileTime = sm_dtmContentsTime;
        sm_oContentsLock.ReleaseWriterLock();
        return;
      }
      catch (Exception e) 
      {
        isoReader.Close();
        if (e is KfxException)
          throw;
        throw new KfxException(ACConfigRes.cm_strModuleID, e);
      }
    }

    /// <summary>
    /// Read the Xml configuration files.
    /// </summary>
    private void InternalRead(string strProcessKey) 
    {
      try 
      {
        // attempt read from server opening folders by name
        DateTime		dtStart = DateTime.Now;;
        int numRetries = 0;

        bool bRetry = true;
        while(bRetry)
        {
          // try this
          try
          {
            ReadXmlFile(m_strServerXmlFile, strProcessKey);
            bRetry = false;
          }
          // upon failure
          catch(Exception) 
          {
            if(numRetries > 0)
            {
              if((((TimeSpan) DateTime.Now.Subtract(dtStart)).TotalSeconds > cm_nMaxReadRetrySeconds)
                || (!TryFileAgain(m_strServerXmlFile, true)))
                throw;
            }

            Thread.Sleep(cm_nRetryInterval);
            numRetries ++;
          }
        }
      }
      catch (Exception e) 
      {
        if (e is KfxException)
          throw;
        throw new KfxException(ACConfigRes.cm_strModuleID, e);
      }
    }

    /// <summary>
    /// Write .XML file data.
    /// </summary>
    /// <param name="strData"></param>
    private void WriteXmlFile(string strData) 
    {
      XmlDocument document = new XmlDocument();
      document.XmlResolver = null;
      document.LoadXml(strData);

      FileStream file = new FileStream(m_strServerXmlFile, FileMode.Truncate,
        FileAccess.ReadWrite, FileShare.Read);

      using (XmlTextWriter textWriter = new XmlTextWriter(file, System.Text.Encoding.UTF8))
      {
        textWriter.Formatting = Formatting.Indented;
        document.Save(textWriter);
        textWriter.Flush();
      }
    }

    private bool TryFileAgain(string strFile, bool bReadOnly)
    {
      // check for existence of (file/folder)
      if (File.Exists(strFile) == false)
      {
        // retry only while the drive itself is unavailable
        string strDrive = Directory.GetDirectoryRoot(strFile);
        return Directory.Exists(strDrive) == false;
      }

      // check for ability to lock
      bool bRetry = false;
      try
      {
        File.Open(strFile, FileMode.Open,
          bReadOnly ? FileAccess.Read : FileAccess.ReadWrite, FileShare.ReadWrite).Close();
      }
      catch(Exception)
      {
        bRetry = true;
      }

      return bRetry;
    }
    private static void XmlValidationHandler(object sender, System.Xml.Schema.ValidationEventArgs args)
    {
      throw new KfxException(ACConfigRes.cm_strModuleID, args.Exception);
    }

    /// <summary>
    /// Confirms this object is initialized.  If not, throws an exception.
    /// </summary>
    private void ThrowIfNotInitialized() {
      if (!m_bInitialized)
        throw new Exception(cm_strCodingError);
    }

    /// <summary>
    /// true if there is contents loaded.
    /// </summary>
    private bool HasContents 
    {
      get 
      {
        try 
        {
          sm_oContentsLock.AcquireReaderLock(cm_nReaderWriterLockTimeout);
          bool b = !string.IsNullOrWhiteSpace(sm_strContents);
          sm_oContentsLock.ReleaseReaderLock();
          return b;
        } 
        catch 
        {
          return false;
        }
      }
    }

    private string GetCurrentProcessUniqueAsKey()
    {
      Process p = Process.GetCurrentProcess();
      return (p == null) ? "DefaultProcessKey" : string.Format("{0} {1}", p.ProcessName, p.Id);
    }

    private DateTime RetrieveProcessLastReadConfigDateTime(string strProcessKey)
    {
      DateTime lastDate = NULL_DATE_TIME;
      try
      {
        if (sm_oLastAccessTimeCache.ContainsKey(strProcessKey))
        {
          lastDate = sm_oLastAccessTimeCache[strProcessKey];
        }

        return lastDate;
      }
      catch
      {
        return lastDate;
      }
    }

    #endregion

  }


  /// <summary> 
  /// Class to encrypt and decrypt strings.
  ///		ACUtilExtended(0, Init, Source) is used to decrypt
  /// </summary>
  [
    ComVisible(true),
    Guid("30F4D8B1-D929-4057-AE27-1617AEB883A7"),
    ClassInterface (ClassInterfaceType.None)
  ]
  [CLSCompliant(true)]
  public class ACConfigUtil : IACConfigUtil
  {
    private const string cm_strPswd	= "PLACEHOLDER_PASSWORD";
    private const string cm_strInit	= "PLACEHOLDER_INIT";
    private const string cm_strMD5		= "MD5";
    private const string cm_strSHA1	= "SHA1";
    private const int	 cm_nEncrypt	= 1;
    private const int	 cm_nDecrypt	= 0;

    private RC2CryptoServiceProvider				m_oRC2CryptoService;
    private TripleDESCryptoServiceProvider	m_oTDESCryptoService;
    private byte[]									m_byteaIV;
    private byte[]									m_byteaNewIV;

    public ACConfigUtil() 
    {
    }

    /// <summary>
    /// Main entry point for both encryption and decryption services.
    /// </summary>
    /// <param name="nLen">if 1, encrypt, if 0, decrypt.</param>
    /// <param name="strInit">must match the expected init value, else fail</param>
    /// <param name="strSource">Source string to encrypt/decrypt.</param>
    public string ACUtil(int nLen, string strInit, string strSource)
    {
      return ACUtilExtended(nLen, strInit, strSource);
    }

    public string ACUtilExtended(int nLen, string strInit, string strSource)
    {
      if (IsInvalid(strInit, strSource))
      {
        return string.Empty;
      }

      if (nLen == cm_nEncrypt)
      {
        return EncryptSource(strSource);
      }
      else if (nLen == cm_nDecrypt) // Decrypt
      {
        string strFirstChar = strSource.Substring(0, 1);
        strSource = strSource.Substring(1);
        string strHashName = null;
        SymmetricAlgorithm oCryptoService = null;

        if (! CheckAndSet_RC2_MD5(strFirstChar, ref strHashName, ref oCryptoService) &&
             ! CheckAndSet_FIPS(strFirstChar, ref strHashName, ref oCryptoService) &&
             ! CheckAndSet_DES_MD5(strFirstChar, ref strHashName, ref oCryptoService))
        {
          return string.Empty;
        }

        string strReturn;
        try
        {
          strReturn = DeriveKeyAndDecrypt(strFirstChar, strSource, strHashName, oCryptoService);
        }
        catch (CryptographicException)
        {
          // Unexpected hashname, so try with SHA1
          strReturn = DeriveKeyAndDecrypt(strFirstChar, strSource, cm_strSHA1, oCryptoService);
        }

        return strReturn;
      }

      return string.Empty;
    }

    /// <summary>
    /// Decrypts a password stored or exported in any of the codec's forms (the first character names it),
    /// without an init token of the caller's.
    /// </summary>
    public string ACUtilExtended2(string strSource)
    {
      return ACUtilExtended(cm_nDecrypt, cm_strInit, strSource);
    }

    /// <summary>
    /// Encrypts in the legacy form (3DES with an MD5 key, first character G to V) that ACUtilExtended2
    /// and decrypting ACUtilExtended read back; strInit must match the expected init value, else fail.
    /// </summary>
    public string ACUtilExtended3(string strInit, string strSource)
    {
      if (IsInvalid(strInit, strSource))
      {
        return string.Empty;
      }

      Init(true);
      byte[] byteaRandom = new byte[1];
      using (RandomNumberGenerator oRandom = RandomNumberGenerator.Create())
      {
        oRandom.GetBytes(byteaRandom);
      }
      string strRandom = Convert.ToString(Convert.ToChar('G' + (byteaRandom[0] % 16)));
      return DeriveKeyAndEncrypt(strRandom, strSource, cm_strMD5, m_oTDESCryptoService);
    }

    private string EncryptSource(string strSource)
    {
      Init(true);
      string strReturn = string.Empty;
      // Random character between a (0+97) and o (14+97)
      byte[] byteaRandom = new byte[1];
      using (RandomNumberGenerator oRandom = RandomNumberGenerator.Create())
      {
        oRandom.GetBytes(byteaRandom);
      }
      string strRandom = Convert.ToString(Convert.ToChar(97 + 
        (byteaRandom[0] % 15)));

      strReturn = DeriveKeyAndEncrypt(strRandom, strSource, cm_strSHA1, m_oTDESCryptoService);

      return strReturn;
    }

    private string DeriveKeyAndDecrypt(string strRandom, string strSource, string strHash, SymmetricAlgorithm oCryptoService)
    {
      int nByteLength = (oCryptoService.KeySize / 8);
      PasswordDeriveBytes oKey = new PasswordDeriveBytes(cm_strPswd+strRandom, null, strHash, 1);
      oCryptoService.Key = oKey.GetBytes(nByteLength);

      byte[] byteDecrypt = Convert.FromBase64String(strSource);
      MemoryStream memInitial = new MemoryStream(byteDecrypt);
      CryptoStream cryRead = new CryptoStream(memInitial,  oCryptoService.CreateDecryptor(),
      CryptoStreamMode.Read);
      return new StreamReader(cryRead, System.Text.Encoding.Unicode).ReadToEnd();
    }

    private string DeriveKeyAndEncrypt(string strRandom, string strSource, string strHash, SymmetricAlgorithm oCryptoService)
    {
      int nByteLength = (oCryptoService.KeySize / 8);
      PasswordDeriveBytes oKey = new PasswordDeriveBytes(cm_strPswd+strRandom, null, strHash, 1);
      oCryptoService.Key = oKey.GetBytes(nByteLength);

      byte[] byteEncrypt = (new System.Text.UnicodeEncoding().GetBytes(strSource));
      return strRandom + Convert.ToBase64String(
        oCryptoService.CreateEncryptor().TransformFinalBlock(byteEncrypt, 0,byteEncrypt.Length));
    }

    private bool CheckAndSet_RC2_MD5(string strRandom, ref string strHash, ref SymmetricAlgorithm oCryptoService)
    {
      if ((strRandom[0] >= 'A' && strRandom[0] <= 'F') ||
          (strRandom[0] >= '0' && strRandom[0] <= '9'))
      {
        Init(false);
        strHash = cm_strMD5;
        oCryptoService = m_oRC2CryptoService;
        return true;
      }

      return false;
    }

    private bool CheckAndSet_DES_MD5(string strRandom, ref string strHash, ref SymmetricAlgorithm oCryptoService)
    {
      if (strRandom[0] >= 'G' && strRandom[0] <= 'V')
      {
        Init(true);
        strHash = cm_strMD5;
        oCryptoService = m_oTDESCryptoService;
        return true;
      }

      return false;
    }

    private bool CheckAndSet_FIPS(string strRandom, ref string strHash, ref SymmetricAlgorithm oCryptoService)
    {
      if ( strRandom[0] >= 'a' && strRandom[0] <= 'p')
      {
        Init(true);
        strHash = cm_strSHA1;
        oCryptoService = m_oTDESCryptoService;
        return true;
      }

      return false;
    }

    private bool IsInvalid(string strInit, string strSource) 
    {
      if (strInit != cm_strInit)
        return true;

      if (strSource == null || strSource.Length == 0) 
        return true;

      return false;
    }

    private void Init(bool bFIPS) 
    {
      if (bFIPS)
      {
        if (m_oTDESCryptoService == null)
        {
          m_oTDESCryptoService = new TripleDESCryptoServiceProvider();
          m_byteaNewIV = new byte[m_oTDESCryptoService.IV.Length];
          m_oTDESCryptoService.IV = m_byteaNewIV;
        }
      }
      else
      {
        if (m_oRC2CryptoService == null)
        {
          m_oRC2CryptoService = new RC2CryptoServiceProvider();
          m_byteaIV = new byte[m_oRC2CryptoService.IV.Length];
          m_oRC2CryptoService.IV = m_byteaIV;
        }
      }
    }

  }
}
