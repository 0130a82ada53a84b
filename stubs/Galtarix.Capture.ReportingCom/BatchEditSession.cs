// Stand-in for the native reporting library's batch edit session: records the document and page events of a batch in memory.
using System;
using System.Collections.Generic;

namespace Galtarix.Capture.ReportingCom.Interfaces
{
    /// <summary>The page GUIDs that a document event carries.</summary>
    public interface IPageCollection
    {
        void AddPage(string strPageGUID);
        int Count { get; }
    }

    /// <summary>The reporting events of the edits made to one open batch.</summary>
    public interface IBatchEditSession
    {
        void CreateDocument(string strDocGUID);
        void DeleteDocument(string strDocGUID, IPageCollection oPages);
        void MoveDocument(string strDocGUID, IPageCollection oPages);
        void MoveDocumentIn(string strDocGUID, IPageCollection oPages);
        void MoveDocumentOut(string strDocGUID, IPageCollection oPages);
        void ChangeFormType(string strDocGUID);
        void RejectDocument(string strDocGUID, string strNote);
        void UnrejectDocument(string strDocGUID);
        void ScanPage(string strPageGUID, string strDocGUID);
        void DeletePage(string strPageGUID, string strDocGUID);
        void MovePage(string strPageGUID, string strDocGUID);
        void MovePageIn(string strPageGUID);
        void MovePageOut(string strPageGUID);
        void ReplacePage(string strOldPageGUID, string strNewPageGUID);
        void RejectPage(string strPageGUID, string strNote, string strDocGUID);
        void UnrejectPage(string strPageGUID, string strDocGUID);
    }
}

namespace Galtarix.Capture.ReportingCom
{
    using Galtarix.Capture.ReportingCom.Interfaces;

    public class PageCollection : IPageCollection
    {
        readonly List<string> m_pages = new List<string>();
        public void AddPage(string strPageGUID) => m_pages.Add(strPageGUID);
        public int Count => m_pages.Count;
        public override string ToString() => string.Join(",", m_pages);
    }

    public class BatchEditSession : IBatchEditSession
    {
        /// <summary>The events of this session, oldest first ("Action subject [detail]").</summary>
        public readonly List<string> Events = new List<string>();

        void Record(string strAction, string strSubject, object oDetail = null) =>
            Events.Add(strAction + " " + strSubject + (oDetail == null ? "" : " " + oDetail));

        public void CreateDocument(string strDocGUID) => Record("CreateDocument", strDocGUID);
        public void DeleteDocument(string strDocGUID, IPageCollection oPages) => Record("DeleteDocument", strDocGUID, oPages);
        public void MoveDocument(string strDocGUID, IPageCollection oPages) => Record("MoveDocument", strDocGUID, oPages);
        public void MoveDocumentIn(string strDocGUID, IPageCollection oPages) => Record("MoveDocumentIn", strDocGUID, oPages);
        public void MoveDocumentOut(string strDocGUID, IPageCollection oPages) => Record("MoveDocumentOut", strDocGUID, oPages);
        public void ChangeFormType(string strDocGUID) => Record("ChangeFormType", strDocGUID);
        public void RejectDocument(string strDocGUID, string strNote) => Record("RejectDocument", strDocGUID, strNote);
        public void UnrejectDocument(string strDocGUID) => Record("UnrejectDocument", strDocGUID);
        public void ScanPage(string strPageGUID, string strDocGUID) => Record("ScanPage", strPageGUID, strDocGUID);
        public void DeletePage(string strPageGUID, string strDocGUID) => Record("DeletePage", strPageGUID, strDocGUID);
        public void MovePage(string strPageGUID, string strDocGUID) => Record("MovePage", strPageGUID, strDocGUID);
        public void MovePageIn(string strPageGUID) => Record("MovePageIn", strPageGUID);
        public void MovePageOut(string strPageGUID) => Record("MovePageOut", strPageGUID);
        public void ReplacePage(string strOldPageGUID, string strNewPageGUID) => Record("ReplacePage", strOldPageGUID, strNewPageGUID);
        public void RejectPage(string strPageGUID, string strNote, string strDocGUID) => Record("RejectPage", strPageGUID, strDocGUID);
        public void UnrejectPage(string strPageGUID, string strDocGUID) => Record("UnrejectPage", strPageGUID, strDocGUID);
    }
}
