using System.Runtime.InteropServices;

namespace Galtarix.AscForm
{
	/// <summary>
	/// The forms processor's coclass interface; New FormsProcessor creates FormsProcessorClass.
	/// </summary>
	[ComImport]
	[Guid("909AC002-BEF2-11CF-9EB0-00AA0017B76A")]
	[CoClass(typeof(FormsProcessorClass))]
	public interface FormsProcessor : Galtarix.Ascent.IBatchProcessor, _IFormsProcessorEvents_Event
	{
		void MakePDFGenerator();
	}

	/// <summary>
	/// The events of _IFormsProcessorEvents as .NET events; the event provider joins them to the
	/// processor's connection point.
	/// </summary>
	[ComEventInterface(typeof(_IFormsProcessorEvents), typeof(_IFormsProcessorEvents_EventProvider))]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComVisible(false)]
	public interface _IFormsProcessorEvents_Event
	{
		event _IFormsProcessorEvents_AfterBatchOpenedEventHandler AfterBatchOpened;
		event _IFormsProcessorEvents_BeforeBatchClosedEventHandler BeforeBatchClosed;
		event _IFormsProcessorEvents_AfterDocumentCreatedEventHandler AfterDocumentCreated;
		event _IFormsProcessorEvents_AfterDocumentIdentifiedEventHandler AfterDocumentIdentified;
		event _IFormsProcessorEvents_AfterDocumentEnhancedEventHandler AfterDocumentEnhanced;
		event _IFormsProcessorEvents_AfterDocumentIndexedEventHandler AfterDocumentIndexed;
		event _IFormsProcessorEvents_AfterDocumentRegisteredEventHandler AfterDocumentRegistered;
		event _IFormsProcessorEvents_ErrorEventHandler Error;
	}

	internal sealed partial class _IFormsProcessorEvents_EventProvider
	{
		/// <summary>
		/// The teardown that Dispose runs: every advised sink is unadvised and the connection point released.
		/// </summary>
		private void Finalize()
		{
			lock (this)
			{
				if (m_ConnectionPoint == null) return;
				foreach (_IFormsProcessorEvents_SinkHelper sink in m_aEventSinkHelpers)
					m_ConnectionPoint.Unadvise(sink.m_dwCookie);
				if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
				m_ConnectionPoint = null;
				m_aEventSinkHelpers = null;
			}
		}
	}
}
