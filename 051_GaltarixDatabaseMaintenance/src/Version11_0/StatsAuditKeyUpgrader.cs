/*
 * Inserts a fixed list of audit key IDs and their texts into the StatsAuditKey table.
 * StatsAuditKeyData holds one ID-and-text pair. The upgrader keeps an array of these pairs and
 * runs one INSERT per pair, in array order.
 */
namespace Galtarix.DatabaseMaintenance.Version11_0
{
	// Class representing relevant data inside StatsAuditKey data table.
	internal class StatsAuditKeyData
	{
		/// <summary>
		/// Stores the pair unchanged. Nothing here checks the ID or the text.
		/// </summary>
		public StatsAuditKeyData(int nAuditKeyID, string strAuditText)
		{
			AuditKeyID = nAuditKeyID;
			AuditText = strAuditText;
		}

		/// <summary>
		/// This value is written into StatsAuditKey.AuditKeyID as a bare number, so negative values
		/// such as -1 pass through as they are.
		/// </summary>
		public int AuditKeyID { get; set; }

		/// <summary>
		/// The text is placed between single quotes as it stands, with no escaping. Each text in
		/// the array contains no apostrophe.
		/// </summary>
		public string AuditText { get; set; }
	}

	/// <summary>
	/// Class responsible for upgrading the database stats audit data related to statistics audit key
	/// </summary> 
	internal class StatsAuditKeyUpgrader : CustomUpgrader
	{
		/// <summary>
		/// IDs are grouped by prefix: 1 and 2 for logons, the 100s for batch classes, the 200s for
		/// users and the 300s for groups. The 400s and 1000s hold the other kinds of object. The
		/// array is not sorted by ID; for example, 407 and 408 sit between 1501 and 1502 next to
		/// other field-type entries. No ID appears twice, so the list alone does not cause a
		/// duplicate insert.
		/// </summary>
		private readonly StatsAuditKeyData[] m_oStatsAuditKeyDatas = new StatsAuditKeyData[]
		{
			new StatsAuditKeyData(-1, "Not set"),
			new StatsAuditKeyData(1, "successful logon"),
			new StatsAuditKeyData(2, "failed logon"),
			new StatsAuditKeyData(101, "batch class: create"),
			new StatsAuditKeyData(102, "batch class: delete"),
			new StatsAuditKeyData(103, "batch class: publish"),
			new StatsAuditKeyData(104, "batch class: import"),
			new StatsAuditKeyData(105, "batch class: export"),
			new StatsAuditKeyData(106, "batch class: rename"),
			new StatsAuditKeyData(107, "batch class: add doc class"),
			new StatsAuditKeyData(108, "batch class: remove doc class"),
			new StatsAuditKeyData(109, "batch class: add folder class"),
			new StatsAuditKeyData(110, "batch class: remove folder class"),
			new StatsAuditKeyData(111, "batch class: select KTM menu"),
			new StatsAuditKeyData(112, "batch class: add queue"),
			new StatsAuditKeyData(113, "batch class: remove queue"),
			new StatsAuditKeyData(114, "batch class: add workflow agent"),
			new StatsAuditKeyData(115, "batch class: remove workflow agent"),
			new StatsAuditKeyData(116, "batch class: change property"),
			new StatsAuditKeyData(117, "batch class: change version option"),
			new StatsAuditKeyData(118, "batch class: republish version"),
			new StatsAuditKeyData(119, "batch class: delete version"),
			new StatsAuditKeyData(201, "user: create"),
			new StatsAuditKeyData(202, "user: remove"),
			new StatsAuditKeyData(203, "user: import"),
			new StatsAuditKeyData(204, "user: export"),
			new StatsAuditKeyData(205, "user: copy"),
			new StatsAuditKeyData(206, "user: enable admin access"),
			new StatsAuditKeyData(207, "user: add assigned module"),
			new StatsAuditKeyData(208, "user: add assigned class"),
			new StatsAuditKeyData(209, "user: disable admin access"),
			new StatsAuditKeyData(210, "user: remove assigned module"),
			new StatsAuditKeyData(211, "user: remove assigned class"),
			new StatsAuditKeyData(212, "enable user profiles"),
			new StatsAuditKeyData(213, "disable user profiles"),
			new StatsAuditKeyData(214, "user: allow user profile management"),
			new StatsAuditKeyData(215, "user: forbid user profile management"),
			new StatsAuditKeyData(216, "user: un authorized access to user profile"),
			new StatsAuditKeyData(301, "group: create"),
			new StatsAuditKeyData(302, "group: remove"),
			new StatsAuditKeyData(303, "group: import"),
			new StatsAuditKeyData(304, "group: export"),
			new StatsAuditKeyData(305, "group: copy"),
			new StatsAuditKeyData(306, "group: enable admin access"),
			new StatsAuditKeyData(307, "group: add assigned module"),
			new StatsAuditKeyData(308, "group: add assigned class"),
			new StatsAuditKeyData(309, "group: edit members"),
			new StatsAuditKeyData(310, "group: disable admin access"),
			new StatsAuditKeyData(311, "group: remove assigned module"),
			new StatsAuditKeyData(312, "group: remove assigned class"),
			new StatsAuditKeyData(313, "group: allow user profile management"),
			new StatsAuditKeyData(314, "group: forbid user profile management"),
			new StatsAuditKeyData(401, "export connector: add"),
			new StatsAuditKeyData(402, "export connector: remove"),
			new StatsAuditKeyData(403, "custom mod: add"),
			new StatsAuditKeyData(404, "custom mod: remove"),
			new StatsAuditKeyData(405, "workflow agent: add"),
			new StatsAuditKeyData(406, "workflow agent: remove"),
			new StatsAuditKeyData(1003, "enable single sign on"),
			new StatsAuditKeyData(1004, "disable single sign on"),
			new StatsAuditKeyData(1500, "field type: add"),
			new StatsAuditKeyData(1501, "field type: remove"),
			new StatsAuditKeyData(407, "field type: add script"),
			new StatsAuditKeyData(408, "field type: edit script"),
			new StatsAuditKeyData(1502, "field type: remove script"),
			new StatsAuditKeyData(1503, "field type: change property"),
			new StatsAuditKeyData(1600, "doc class: add"),
			new StatsAuditKeyData(1601, "doc class: remove"),
			new StatsAuditKeyData(415, "doc class: rename"),
			new StatsAuditKeyData(1602, "doc class: change property"),
			new StatsAuditKeyData(1603, "doc class: add form type"),
			new StatsAuditKeyData(1604, "doc class: remove form type"),
			new StatsAuditKeyData(1605, "doc class: remove validation script"),
			new StatsAuditKeyData(411, "doc class: add validation script"),
			new StatsAuditKeyData(412, "doc class: edit validation script"),
			new StatsAuditKeyData(1606, "doc class: add database validation script"),
			new StatsAuditKeyData(1607, "doc class: remove database validation script"),
			new StatsAuditKeyData(1608, "doc class: add export connector"),
			new StatsAuditKeyData(1609, "doc class: remove export connector"),
			new StatsAuditKeyData(1700, "form type: add"),
			new StatsAuditKeyData(1701, "form type: remove"),
			new StatsAuditKeyData(1702, "form type: rename"),
			new StatsAuditKeyData(1703, "form type: add sample page"),
			new StatsAuditKeyData(1704, "form type: remove sample page"),
			new StatsAuditKeyData(1705, "form type: change property"),
			new StatsAuditKeyData(1706, "sample page: insert zone"),
			new StatsAuditKeyData(1707, "sample page: remove zone"),
			new StatsAuditKeyData(1708, "sample page: edit zone"),
			new StatsAuditKeyData(1709, "sample page: paste zone"),
			new StatsAuditKeyData(1750, "folder class: create"),
			new StatsAuditKeyData(416, "folder class: rename"),
			new StatsAuditKeyData(1751, "folder class: remove"),
			new StatsAuditKeyData(1752, "folder class: change property"),
			new StatsAuditKeyData(409, "folder class: add validation script"),
			new StatsAuditKeyData(410, "folder class: edit validation script"),
			new StatsAuditKeyData(1753, "folder class: remove validation script"),
			new StatsAuditKeyData(1800, "recog profile: create"),
			new StatsAuditKeyData(1801, "recog profile: remove"),
			new StatsAuditKeyData(1803, "recog profile: change property"),
			new StatsAuditKeyData(413, "recog profile: add recog script"),
			new StatsAuditKeyData(414, "recog profile: edit recog script"),
			new StatsAuditKeyData(1804, "recog profile: remove recog script"),
			new StatsAuditKeyData(1850, "separation profile: create"),
			new StatsAuditKeyData(1851, "separation profile: remove"),
			new StatsAuditKeyData(1852, "separation profile: change property")
		};

		// -- Database updater abstracts
		protected override void Perform()
		{
			// There is no try block in this method. The first failing INSERT, for example one
			// whose key already exists if the table enforces unique keys, passes the exception to
			// the caller and stops the rest of the list.
			foreach (StatsAuditKeyData statsAuditKey in m_oStatsAuditKeyDatas)
			{
				// The ID is formatted with the current culture's number format, and the text is
				// wrapped in quotes. For example, the pair (101, "batch class: create") becomes
				// VALUES(101, 'batch class: create').
				string insertCmd = string.Format(@"INSERT INTO StatsAuditKey(AuditKeyID, AuditText) VALUES({0}, '{1}')", statsAuditKey.AuditKeyID, statsAuditKey.AuditText);

				// Each row is sent as a separate statement through the upgrader's Execute helper.
				// No transaction flush is called in this method.
				Execute(insertCmd);
			}
		}
	}
}
