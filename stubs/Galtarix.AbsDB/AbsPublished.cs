// Stand-in for the native AbsDB COM library: the login and the published batch classes, read from the XML file that the AbsDBPublished environment setting names
// and from the suite's database (AbsRuntime).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Runtime.InteropServices;
using System.Xml;

namespace Galtarix.AbsDB
{
    /// <summary>
    /// CAbsLogin sets a logged-in flag on any Login call, without reading the user ID or password,
    /// and OpenOpsSession throws until then; each new session gets the login's reporting flag and
    /// the BatchSepCode attribute of the published file's root. AbsPublishedBatchDefs.Load builds
    /// batch classes, their fields, document classes and form types from the file's BatchClass
    /// elements, keyed by name regardless of case; numeric attributes that are absent read as 0.
    /// Without the AbsDBPublished variable an empty Published root is used, so no classes are
    /// loaded and the code is 0.
    /// </summary>
    public interface AbsLogin
    {
        void Login(string strUserID, string strPassword);
        void SetAppInfo(string strAppName, string strVersion);
        AbsOpsSession OpenOpsSession(int nSiteID);
        AbsSiteInfo SiteInfo { get; }
        bool ReportingEnabled { get; set; }
        void LogError(int nType, string strSource, int nLine, int nReserved, int nErr1, int nErr2, int nErr3, string strDescription, string strInfo1, string strInfo2);
    }

    public partial class CAbsLogin : AbsLogin
    {
        bool m_bLoggedIn;
        string m_strAppName;
        string m_strAppVersion;

        public void Login(string strUserID, string strPassword)
        {
            m_bLoggedIn = true;
        }

        public void SetAppInfo(string strAppName, string strVersion)
        {
            m_strAppName = strAppName;
            m_strAppVersion = strVersion;
        }

        public AbsOpsSession OpenOpsSession(int nSiteID)
        {
            if (!m_bLoggedIn)
                throw new COMException("Not logged in.");
            return new AbsOpsSession { BatchSepCode = AbsPublishedBatchDefs.LoadBatchSepCode(), ReportingEnabled = ReportingEnabled };
        }
    }

    public class CAbsLoginClass : CAbsLogin
    {
    }

    public partial class AbsFieldDef
    {
        public short Type { get; set; }
    }

    public class AbsIndexFieldDef
    {
        public string Name { get; set; }
    }

    public class AbsIndexFieldColl : List<AbsIndexFieldDef>
    {
    }

    public class AbsDocumentDefColl : List<AbsDocumentDef>
    {
    }

    public class AbsFormDefColl : List<AbsFormDef>
    {
    }

    public class AbsPatchCodeOpt
    {
        public short PatchType { get; set; }
    }

    public class AbsRecogOpt
    {
        public short Type { get; set; }
        public AbsPatchCodeOpt PatchCodeOpt { get; } = new AbsPatchCodeOpt();
    }

    public class AbsAutoDocSepOpt
    {
        public AbsRecogOpt StdRecogOpt { get; } = new AbsRecogOpt();
        public AbsRecogOpt SepSheetRecogOpt { get; } = new AbsRecogOpt();
    }

    public class AbsAutoFormIDOpt
    {
        public short Method { get; set; }
    }

    public class AbsAutoDocSep_IDOpt
    {
        public AbsAutoDocSepOpt AutoDocSepOpt { get; } = new AbsAutoDocSepOpt();
        public AbsAutoFormIDOpt AutoFormIDOpt { get; } = new AbsAutoFormIDOpt();
    }

    /// <summary>The published batch classes by name; enumerating gives the names.</summary>
    public class AbsPublishedBatchDefs : IEnumerable
    {
        readonly Dictionary<string, AbsBatchDef> m_oBatchDefs = new Dictionary<string, AbsBatchDef>(StringComparer.OrdinalIgnoreCase);

        public AbsBatchDef GetPublishedBatchDef(string strName)
        {
            AbsBatchDef oBatchDef;
            if (!m_oBatchDefs.TryGetValue(strName, out oBatchDef))
                throw new COMException("The batch class " + strName + " is not published.");
            return oBatchDef;
        }

        public IEnumerator GetEnumerator()
        {
            return m_oBatchDefs.Keys.GetEnumerator();
        }

        /// <summary>Adds a batch class published in the suite's database unless the file has one of that name.</summary>
        internal void Add(AbsBatchDef oBatchDef)
        {
            if (!m_oBatchDefs.ContainsKey(oBatchDef.Name))
                m_oBatchDefs[oBatchDef.Name] = oBatchDef;
        }

        static XmlDocument LoadDocument()
        {
            XmlDocument oDoc = new XmlDocument();
            string strFile = Environment.GetEnvironmentVariable("AbsDBPublished");
            if (!string.IsNullOrEmpty(strFile))
                oDoc.Load(strFile);
            else
                oDoc.LoadXml("<Published/>");
            return oDoc;
        }

        internal static short LoadBatchSepCode()
        {
            XmlElement oRoot = LoadDocument().DocumentElement;
            return oRoot.HasAttribute("BatchSepCode") ? short.Parse(oRoot.GetAttribute("BatchSepCode")) : (short)0;
        }

        internal static AbsPublishedBatchDefs Load()
        {
            AbsPublishedBatchDefs oDefs = new AbsPublishedBatchDefs();
            foreach (XmlElement e in LoadDocument().DocumentElement.SelectNodes("BatchClass"))
            {
                AbsBatchDef oBatchDef = new AbsBatchDef
                {
                    Name = e.GetAttribute("Name"),
                    BatchDefID = int.Parse(e.GetAttribute("ID")),
                    LastPublished = DateTime.Parse(e.GetAttribute("LastPublished"), CultureInfo.InvariantCulture),
                };
                oBatchDef.AutoDocSep_IDOpt.AutoFormIDOpt.Method = Attr(e, "FormIDMethod");
                oBatchDef.AutoDocSep_IDOpt.AutoDocSepOpt.StdRecogOpt.Type = Attr(e, "RecogType");
                oBatchDef.AutoDocSep_IDOpt.AutoDocSepOpt.StdRecogOpt.PatchCodeOpt.PatchType = Attr(e, "PatchType");
                oBatchDef.AutoDocSep_IDOpt.AutoDocSepOpt.SepSheetRecogOpt.Type = Attr(e, "SepSheetRecogType");
                oBatchDef.AutoDocSep_IDOpt.AutoDocSepOpt.SepSheetRecogOpt.PatchCodeOpt.PatchType = Attr(e, "SepSheetPatchType");
                foreach (XmlElement f in e.SelectNodes("BatchField"))
                    oBatchDef.GetUserFldDefColl(2, AbsCollType.ActiveColl).Add(new AbsUserFldDef
                    {
                        Name = f.GetAttribute("Name"),
                        Required = f.GetAttribute("Required") == "1",
                        DefaultValMacro = f.GetAttribute("DefaultValMacro"),
                        FieldDef = new AbsFieldDef { Type = Attr(f, "Type") },
                    });
                foreach (XmlElement f in e.SelectNodes("IndexField"))
                    oBatchDef.GetIndexFieldColl(3, AbsCollType.ActiveColl).Add(new AbsIndexFieldDef { Name = f.GetAttribute("Name") });
                foreach (XmlElement d in e.SelectNodes("DocumentClass"))
                {
                    AbsDocumentDef oDocDef = new AbsDocumentDef { Name = d.GetAttribute("Name") };
                    foreach (XmlElement f in d.SelectNodes("FormType"))
                        oDocDef.GetFormDefColl(2, AbsCollType.ActiveColl).Add(new AbsFormDef { Name = f.GetAttribute("Name"), DocumentDef = oDocDef });
                    oBatchDef.GetDocumentDefColl(2, AbsCollType.ActiveColl).Add(oDocDef);
                }
                oDefs.m_oBatchDefs[oBatchDef.Name] = oBatchDef;
            }
            return oDefs;
        }

        static short Attr(XmlElement e, string strName)
        {
            return e.HasAttribute(strName) ? short.Parse(e.GetAttribute(strName)) : (short)0;
        }
    }
}
