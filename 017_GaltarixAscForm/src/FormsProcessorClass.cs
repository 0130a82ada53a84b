// Stand-in for the native forms processor coclass: identifies each document's form type from its page
// image names (no recognition engine here), records the result and raises the events.
using System.Linq;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using Galtarix.Ascent;

namespace Galtarix.AscForm
{
	/// <summary>
	/// New FormsProcessor creates this class (see its CoClass). In the ComSourceInterfaces string,
	/// each interface name ends with a null character and a second null ends the list.
	/// </summary>
	[System.Runtime.InteropServices.Guid("909AC001-BEF2-11CF-9EB0-00AA0017B76A")]
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
	[System.Runtime.InteropServices.ComSourceInterfaces("Galtarix.AscForm._IFormsProcessorEvents\0\0")]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public class FormsProcessorClass : BatchProcessor, FormsProcessor, _IFormsProcessorEvents_Event, Galtarix.Ascent.IBatchProcessor
	{
		private const int Pid = 3;
		private readonly _IFormsProcessorEvents_Event m_events;

		public FormsProcessorClass() : base(Pid, typeof(_IFormsProcessorEvents))
		{
			m_events = new _IFormsProcessorEvents_EventProvider(this);
		}

		/// <summary>
		/// The stand-in processor runs these in its shared batch run.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610743808)]
		public override bool ProcessBatch([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.Session Session, [System.Runtime.InteropServices.In] int BatchID) => base.ProcessBatch(Session, BatchID);

		[System.Runtime.InteropServices.DispId(1610743809)]
		public override bool ProcessNextBatch([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.Session Session) => base.ProcessNextBatch(Session);

		/// <summary>
		/// The stand-in makes no PDF documents, so there is no generator to make.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610743810)]
		public virtual void MakePDFGenerator()
		{
		}

		protected override BatchCloseState Process(Batch batch)
		{
			bool suspend = false;
			bool failed = false;
			Raise(s => s.AfterBatchOpened(batch, ref suspend));
			foreach (KCDocument document in batch.Documents)
			{
				if (suspend) return BatchCloseState.Suspended;
				bool completed = document.IsDoneBy(Pid);
				// The documents come separated, so there is no separation confidence (-1).
				Raise(s => s.AfterDocumentCreated(document, -1, 0, completed, ref suspend));
				if (completed) continue;
				if (!document.Identified)
				{
					// Confidence: share of the document's pages whose image name holds the form type's
					// name; difference: lead over the next best form type.
					var scores = batch.FormTypes
						.Select(f => new { FormType = f, Score = document.PageCount == 0 ? 0 : 100 * document.Pages.Count(p => System.IO.Path.GetFileName(p.ImageFile).IndexOf(f.Name, System.StringComparison.OrdinalIgnoreCase) >= 0) / document.PageCount })
						.OrderByDescending(x => x.Score).ToList();
					if (scores.Count == 0 || scores[0].Score == 0)
					{
						failed = true;
						batch.ErrorText = "Document #" + document.Index + ": no form type identified.";
						Raise(s => s.Error(batch.ErrorText, ref suspend));
						continue;
					}
					document.FormType = scores[0].FormType;
					int confidence = scores[0].Score;
					int difference = confidence - (scores.Count > 1 ? scores[1].Score : 0);
					document.SetValue("IdentificationConfidence", confidence.ToString());
					Raise(s => s.AfterDocumentIdentified(document, confidence, difference, ref suspend));
				}
				document.SetDoneBy(Pid);
				batch.Save();
			}
			Raise(s => s.BeforeBatchClosed(batch, ref suspend));
			return failed ? BatchCloseState.Error : BatchCloseState.Done;
		}

		private delegate void SinkCall(_IFormsProcessorEvents sink);

		private void Raise(SinkCall call)
		{
			foreach (_IFormsProcessorEvents sink in Sinks<_IFormsProcessorEvents>()) call(sink);
		}

		public event _IFormsProcessorEvents_AfterBatchOpenedEventHandler AfterBatchOpened { add { m_events.AfterBatchOpened += value; } remove { m_events.AfterBatchOpened -= value; } }
		public event _IFormsProcessorEvents_BeforeBatchClosedEventHandler BeforeBatchClosed { add { m_events.BeforeBatchClosed += value; } remove { m_events.BeforeBatchClosed -= value; } }
		public event _IFormsProcessorEvents_AfterDocumentCreatedEventHandler AfterDocumentCreated { add { m_events.AfterDocumentCreated += value; } remove { m_events.AfterDocumentCreated -= value; } }
		public event _IFormsProcessorEvents_AfterDocumentIdentifiedEventHandler AfterDocumentIdentified { add { m_events.AfterDocumentIdentified += value; } remove { m_events.AfterDocumentIdentified -= value; } }
		public event _IFormsProcessorEvents_AfterDocumentEnhancedEventHandler AfterDocumentEnhanced { add { m_events.AfterDocumentEnhanced += value; } remove { m_events.AfterDocumentEnhanced -= value; } }
		public event _IFormsProcessorEvents_AfterDocumentIndexedEventHandler AfterDocumentIndexed { add { m_events.AfterDocumentIndexed += value; } remove { m_events.AfterDocumentIndexed -= value; } }
		public event _IFormsProcessorEvents_AfterDocumentRegisteredEventHandler AfterDocumentRegistered { add { m_events.AfterDocumentRegistered += value; } remove { m_events.AfterDocumentRegistered -= value; } }
		public event _IFormsProcessorEvents_ErrorEventHandler Error { add { m_events.Error += value; } remove { m_events.Error -= value; } }
	}
}
