-- A sample batch for the unattended modules' queue, which the Galtarix.Ascent stand-in imports into the suite's database at its next connect: copy this folder's content to <ServerPath>.
-- Batch class Invoices: document class Invoice with form types Invoice and CreditNote; its batches go Recognition Server (3), OCR Full Text (6), Export (7).
INSERT INTO BatchDef (BatchDefID, Name) VALUES (1, 'Invoices')
INSERT INTO DocumentDef (DocDefID, PublishedBatchDefID, BatchDefID, Name) VALUES (1, 1, 1, 'Invoice')
INSERT INTO FormDef (FormDefID, DocDefID, Name) VALUES (1, 1, 'Invoice')
INSERT INTO FormDef (FormDefID, DocDefID, Name, RegisterAllPages) VALUES (2, 1, 'CreditNote', true)
INSERT INTO BatchDefQueue (BatchDefID, Sequence, ProcessID, Name) VALUES (1, 1, 3, 'Recognition Server')
INSERT INTO BatchDefQueue (BatchDefID, Sequence, ProcessID, Name) VALUES (1, 2, 6, 'OCR Full Text')
INSERT INTO BatchDefQueue (BatchDefID, Sequence, ProcessID, Name, UniqueID) VALUES (1, 3, 7, 'Export', 'Release')
-- Batch 1, waiting for Recognition Server; its images are in Images/00000001.
INSERT INTO BatchCatalog (ExternalBatchID, BatchName, ClassName, BatchDefID, ProcessID, State, CreationDate, ReceivedDate) VALUES (1, 'Sample invoices', 'Invoices', 1, 3, 2, '2026-12-01 10:00:00', '2026-12-01 10:00:00')
INSERT INTO Batch (BatchID, Name, PublishedBatchDefID, CreateDateTime) VALUES (1, 'Sample invoices', 1, '2026-12-01 10:00:00')
INSERT INTO BatchDocument (DocID, BatchID, FolderID, OrderNumber) VALUES (1, 1, NULL, 1)
INSERT INTO BatchDocument (DocID, BatchID, FolderID, OrderNumber) VALUES (2, 1, NULL, 2)
INSERT INTO BatchPage (ImageID, BatchID, DocID, OrderNumber, ImageFile) VALUES (1, 1, 1, 1, 'Invoice_0001.tif')
INSERT INTO BatchPage (ImageID, BatchID, DocID, OrderNumber, ImageFile) VALUES (2, 1, 1, 2, 'Invoice_0002.tif')
INSERT INTO BatchPage (ImageID, BatchID, DocID, OrderNumber, ImageFile) VALUES (3, 1, 2, 1, 'CreditNote_0003.tif')
