using System.Collections.Generic;
using System.IO;
using System.Linq;
using Galtarix.Connector.TotalAgility.Configuration;
using Galtarix.Connector.TotalAgility.ServiceClient;
using Galtarix.ReleaseLib;
using Galtarix.TAPCommon.TAPLib;

namespace Galtarix.Connector.TotalAgility.Runtime
{
    /// <summary>
    /// The image half of the exporter: stages the document's images in the temp folder and sends them to TA as a
    /// document with its pages.
    /// </summary>
    public partial class DocumentExporter
    {
        /// <summary>
        /// True when the configured image format keeps all pages in one file (multipage TIFF or PDF).
        /// </summary>
        private bool IsMultipage()
        {
            var imageType = (AC_IMAGE_TYPE)_dataStorage.Load().ImageFormatType;
            return (imageType >= AC_IMAGE_TYPE.MTIFF_G4 && imageType <= AC_IMAGE_TYPE.MTIFF_JPEG) ||
                   imageType == AC_IMAGE_TYPE.MTIFF_LZW || imageType == AC_IMAGE_TYPE.GALTARIX_PDF ||
                   (imageType >= AC_IMAGE_TYPE.PDF_SINGLE && imageType <= AC_IMAGE_TYPE.PDF);
        }

        private string GetFileExtension(ConfigurationData configData)
        {
            return configData.ExportDataType == OutputDataType.PDF
                ? TAPConstants.PDF_EXTENSION
                : GeneralUtil.GetImageExtension((AC_IMAGE_TYPE)configData.ImageFormatType);
        }

        /// <summary>
        /// Copies the document's images to the temp folder: one file named after the document id for multipage and
        /// PDF output, else a folder of that name with one file per page.
        /// </summary>
        private IEnumerable<KCImage> CopyImagesToTempFolder(ConfigurationData configData, string tempPath)
        {
            var images = new List<KCImage>();
            var baseName = Path.Combine(tempPath, _releaseData.UniqueDocumentID.ToString("X8"));
            var ext = GetFileExtension(configData);
            var multipage = IsMultipage() || configData.ExportDataType == OutputDataType.PDF;
            if (multipage)
            {
                // The host joins every page into the one file of the output type.
                _releaseData.ImageFiles.Copy(tempPath, configData.ExportDataType == OutputDataType.PDF
                    ? (int)AC_IMAGE_TYPE.PDF : (int)configData.ImageFormatType);
                images.Add(new KCImage { TempFileName = Path.ChangeExtension(baseName, ext), PageImage = new TAPageImage { ImageId = "1" } });
                Logger.LogInfo("{0} page(s) copied to {1}", _releaseData.ImageFiles.Count, images[0].TempFileName);
                return images;
            }

            Directory.CreateDirectory(baseName);

            var number = 0;
            foreach (ImageFile imageFile in _releaseData.ImageFiles)
            {
                number++;
                if (configData.SkipFirstPage && number == 1)
                {
                    continue;
                }

                var target = Path.Combine(baseName, number.ToString("D4") + "." + ext);
                File.Copy(imageFile.FileName, target, true);
                images.Add(new KCImage
                {
                    TempFileName = target,
                    PageImage = new TAPageImage { ImageId = number.ToString() }
                });
            }

            Logger.LogInfo("{0} image file(s) copied to {1}", images.Count, tempPath);
            return images;
        }

        /// <summary>
        /// Creates the TA document when the setup asks for one, with the document fields and the original document id
        /// as a system field: a multipage or PDF file goes as the document's data, single pages are saved as page
        /// images first. Null when no document is to be made.
        /// </summary>
        private TADocumentIdentity CreateKTADocument(ConfigurationData configData, ExportedDataInfo exportInfo)
        {
            if (!configData.CreateTADocument || string.IsNullOrEmpty(configData.TADocumentType))
            {
                return null;
            }

            byte[] data = null;
            string mimeType = null;
            List<TAPageImage> pages = null;
            if (exportInfo.ExportImageFiles != null && exportInfo.ExportImageFiles.Any())
            {
                mimeType = FileTypeToMimeType((TAPConstants.TAP_IMAGE_FORMAT)configData.ImageFormatType);
                if (exportInfo.IsMultipageFile || configData.ExportDataType == OutputDataType.PDF)
                {
                    data = File.ReadAllBytes(exportInfo.ExportImageFiles.First().TempFileName);
                }
                else
                {
                    pages = new List<TAPageImage>();
                    foreach (var image in exportInfo.ExportImageFiles)
                    {
                        var saved = _connector.SavePageImage(null, File.ReadAllBytes(image.TempFileName), mimeType);
                        image.PageImage = new TAPageImage
                        {
                            BatchId = saved.BatchId,
                            ImageId = saved.ImageId,
                            Width = saved.Width,
                            Height = saved.Height,
                            HorizontalResolution = saved.HorizontalResolution,
                            VerticalResolution = saved.VerticalResolution,
                            ExtensionData = saved.ExtensionData
                        };
                        pages.Add(image.PageImage);
                    }
                }
            }

            var systemFields = new List<TADocumentField>
            {
                new TADocumentField { Id = OriginalId, Name = "OriginalId", FieldType = DocumentFieldType.Text, Value = _releaseData.UniqueDocumentID.ToString() }
            };
            Logger.LogInfo("Creating TA document of type {0} with {1} page(s)", configData.TADocumentType, pages == null ? 0 : pages.Count);
            return _connector.CreateDocument(new TAIdentity { Id = configData.TADocumentType }, data, mimeType, pages,
                exportInfo.DocumentFields ?? new List<TADocumentField>(), systemFields);
        }
    }
}
