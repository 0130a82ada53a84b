/*
 * Names the XML elements and attributes read for user profiles, grouped as right tables and
 * relationships, global settings, users, processes, rights, group membership, publication state
 * and batch classes.
 */
using Galtarix.RENLETEC;

namespace Galtarix.RENLETEC.Login.Server.Profiles
{
	/// <summary>
	/// Every member is a const, so callers compile its value in and must be rebuilt when a value
	/// changes.
	/// </summary>
	public struct XmlConstants
	{
		public const string c_strRightTableTypes = "RightTableTypes";
		public const string c_strRightTableType = "RightTableType";
		/// <summary>
		/// The value is Table_Name with an underscore, unlike the constant's name.
		/// </summary>
		public const string c_strTableName = "Table_Name";
		public const string c_strRelationships = "Relationships";
		public const string c_strRelationship = "Relationship";
		public const string c_strProfilePrimaryKey = "ProfilePrimaryKey";
		public const string c_strRightTablePrimaryKey = "RightTablePrimaryKey";

		/// <summary>
		/// Global settings group; EnableUserProfiles below names the flag for the profiles feature.
		/// </summary>
		public const string c_strKGlobal = "KGlobal";
		public const string c_strEnableUserProfiles = "EnableUserProfiles";

		public const string c_strUsers = "Users";
		public const string c_strUser = "User";
		public const string c_strUserID = "UserID";
		public const string c_strName = "Name";
		public const string c_strDescription = "Description";
		/// <summary>
		/// The value is Pwd, shorter than the constant's name suggests.
		/// </summary>
		public const string c_strUserPwd = "Pwd";
		public const string c_strUniqueID = "UniqueID";
		public const string c_strProcessID = "ProcessID";

		public const string c_strProcesses = "Processes";
		public const string c_strProcess = "Process";

		public const string c_strRights = "Rights";
		public const string c_strMemberUsers = "MemberUsers";

		public const string c_strMemberUser = "MemberUser";
		public const string c_strUserProfilePrimaryKey = "UserProfilePrimaryKey";
		public const string c_strGroupProfilePrimaryKey = "GroupProfilePrimaryKey";

		public const string c_strDeleted = "Deleted";
		public const string c_strLastPublished = "LastPublished";

		public const string c_strBatchClassIDs = "BatchClassIDs";
		public const string c_strBatchClassID = "BatchClassID";
		public const string c_strBatchDefID = "BatchDefID";
	}
}
