/*
 * Returns the scan batch class IDs for a user, given a DataElement and credentials.
 */
using System;
using Galtarix.RENLETEC.Xml;

namespace Galtarix.RENLETEC.Login.Server.Profiles
{
	[CLSCompliant(true)]
	public interface IBatchClassPermissions
	{
		int[] GetScanBatchClasses( DataElement delBatchCat, String strUserId, String strPassword );
	}
}
