/*
 * On Oracle, changes the Groups Sid column in place to NVARCHAR2(255) with a single ALTER TABLE,
 * with no table rebuild.
 */
namespace Galtarix.DatabaseMaintenance.Version9_0
{
    internal class OracleSidUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            string strSqlCommand = 
                "ALTER TABLE Groups MODIFY Sid NVARCHAR2( 255 )";
            Execute(strSqlCommand);     
        }
    }
}
