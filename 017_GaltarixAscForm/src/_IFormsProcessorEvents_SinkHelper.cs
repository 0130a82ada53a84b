/*
 * Receives the COM event calls for one subscription and forwards them to the single managed
 * delegate it was given. The event provider creates one helper per add, sets its cookie and
 * exactly one delegate field, and later finds it again by that field to unadvise it. Methods whose
 * delegate field is null return without doing anything.
 */
namespace Galtarix.AscForm
{
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed class _IFormsProcessorEvents_SinkHelper : _IFormsProcessorEvents
	{
		public _IFormsProcessorEvents_AfterBatchOpenedEventHandler m_AfterBatchOpenedDelegate;

		public _IFormsProcessorEvents_BeforeBatchClosedEventHandler m_BeforeBatchClosedDelegate;

		public _IFormsProcessorEvents_AfterDocumentCreatedEventHandler m_AfterDocumentCreatedDelegate;

		public _IFormsProcessorEvents_AfterDocumentIdentifiedEventHandler m_AfterDocumentIdentifiedDelegate;

		public _IFormsProcessorEvents_AfterDocumentEnhancedEventHandler m_AfterDocumentEnhancedDelegate;

		public _IFormsProcessorEvents_AfterDocumentIndexedEventHandler m_AfterDocumentIndexedDelegate;

		public _IFormsProcessorEvents_AfterDocumentRegisteredEventHandler m_AfterDocumentRegisteredDelegate;

		public _IFormsProcessorEvents_ErrorEventHandler m_ErrorDelegate;

		/// <summary>
		/// The connection cookie from Advise; the provider passes it to Unadvise when this helper
		/// is removed.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// The Suspend flag is passed by ref, so a handler that sets it changes the caller's flag
		/// through this call.
		/// </summary>
		public void AfterBatchOpened(Galtarix.Ascent.Batch a, ref bool b)
		{
			if (m_AfterBatchOpenedDelegate != null)
			{
				m_AfterBatchOpenedDelegate(a, ref b);
				return;
			}
		}

		public void BeforeBatchClosed(Galtarix.Ascent.Batch a, ref bool b)
		{
			if (m_BeforeBatchClosedDelegate != null)
			{
				m_BeforeBatchClosedDelegate(a, ref b);
				return;
			}
		}

		/// <summary>
		/// Forwards the document, both scores, the completed flag and Suspend unchanged and in the
		/// same order.
		/// </summary>
		public void AfterDocumentCreated(Galtarix.Ascent.KCDocument a, int b, int c, bool d, ref bool e)
		{
			if (m_AfterDocumentCreatedDelegate != null)
			{
				m_AfterDocumentCreatedDelegate(a, b, c, d, ref e);
				return;
			}
		}

		public void AfterDocumentIdentified(Galtarix.Ascent.KCDocument a, int b, int c, ref bool d)
		{
			if (m_AfterDocumentIdentifiedDelegate != null)
			{
				m_AfterDocumentIdentifiedDelegate(a, b, c, ref d);
				return;
			}
		}

		public void AfterDocumentEnhanced(Galtarix.Ascent.KCDocument a, ref bool b)
		{
			if (m_AfterDocumentEnhancedDelegate != null)
			{
				m_AfterDocumentEnhancedDelegate(a, ref b);
				return;
			}
		}

		public void AfterDocumentIndexed(Galtarix.Ascent.KCDocument a, int b, ref bool c)
		{
			if (m_AfterDocumentIndexedDelegate != null)
			{
				m_AfterDocumentIndexedDelegate(a, b, ref c);
				return;
			}
		}

		public void AfterDocumentRegistered(Galtarix.Ascent.KCDocument a, int b, ref bool c)
		{
			if (m_AfterDocumentRegisteredDelegate != null)
			{
				m_AfterDocumentRegisteredDelegate(a, b, ref c);
				return;
			}
		}

		/// <summary>
		/// Forwards the message and the Suspend flag to the Error handler, if this helper has one.
		/// </summary>
		public void Error(string a, ref bool b)
		{
			if (m_ErrorDelegate != null)
			{
				m_ErrorDelegate(a, ref b);
				return;
			}
		}

		/// <summary>
		/// Internal, so only code in this assembly, such as the event provider, can create helpers;
		/// every delegate starts null and the cookie starts at zero until Advise sets it.
		/// </summary>
		internal _IFormsProcessorEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_AfterBatchOpenedDelegate = null;
			m_BeforeBatchClosedDelegate = null;
			m_AfterDocumentCreatedDelegate = null;
			m_AfterDocumentIdentifiedDelegate = null;
			m_AfterDocumentEnhancedDelegate = null;
			m_AfterDocumentIndexedDelegate = null;
			m_AfterDocumentRegisteredDelegate = null;
			m_ErrorDelegate = null;
		}
	}
}
