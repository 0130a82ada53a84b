// Stand-in for the native reporting library: an admin session records its audit events (who did what, from which module) in memory.
using System;
using System.Collections.Generic;

namespace Galtarix.Capture.ReportingCom.Interfaces
{
    /// <summary>Who and where an admin session reports for.</summary>
    public interface ISessionInfo
    {
        string Station { get; set; }
        int SiteId { get; set; }
        string SiteName { get; set; }
        string ModuleId { get; set; }
        string ModuleName { get; set; }
        string UserId { get; set; }
        string UserName { get; set; }
    }

    /// <summary>The audit events of the administration of user profiles.</summary>
    public interface IAdminSession
    {
        void Open(ISessionInfo oSessionInfo);
        void Close();
        ISessionInfo SessionInfo { get; }
        void Logon(string strUserId, string strUserName, bool bSuccess);
        void UnauthorizedAccessUserProfile(string strUserId);
        void UserAddAssignedClass(string strUser, string strBatchClass);
        void UserRemoveAssignedClass(string strUser, string strBatchClass);
        void GroupAddAssignedClass(string strGroup, string strBatchClass);
        void GroupRemoveAssignedClass(string strGroup, string strBatchClass);
        void UserRemove(string strUserId);
        void GroupRemove(string strGroup);
        void EnableUserProfiles();
        void DisableUserProfiles();
    }
}

namespace Galtarix.Capture.ReportingCom
{
    using Galtarix.Capture.ReportingCom.Interfaces;

    public partial class SessionInfo : ISessionInfo
    {
        public string Station { get; set; } = "";
        public int SiteId { get; set; }
        public string SiteName { get; set; } = "";
        public string ModuleId { get; set; } = "";
        public string ModuleName { get; set; } = "";
        public string UserId { get; set; } = "";
        public string UserName { get; set; } = "";
    }

    /// <summary>An audit event as the session recorded it.</summary>
    public class AdminEvent
    {
        public string Action;
        public string Subject;
        public string Detail;
        public string UserId;
        public string ModuleId;
        public DateTime Time;
        public override string ToString() => Action + " " + Subject + (string.IsNullOrEmpty(Detail) ? "" : " " + Detail);
    }

    public class AdminSession : IAdminSession
    {
        ISessionInfo m_oSessionInfo;

        /// <summary>Every event of every session of this process, oldest first.</summary>
        public static readonly List<AdminEvent> Events = new List<AdminEvent>();

        public ISessionInfo SessionInfo => m_oSessionInfo;

        public void Open(ISessionInfo oSessionInfo) => m_oSessionInfo = oSessionInfo;

        public void Close() => m_oSessionInfo = null;

        void Record(string strAction, string strSubject, string strDetail = null)
        {
            if (m_oSessionInfo == null)
                throw new InvalidOperationException("The admin session is not open.");
            lock (Events)
                Events.Add(new AdminEvent { Action = strAction, Subject = strSubject, Detail = strDetail, UserId = m_oSessionInfo.UserId, ModuleId = m_oSessionInfo.ModuleId, Time = DateTime.Now });
        }

        public void Logon(string strUserId, string strUserName, bool bSuccess) => Record(bSuccess ? "Logon" : "LogonFailed", strUserId, strUserName);
        public void UnauthorizedAccessUserProfile(string strUserId) => Record("UnauthorizedAccess", strUserId);
        public void UserAddAssignedClass(string strUser, string strBatchClass) => Record("UserAddAssignedClass", strUser, strBatchClass);
        public void UserRemoveAssignedClass(string strUser, string strBatchClass) => Record("UserRemoveAssignedClass", strUser, strBatchClass);
        public void GroupAddAssignedClass(string strGroup, string strBatchClass) => Record("GroupAddAssignedClass", strGroup, strBatchClass);
        public void GroupRemoveAssignedClass(string strGroup, string strBatchClass) => Record("GroupRemoveAssignedClass", strGroup, strBatchClass);
        public void UserRemove(string strUserId) => Record("UserRemove", strUserId);
        public void GroupRemove(string strGroup) => Record("GroupRemove", strGroup);
        public void EnableUserProfiles() => Record("EnableUserProfiles", "");
        public void DisableUserProfiles() => Record("DisableUserProfiles", "");
    }
}
