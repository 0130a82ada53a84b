/*
 * Links RecogOpt rows to image-compression settings in two passes. First, each RecogOpt gets the
 * ImgCompressOpt row that shares its PublishedBatchDefID. Then, for each AbbyyRecogOpt row whose
 * packed JPEGQuality is negative, a new ImgCompressOpt row is built from the unpacked bits and
 * linked to that RecogOpt. Finally, every JPEGQuality is reduced to its low 15 bits and the
 * AutoNumber counter is advanced. It reads the ImgCompressOpt rows and the AutoNumber entry for
 * ImgCompressOptID that ImgCompressOptUpgrader writes.
 */
namespace Galtarix.DatabaseMaintenance.Version9_0
{
    using Galtarix.IKdoLib;

    internal class RecogOptUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            // Defaults come first, so the conversion overrides ImgCompressOptID only for the
            // converted rows, and every other row keeps its default.
            SetToDefaultImgCompressOpt();
            ConvertFromJpeqQuality();
        }

        protected void SetToDefaultImgCompressOpt()
        {
            // If several rows share a PublishedBatchDefID, each UPDATE overwrites the previous
            // one, so the last row read wins.
            KdoRecordset oRecordset = Database.OpenRecordset("SELECT DISTINCT ImgCompressOptID, PublishedBatchDefID FROM ImgCompressOpt WHERE PublishedBatchDefID <> 0" );
            while (oRecordset.EOF == false)
            {
                int nImgCompressOptID = oRecordset.get_FieldValueLong("ImgCompressOptID");
                int nPublishedBatchDefID = oRecordset.get_FieldValueLong("PublishedBatchDefID");
                string strSql = string.Format("UPDATE RecogOpt SET ImgCompressOptID = {0} WHERE PublishedBatchDefID = {1}",
                    nImgCompressOptID, nPublishedBatchDefID);
                Execute(strSql);

                oRecordset.MoveNext();
            }
        }

        protected void ConvertFromJpeqQuality()
        {
            // New IDs continue from the stored counter. For example, NextID 5 with two converted
            // rows gives IDs 5 and 6, and 7 is written back.
            int nID = GetNextImgCompressOptID();
            // The condition JPEGQuality < 0 selects only values with bit 31 set, which is the flag
            // the packed constructor reads.
            KdoRecordset oRecordset = Database.OpenRecordset("SELECT RecogOpt.RecogOptID, Name, JPEGQuality, 0 as ReadOnly , RecogOpt.PublishedBatchDefID " +
                "FROM RecogOpt, AbbyyRecogOpt WHERE RecogOpt.RecogOptID = AbbyyRecogOpt.RecogOptID AND JPEGQuality < 0 ");
            while (oRecordset.EOF == false)
            {
                int nRecogOptID = oRecordset.get_FieldValueLong("RecogOptID");
                string strName = oRecordset.get_FieldValueString("Name");
                int nJpegQuality = oRecordset.get_FieldValueLong("JPEGQuality");
                int nPublishedBatchDefID = oRecordset.get_FieldValueLong("PublishedBatchDefID");

                // The new row takes the RecogOpt name and is inserted with GaltarixID 0 and
                // ReadOnly 0.
                ImageCompressionOptions oCompressionOptions = new ImageCompressionOptions(strName, nJpegQuality);
                if (oCompressionOptions.ColorCompressEnabled == true)
                {
                    InsertImgCompressOptRow(nID, nPublishedBatchDefID, oCompressionOptions);
                    UpdateRecogOptRow(nRecogOptID, nID);

                    nID++;
                }

                oRecordset.MoveNext();
            }

            // Runs only after the loop, because the loop needs the packed high bits before they
            // are cleared.
            UpdateAbbyyRecogOpt();
            UpdateNextImgCompressOptID(nID);
        }

        protected int GetNextImgCompressOptID()
        {
            string strSql = "SELECT NextID FROM AutoNumber WHERE ColumnName = 'ImgCompressOptID'";
            return Database.OpenRecordset(strSql).get_FieldValueLong("NextID");
        }

        protected void UpdateNextImgCompressOptID(int nNextID)
        {
            string strSql = string.Format("UPDATE AutoNumber SET NextID = {0} WHERE ColumnName = 'ImgCompressOptID'", nNextID);
            Execute(strSql);
        }

        protected void InsertImgCompressOptRow(int nID, int nPublishedBatchDefID, ImageCompressionOptions oCompressionOptions)
        {
            string strSql = ImgCompressOptUpgrader.FormatInsertImgCompressOpt(nID, oCompressionOptions, 0, nPublishedBatchDefID);
            Execute(strSql);
        }

        protected void UpdateRecogOptRow(int nRecogOptID, int nID)
        {
            string strSql = string.Format("UPDATE RecogOpt SET ImgCompressOptID = {0} WHERE RecogOptID = {1} ", nID, nRecogOptID );
            Execute(strSql);
        }

        protected void UpdateAbbyyRecogOpt()
        {
            KdoRecordset oRecordset = Database.OpenRecordset("SELECT RecogOptID, JPEGQuality FROM AbbyyRecogopt ");
            
            while (oRecordset.EOF == false)
            {
                int nJpegQuality = oRecordset.get_FieldValueLong("JPEGQuality");
                // The mask also clears the detect, picture, background and sensitivity bits, for
                // every AbbyyRecogOpt row, converted or not. For example, 0xC1530032 becomes 50.
                nJpegQuality &= 0x7FFF;       // clear the color compress bit
                oRecordset.set_FieldValue("JPEGQuality", nJpegQuality);
                oRecordset.Update();

                oRecordset.MoveNext();
            }
        }
    }
}
