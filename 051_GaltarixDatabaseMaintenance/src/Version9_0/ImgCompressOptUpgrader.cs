/*
 * Seeds ImgCompressOpt. It inserts the two presets with IDs 1 and 2, then one None row for each
 * BatchDef row with a nonzero PublishedBatchDefID, numbered from 3, and finally stores the next
 * free ID in AutoNumber. FormatInsertImgCompressOpt is shared with RecogOptUpgrader so both write
 * rows the same way.
 */
namespace Galtarix.DatabaseMaintenance.Version9_0
{
    using System;
    using Galtarix.IKdoLib;

    internal class ImgCompressOptUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            InsertImgCompressOpt(1, ImageCompressionOptions.None, 1, 0);
            InsertImgCompressOpt(2, ImageCompressionOptions.GaltarixPDF, 2, 0);

            int nNextImgCompressOptID = 3;
            // Each such row stores that BatchDef's own BatchDefID as its PublishedBatchDefID. For
            // example, two matching rows get IDs 3 and 4, and NextID is stored as 5.
            KdoRecordset oRecordset = Database.OpenRecordset("SELECT BatchDefID FROM BatchDef WHERE PublishedBatchDefID <> 0");
            while (oRecordset.EOF == false)
            {
                int nPublishedBatchDefID = oRecordset.get_FieldValueLong("BatchDefID");
                InsertImgCompressOpt(nNextImgCompressOptID, ImageCompressionOptions.None, 1, nPublishedBatchDefID);
                nNextImgCompressOptID++;
                oRecordset.MoveNext();
            }

            InsertIntoAutoNumber(nNextImgCompressOptID);
        }

        /// <summary>
        /// DetectPictures fills the PictureQualityEnable column. Neither the colour flag nor
        /// JpegQuality is written.
        /// </summary>
        public static string FormatInsertImgCompressOpt(int nID, ImageCompressionOptions oCompressionOptions, int nGaltarixID, int nPublishedBatchDefID)
        {
            // The ID after the fixed rows is used for both GaltarixID and DefaultFor, through
            // placeholder {7}. Only the name is escaped; all other values are numeric.
            return string.Format("INSERT INTO ImgCompressOpt (ImgCompressOptID, Name, Sensitivity, BackgroundQuality, " +
                "PictureQualityEnable, PictureQuality,  ReadOnly, GaltarixID, DefaultFor, PublishedBatchDefID ) " +
                "VALUES( {0}, '{1}', {2}, {3}, {4}, {5}, {6}, {7}, {7}, {8} )",
                nID, EscapeSqlString(oCompressionOptions.Name), oCompressionOptions.Sensitivity, oCompressionOptions.BackgroundQuality, oCompressionOptions.DetectPictures,
                oCompressionOptions.PictureQuality, oCompressionOptions.ReadOnly, nGaltarixID, nPublishedBatchDefID);
        }

        private static string EscapeSqlString(string strValue)
        {
            // Doubling each single quote keeps a name that contains an apostrophe inside the SQL
            // literal.
            return strValue == null ? null : strValue.Replace("'", "''");
        }

        protected void InsertImgCompressOpt(int nID, ImageCompressionOptions oCompressionOptions, int nGaltarixID, int nPublishedBatchDefID)
        {
            string strSql = FormatInsertImgCompressOpt(nID, oCompressionOptions, nGaltarixID, nPublishedBatchDefID);
            
            Execute(strSql);    
        }

        protected void InsertIntoAutoNumber(int nImgCompressOptID)
        {
            // NextID is the first ID the inserts above did not use.
            string strSql = string.Format("INSERT INTO AutoNumber( Type, BatchID, ColumnName, NextID) VALUES( 2, 0, 'ImgCompressOptID', {0} )",
                nImgCompressOptID);
            Execute(strSql);
        }
    }
}
