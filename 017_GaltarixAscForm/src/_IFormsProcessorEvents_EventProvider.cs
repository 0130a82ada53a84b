/*
 * Turns .NET event subscriptions on the forms processor into COM connection-point advisories. Each
 * add creates one sink helper holding only the added delegate, advises it on the container's
 * connection point and keeps it with its cookie. Each remove finds the first helper holding an
 * equal delegate, unadvises it and drops it. When the last helper goes, the connection point is
 * released and both fields are cleared, so the next add runs Init again. All adds and removes lock
 * on the provider itself, so the helper list and the connection point change under one lock.
 */
using System;


namespace Galtarix.AscForm
{
	internal sealed partial class _IFormsProcessorEvents_EventProvider : _IFormsProcessorEvents_Event, IDisposable
	{
		/// <summary>
		/// Holds the connection point container weakly, so this reference alone doesn't keep the
		/// container alive; Init reads Target each time it runs.
		/// </summary>
		private WeakReference m_wkConnectionPointContainer;

		/// <summary>
		/// One entry per live subscription across all eight events, each a sink helper with its
		/// cookie. It is null before the first add and again after the last remove.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;

		/// <summary>
		/// Null means not connected; every add checks it to decide whether Init must run first.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Looks up the event connection point on the container and starts an empty helper list. It
		/// is called only from the add accessors, under the lock, when m_ConnectionPoint is null.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint = null;
			// The interface id is built from a 16-byte array through the Guid byte-array
			// constructor and passed by ref to FindConnectionPoint.
			Guid gUID = new Guid(new byte[]
			{
				229,
				219,
				65,
				39,
				22,
				93,
				52,
				78,
				130,
				80,
				40,
				225,
				193,
				137,
				70,
				38
			});
			((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)m_wkConnectionPointContainer.Target).FindConnectionPoint(ref gUID, out connectionPoint);
			// The list is created only after FindConnectionPoint returns, so a throwing lookup
			// leaves the provider unconnected and the next add tries again.
			m_ConnectionPoint = connectionPoint;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		/// <summary>
		/// Add advises one new connection per delegate; remove undoes one such connection and
		/// disconnects fully when it was the last one.
		/// </summary>
		public event _IFormsProcessorEvents_AfterBatchOpenedEventHandler AfterBatchOpened
		{
			add
			{
				// Monitor.Enter sets lockTaken only once the lock is held, so the finally releases
				// the lock only when this call actually took it, even if Advise throws.
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					// The first subscription, or the first after everything was removed, connects
					// lazily here.
					if (m_ConnectionPoint == null)
					{
						this.Init();
					}
					// A fresh helper per subscription, so adding the same delegate twice gives two
					// helpers, two cookies and two callbacks per event.
					_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = new _IFormsProcessorEvents_SinkHelper();
					int dwCookie = 0;
					// Advise returns the cookie that Unadvise needs later. If it throws, the
					// helper is never stored and no delegate is recorded.
					m_ConnectionPoint.Advise(iFormsProcessorEvents_SinkHelper, out dwCookie);
					iFormsProcessorEvents_SinkHelper.m_dwCookie = dwCookie;
					// Only this one delegate field is set, so the helper's other seven methods do
					// nothing when the source calls them.
					iFormsProcessorEvents_SinkHelper.m_AfterBatchOpenedDelegate = value;
					m_aEventSinkHelpers.Add(iFormsProcessorEvents_SinkHelper);
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
			// Removes at most one subscription, the first helper in list order whose
			// AfterBatchOpened delegate equals value. A delegate that was never added matches
			// nothing and changes nothing.
			remove
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					// Null means nothing is subscribed to any event, so there is nothing to
					// unadvise.
					if (m_aEventSinkHelpers != null)
					{
						// Count is taken before any removal, so the count > 1 test below means
						// that other helpers remain after this one goes.
						int count = m_aEventSinkHelpers.Count;
						int num = 0;
						if (0 < count)
						{
							while (true)
							{
								_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = (_IFormsProcessorEvents_SinkHelper)m_aEventSinkHelpers[num];
								// object.Equals compares delegates by target and method list, so a
								// new delegate built from the same method and instance still
								// matches the stored one.
								if (iFormsProcessorEvents_SinkHelper.m_AfterBatchOpenedDelegate != null && object.Equals(iFormsProcessorEvents_SinkHelper.m_AfterBatchOpenedDelegate, value))
								{
									// Removing and then breaking right away keeps the loop from
									// reading past the shortened list.
									m_aEventSinkHelpers.RemoveAt(num);
									m_ConnectionPoint.Unadvise(iFormsProcessorEvents_SinkHelper.m_dwCookie);
									// For example, with helpers [AfterBatchOpened, Error],
									// removing the Error handler gives count 2, so the loop breaks
									// here and the connection stays up for the remaining helper.
									if (count > 1)
									{
										break;
									}
									// Reached only when the removed helper was the only one. The
									// connection point is released only if it is a runtime
									// callable wrapper; a managed one is just dropped.
									if (System.Runtime.InteropServices.Marshal.IsComObject(m_ConnectionPoint)) System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									// Clearing both fields returns the provider to its starting
									// state, so a later add runs Init and finds the connection
									// point again.
									m_aEventSinkHelpers = null;
									break;
								}
								num++;
								// The scan ends after the last index with no match, leaving every
								// subscription in place.
								if (num >= count)
								{
									break;
								}
							}
						}
					}
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
		}

		/// <summary>
		/// Same add and remove scheme as AfterBatchOpened, matched on the helper's
		/// BeforeBatchClosed delegate field.
		/// </summary>
		public event _IFormsProcessorEvents_BeforeBatchClosedEventHandler BeforeBatchClosed
		{
			add
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_ConnectionPoint == null)
					{
						this.Init();
					}
					_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = new _IFormsProcessorEvents_SinkHelper();
					int dwCookie = 0;
					m_ConnectionPoint.Advise(iFormsProcessorEvents_SinkHelper, out dwCookie);
					iFormsProcessorEvents_SinkHelper.m_dwCookie = dwCookie;
					iFormsProcessorEvents_SinkHelper.m_BeforeBatchClosedDelegate = value;
					m_aEventSinkHelpers.Add(iFormsProcessorEvents_SinkHelper);
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
			remove
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int num = 0;
						if (0 < count)
						{
							while (true)
							{
								_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = (_IFormsProcessorEvents_SinkHelper)m_aEventSinkHelpers[num];
								// Only helpers created by a BeforeBatchClosed add have this field
								// set, so handlers on other events are never removed here.
								if (iFormsProcessorEvents_SinkHelper.m_BeforeBatchClosedDelegate != null && object.Equals(iFormsProcessorEvents_SinkHelper.m_BeforeBatchClosedDelegate, value))
								{
									m_aEventSinkHelpers.RemoveAt(num);
									m_ConnectionPoint.Unadvise(iFormsProcessorEvents_SinkHelper.m_dwCookie);
									if (count > 1)
									{
										break;
									}
									// If this was the last subscription of any event, the shared
									// connection is released and the next add reconnects.
									if (System.Runtime.InteropServices.Marshal.IsComObject(m_ConnectionPoint)) System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
									break;
								}
								num++;
								if (num >= count)
								{
									break;
								}
							}
						}
					}
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
		}

		/// <summary>
		/// Same add and remove scheme as AfterBatchOpened, matched on the AfterDocumentCreated
		/// delegate field.
		/// </summary>
		public event _IFormsProcessorEvents_AfterDocumentCreatedEventHandler AfterDocumentCreated
		{
			add
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_ConnectionPoint == null)
					{
						this.Init();
					}
					_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = new _IFormsProcessorEvents_SinkHelper();
					int dwCookie = 0;
					m_ConnectionPoint.Advise(iFormsProcessorEvents_SinkHelper, out dwCookie);
					iFormsProcessorEvents_SinkHelper.m_dwCookie = dwCookie;
					// Each helper stores the delegate after the cookie; both are set before the
					// helper joins the list, all under the lock.
					iFormsProcessorEvents_SinkHelper.m_AfterDocumentCreatedDelegate = value;
					m_aEventSinkHelpers.Add(iFormsProcessorEvents_SinkHelper);
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
			remove
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int num = 0;
						if (0 < count)
						{
							while (true)
							{
								_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = (_IFormsProcessorEvents_SinkHelper)m_aEventSinkHelpers[num];
								// Matches only helpers added for AfterDocumentCreated; the first
								// equal one is removed and any duplicates stay.
								if (iFormsProcessorEvents_SinkHelper.m_AfterDocumentCreatedDelegate != null && object.Equals(iFormsProcessorEvents_SinkHelper.m_AfterDocumentCreatedDelegate, value))
								{
									m_aEventSinkHelpers.RemoveAt(num);
									m_ConnectionPoint.Unadvise(iFormsProcessorEvents_SinkHelper.m_dwCookie);
									if (count > 1)
									{
										break;
									}
									if (System.Runtime.InteropServices.Marshal.IsComObject(m_ConnectionPoint)) System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
									break;
								}
								num++;
								if (num >= count)
								{
									break;
								}
							}
						}
					}
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
		}

		/// <summary>
		/// Same add and remove scheme as AfterBatchOpened, matched on the AfterDocumentIdentified
		/// delegate field.
		/// </summary>
		public event _IFormsProcessorEvents_AfterDocumentIdentifiedEventHandler AfterDocumentIdentified
		{
			add
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_ConnectionPoint == null)
					{
						this.Init();
					}
					_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = new _IFormsProcessorEvents_SinkHelper();
					int dwCookie = 0;
					m_ConnectionPoint.Advise(iFormsProcessorEvents_SinkHelper, out dwCookie);
					iFormsProcessorEvents_SinkHelper.m_dwCookie = dwCookie;
					iFormsProcessorEvents_SinkHelper.m_AfterDocumentIdentifiedDelegate = value;
					m_aEventSinkHelpers.Add(iFormsProcessorEvents_SinkHelper);
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
			remove
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int num = 0;
						if (0 < count)
						{
							while (true)
							{
								_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = (_IFormsProcessorEvents_SinkHelper)m_aEventSinkHelpers[num];
								// Matches only helpers added for AfterDocumentIdentified; the
								// first equal one is removed and any duplicates stay.
								if (iFormsProcessorEvents_SinkHelper.m_AfterDocumentIdentifiedDelegate != null && object.Equals(iFormsProcessorEvents_SinkHelper.m_AfterDocumentIdentifiedDelegate, value))
								{
									m_aEventSinkHelpers.RemoveAt(num);
									m_ConnectionPoint.Unadvise(iFormsProcessorEvents_SinkHelper.m_dwCookie);
									if (count > 1)
									{
										break;
									}
									if (System.Runtime.InteropServices.Marshal.IsComObject(m_ConnectionPoint)) System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
									break;
								}
								num++;
								if (num >= count)
								{
									break;
								}
							}
						}
					}
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
		}

		/// <summary>
		/// Same add and remove scheme as AfterBatchOpened, matched on the AfterDocumentEnhanced
		/// delegate field.
		/// </summary>
		public event _IFormsProcessorEvents_AfterDocumentEnhancedEventHandler AfterDocumentEnhanced
		{
			add
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_ConnectionPoint == null)
					{
						this.Init();
					}
					_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = new _IFormsProcessorEvents_SinkHelper();
					int dwCookie = 0;
					m_ConnectionPoint.Advise(iFormsProcessorEvents_SinkHelper, out dwCookie);
					iFormsProcessorEvents_SinkHelper.m_dwCookie = dwCookie;
					iFormsProcessorEvents_SinkHelper.m_AfterDocumentEnhancedDelegate = value;
					m_aEventSinkHelpers.Add(iFormsProcessorEvents_SinkHelper);
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
			remove
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int num = 0;
						if (0 < count)
						{
							while (true)
							{
								_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = (_IFormsProcessorEvents_SinkHelper)m_aEventSinkHelpers[num];
								// Matches only helpers added for AfterDocumentEnhanced; the first
								// equal one is removed and any duplicates stay.
								if (iFormsProcessorEvents_SinkHelper.m_AfterDocumentEnhancedDelegate != null && object.Equals(iFormsProcessorEvents_SinkHelper.m_AfterDocumentEnhancedDelegate, value))
								{
									m_aEventSinkHelpers.RemoveAt(num);
									m_ConnectionPoint.Unadvise(iFormsProcessorEvents_SinkHelper.m_dwCookie);
									if (count > 1)
									{
										break;
									}
									if (System.Runtime.InteropServices.Marshal.IsComObject(m_ConnectionPoint)) System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
									break;
								}
								num++;
								if (num >= count)
								{
									break;
								}
							}
						}
					}
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
		}

		/// <summary>
		/// Same add and remove scheme as AfterBatchOpened, matched on the AfterDocumentIndexed
		/// delegate field.
		/// </summary>
		public event _IFormsProcessorEvents_AfterDocumentIndexedEventHandler AfterDocumentIndexed
		{
			add
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_ConnectionPoint == null)
					{
						this.Init();
					}
					_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = new _IFormsProcessorEvents_SinkHelper();
					int dwCookie = 0;
					m_ConnectionPoint.Advise(iFormsProcessorEvents_SinkHelper, out dwCookie);
					iFormsProcessorEvents_SinkHelper.m_dwCookie = dwCookie;
					iFormsProcessorEvents_SinkHelper.m_AfterDocumentIndexedDelegate = value;
					m_aEventSinkHelpers.Add(iFormsProcessorEvents_SinkHelper);
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
			remove
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int num = 0;
						if (0 < count)
						{
							while (true)
							{
								_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = (_IFormsProcessorEvents_SinkHelper)m_aEventSinkHelpers[num];
								// Matches only helpers added for AfterDocumentIndexed; the first
								// equal one is removed and any duplicates stay.
								if (iFormsProcessorEvents_SinkHelper.m_AfterDocumentIndexedDelegate != null && object.Equals(iFormsProcessorEvents_SinkHelper.m_AfterDocumentIndexedDelegate, value))
								{
									m_aEventSinkHelpers.RemoveAt(num);
									m_ConnectionPoint.Unadvise(iFormsProcessorEvents_SinkHelper.m_dwCookie);
									if (count > 1)
									{
										break;
									}
									if (System.Runtime.InteropServices.Marshal.IsComObject(m_ConnectionPoint)) System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
									break;
								}
								num++;
								if (num >= count)
								{
									break;
								}
							}
						}
					}
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
		}

		/// <summary>
		/// Same add and remove scheme as AfterBatchOpened, matched on the AfterDocumentRegistered
		/// delegate field.
		/// </summary>
		public event _IFormsProcessorEvents_AfterDocumentRegisteredEventHandler AfterDocumentRegistered
		{
			add
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_ConnectionPoint == null)
					{
						this.Init();
					}
					_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = new _IFormsProcessorEvents_SinkHelper();
					int dwCookie = 0;
					m_ConnectionPoint.Advise(iFormsProcessorEvents_SinkHelper, out dwCookie);
					iFormsProcessorEvents_SinkHelper.m_dwCookie = dwCookie;
					iFormsProcessorEvents_SinkHelper.m_AfterDocumentRegisteredDelegate = value;
					m_aEventSinkHelpers.Add(iFormsProcessorEvents_SinkHelper);
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
			remove
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int num = 0;
						if (0 < count)
						{
							while (true)
							{
								_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = (_IFormsProcessorEvents_SinkHelper)m_aEventSinkHelpers[num];
								// Matches only helpers added for AfterDocumentRegistered; the
								// first equal one is removed and any duplicates stay.
								if (iFormsProcessorEvents_SinkHelper.m_AfterDocumentRegisteredDelegate != null && object.Equals(iFormsProcessorEvents_SinkHelper.m_AfterDocumentRegisteredDelegate, value))
								{
									m_aEventSinkHelpers.RemoveAt(num);
									m_ConnectionPoint.Unadvise(iFormsProcessorEvents_SinkHelper.m_dwCookie);
									if (count > 1)
									{
										break;
									}
									if (System.Runtime.InteropServices.Marshal.IsComObject(m_ConnectionPoint)) System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
									break;
								}
								num++;
								if (num >= count)
								{
									break;
								}
							}
						}
					}
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
		}

		/// <summary>
		/// Same add and remove scheme as AfterBatchOpened, matched on the Error delegate field.
		/// </summary>
		public event _IFormsProcessorEvents_ErrorEventHandler Error
		{
			add
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_ConnectionPoint == null)
					{
						this.Init();
					}
					_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = new _IFormsProcessorEvents_SinkHelper();
					int dwCookie = 0;
					m_ConnectionPoint.Advise(iFormsProcessorEvents_SinkHelper, out dwCookie);
					iFormsProcessorEvents_SinkHelper.m_dwCookie = dwCookie;
					iFormsProcessorEvents_SinkHelper.m_ErrorDelegate = value;
					m_aEventSinkHelpers.Add(iFormsProcessorEvents_SinkHelper);
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
			remove
			{
				bool lockTaken = false;
				try
				{
					System.Threading.Monitor.Enter(this, ref lockTaken);
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int num = 0;
						if (0 < count)
						{
							while (true)
							{
								_IFormsProcessorEvents_SinkHelper iFormsProcessorEvents_SinkHelper = (_IFormsProcessorEvents_SinkHelper)m_aEventSinkHelpers[num];
								// Matches only helpers added for Error; the first equal one is
								// removed and any duplicates stay.
								if (iFormsProcessorEvents_SinkHelper.m_ErrorDelegate != null && object.Equals(iFormsProcessorEvents_SinkHelper.m_ErrorDelegate, value))
								{
									m_aEventSinkHelpers.RemoveAt(num);
									m_ConnectionPoint.Unadvise(iFormsProcessorEvents_SinkHelper.m_dwCookie);
									if (count > 1)
									{
										break;
									}
									// The connection point is released only when this remove
									// empties the list, whichever event the last helper belonged
									// to.
									if (System.Runtime.InteropServices.Marshal.IsComObject(m_ConnectionPoint)) System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
									break;
								}
								num++;
								if (num >= count)
								{
									break;
								}
							}
						}
					}
				}
				finally
				{
					if (lockTaken)
					{
						System.Threading.Monitor.Exit(this);
					}
				}
			}
		}

		/// <summary>
		/// Only records the container. No connection is made until the first add, so a provider
		/// with no subscribers never touches the connection point.
		/// </summary>
		public _IFormsProcessorEvents_EventProvider(object obj)
		{
			// The cast runs at construction, so an object that doesn't implement
			// IConnectionPointContainer makes the constructor throw InvalidCastException.
			m_wkConnectionPointContainer = new WeakReference((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)obj);
		}

		/// <summary>
		/// Runs the class's Finalize directly and then tells the garbage collector not to run it
		/// again for this instance.
		/// </summary>
		public void Dispose()
		{
			this.Finalize();
			GC.SuppressFinalize(this);
		}
	}
}
