// Stand-in for the native OCR processor coclass: reads the text known for each page (the .txt file beside its
// image; there is no recognition engine here), writes each document's full-text file and raises the events.
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using Galtarix.Ascent;

namespace Galtarix.AscOCR
{
  /// <summary>
  /// Process takes a batch through its documents and joins each document's page texts into one
  /// full-text file. Around the batch, each document and each page, it raises IOCRProcessorEvents
  /// to every sink.
  /// </summary>
  public class OCRProcessorClass : BatchProcessor, OCRProcessor
  {
    /// <summary>
    /// This id is passed to the base and used to mark documents as done by this processor, so a
    /// rerun skips them.
    /// </summary>
    private const int Pid = 6;
    private readonly IOCRProcessorEvents_Event m_events;

    public OCRProcessorClass() : base(Pid, typeof(IOCRProcessorEvents))
    {
      m_events = new IOCRProcessorEvents_EventProvider(this);
    }

    protected override BatchCloseState Process(Batch batch)
    {
      bool suspend = false;
      bool failed = false;
      // One suspend flag is shared by every raise. It is checked only at the top of each document,
      // so a document already begun runs to its end first.
      Raise(s => s.AfterBatchOpened(batch, ref suspend));
      foreach (KCDocument document in batch.Documents)
      {
        if (suspend) return BatchCloseState.Suspended;
        // A document already marked done still gets AfterDocumentOpened with completed set to
        // true, and is then skipped.
        bool completed = document.IsDoneBy(Pid);
        Raise(s => s.AfterDocumentOpened(document, completed, ref suspend));
        if (completed) continue;
        try
        {
          var text = new StringBuilder();
          Stopwatch watch = Stopwatch.StartNew();
          foreach (Page page in document.Pages)
          {
            // PercentComplete is passed as a literal 0. Seconds is truncated from the stopwatch
            // started for this document.
            Raise(s => s.DuringPageConversion(document, page, 0, (int)watch.Elapsed.TotalSeconds, ref suspend));
            string pageText = ReadPageText(batch, page);
            int characters = pageText.Count(c => !char.IsWhiteSpace(c) && c != '\uFFFD');
            int errors = pageText.Count(c => c == '\uFFFD');
            text.AppendLine(pageText);
            Raise(s => s.AfterPageConverted(document, page, characters, errors, ref suspend));
          }
          // A document with Index 3 writes to FullText/3.txt under the batch folder, replacing any
          // earlier file there.
          string fullTextFile = Path.Combine(batch.Folder, "FullText", document.Index + ".txt");
          try
          {
            Directory.CreateDirectory(Path.GetDirectoryName(fullTextFile));
            File.WriteAllText(fullTextFile, text.ToString());
          }
          catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
          {
            // Without a place for the output no document of any batch can be converted.
            batch.ErrorText = ex.Message;
            // The method ends at once with Error, so the remaining documents and BeforeBatchClosed
            // are skipped.
            Raise(s => s.FinalError(ex.Message, ref suspend));
            return BatchCloseState.Error;
          }
          // The path and the done mark are set only after the file is written. Save then stores
          // them before AfterDocumentConverted is raised.
          document.SetValue("FullTextFile", fullTextFile);
          document.SetDoneBy(Pid);
          batch.Save();
          Raise(s => s.AfterDocumentConverted(document, ref suspend));
        }
        catch (IOException ex)
        {
          // A FileNotFoundException from ReadPageText lands here, as do other IOExceptions from
          // this document. The batch later closes as Error. Each failing document overwrites
          // ErrorText, so the last one's message remains.
          failed = true;
          batch.ErrorText = "Document #" + document.Index + ": " + ex.Message;
          Raise(s => s.DocError(document, ex.Message, ref suspend));
        }
      }
      Raise(s => s.BeforeBatchClosed(batch, ref suspend));
      return failed ? BatchCloseState.Error : BatchCloseState.Done;
    }

    /// <summary>The page's text: the .txt file beside its image; a page without one has no text.</summary>
    private static string ReadPageText(Batch batch, Page page)
    {
      string image = page.ImageFile;
      // A relative image path is resolved against the batch folder. A missing image throws, while
      // a missing .txt file gives empty text and so 0 characters.
      if (!Path.IsPathRooted(image)) image = Path.Combine(batch.Folder, image);
      if (!File.Exists(image)) throw new FileNotFoundException("Image file not found: " + image, image);
      string textFile = Path.ChangeExtension(image, ".txt");
      return File.Exists(textFile) ? File.ReadAllText(textFile) : string.Empty;
    }

    private delegate void SinkCall(IOCRProcessorEvents sink);

    private void Raise(SinkCall call)
    {
      // Each sink is called in turn through the same delegate, so every sink sees the ref suspend
      // flag as the earlier sinks left it.
      foreach (IOCRProcessorEvents sink in Sinks<IOCRProcessorEvents>()) call(sink);
    }

    public event IOCRProcessorEvents_AfterBatchOpenedEventHandler AfterBatchOpened { add { m_events.AfterBatchOpened += value; } remove { m_events.AfterBatchOpened -= value; } }
    public event IOCRProcessorEvents_BeforeBatchClosedEventHandler BeforeBatchClosed { add { m_events.BeforeBatchClosed += value; } remove { m_events.BeforeBatchClosed -= value; } }
    public event IOCRProcessorEvents_AfterDocumentOpenedEventHandler AfterDocumentOpened { add { m_events.AfterDocumentOpened += value; } remove { m_events.AfterDocumentOpened -= value; } }
    public event IOCRProcessorEvents_DuringPageConversionEventHandler DuringPageConversion { add { m_events.DuringPageConversion += value; } remove { m_events.DuringPageConversion -= value; } }
    public event IOCRProcessorEvents_AfterPageConvertedEventHandler AfterPageConverted { add { m_events.AfterPageConverted += value; } remove { m_events.AfterPageConverted -= value; } }
    public event IOCRProcessorEvents_AfterDocumentConvertedEventHandler AfterDocumentConverted { add { m_events.AfterDocumentConverted += value; } remove { m_events.AfterDocumentConverted -= value; } }
    public event IOCRProcessorEvents_ErrorEventHandler Error { add { m_events.Error += value; } remove { m_events.Error -= value; } }
    public event IOCRProcessorEvents_FinalErrorEventHandler FinalError { add { m_events.FinalError += value; } remove { m_events.FinalError -= value; } }
    public event IOCRProcessorEvents_DocErrorEventHandler DocError { add { m_events.DocError += value; } remove { m_events.DocError -= value; } }
    public event IOCRProcessorEvents_AfterDocumentCompressedEventHandler AfterDocumentCompressed { add { m_events.AfterDocumentCompressed += value; } remove { m_events.AfterDocumentCompressed -= value; } }
  }
}
