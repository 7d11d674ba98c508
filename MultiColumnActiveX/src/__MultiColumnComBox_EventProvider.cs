/*
 * Connects .NET event handlers to the COM connection-point events of the __MultiColumnComBox event
 * interface. The constructor keeps the source object as an IConnectionPointContainer. The first
 * add_ call, and the first one after the last handler is removed, runs Init, which looks up the
 * connection point and creates the helper list. Each add_ call advises a fresh
 * __MultiColumnComBox_SinkHelper and records the cookie and the handler on it. Each remove_ call
 * unadvises the first helper holding an equal handler and, when the list empties, releases the
 * connection point. All add_ and remove_ methods lock this instance, so m_ConnectionPoint and
 * m_aEventSinkHelpers change together.
 */
namespace MultiColumnActiveX
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.InteropServices.ComTypes;
	using System.Collections;

	internal sealed partial class __MultiColumnComBox_EventProvider: global::MultiColumnActiveX.__MultiColumnComBox_Event, IDisposable
	{
		/// <summary>
		/// The COM source object cast in the constructor. Init asks it for the connection point
		/// whenever m_ConnectionPoint is null, and nothing here clears this field.
		/// </summary>
		private IConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// Holds one helper per successful add_ call, each with its own cookie and exactly one
		/// delegate field set. It is null before the first add_ and again after the last matching
		/// remove_. The remove_ methods test it for null, while the add_ methods rely on Init to
		/// recreate it.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		
		/// <summary>
		/// A null value means no subscription is active. The add_ methods treat that as the cue to
		/// run Init, and a remove_ that empties the list sets it back to null after releasing it.
		/// </summary>
		private IConnectionPoint m_ConnectionPoint;
		
		
		/// <summary>
		/// Called only from add_ methods, while they hold the lock on this instance and find
		/// m_ConnectionPoint null. Replacing the helper list here is consistent because remove_
		/// nulls the list and the connection point in the same step.
		/// </summary>
		private void  Init ()
		{
			// The GUID of the __MultiColumnComBox type is used as the outgoing interface id to
			// look up on the container.
			Guid eventInterfaceId = typeof(__MultiColumnComBox).GUID;
			m_ConnectionPointContainer.FindConnectionPoint(ref eventInterfaceId, out m_ConnectionPoint);
			// The list is created after FindConnectionPoint, so an exception from that call leaves
			// both fields as they were. The next add_ then tries Init again.
			this.m_aEventSinkHelpers = new ArrayList();
		}
		
		/// <summary>
		/// Gives handler a sink of its own. With handlers A and B added, the list holds two helpers
		/// and the connection point has two advised sinks with two distinct cookies.
		/// </summary>
		public void add_AfterUpdate(__MultiColumnComBox_AfterUpdateEventHandler handler)
		{
			
			// Monitor.Enter/Exit on this takes the same lock that the remove_ methods take with
			// lock(this), so an add and a remove never interleave on the shared fields.
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				// Using one helper per handler, rather than one shared sink, is what lets a
				// remove_ call unadvise a single handler by its own cookie.
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				// If Advise throws, the helper is never added to the list, and the finally block
				// still releases the lock. The returned cookie is the only key Unadvise accepts
				// later.
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_AfterUpdateDelegate = handler;
				// The helper is appended only after its cookie and delegate are stored, so every
				// listed helper is complete when remove_ searches it.
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// Removes at most one subscription per call: the first helper, in add order, whose
		/// AfterUpdate field equals handler. A handler added twice needs two removals. A handler
		/// never added, or a call made while the list is null, changes nothing.
		/// </summary>
		public void  remove_AfterUpdate(__MultiColumnComBox_AfterUpdateEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					// The count is read before removal, so helperCount == 1 further down means the
					// list has just become empty.
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					// An empty but non-null list can occur when Advise threw right after Init.
					// This check keeps the do-while from reading index 0 of that list.
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							// Helpers created for other events leave this field null, so the null
							// test skips them. Delegate Equals compares target and method, so a
							// new delegate wrapping the same method on the same object still
							// matches.
							if (sinkHelper.m_AfterUpdateDelegate != null && sinkHelper.m_AfterUpdateDelegate.Equals(handler))
							{
								// The helper leaves the list before Unadvise, and the loop breaks
								// right after. Shifted indexes are therefore never read.
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								// Example: with three helpers, removing the second gives
								// helperCount 3 and a match at index 1, so only its cookie is
								// unadvised and the connection point stays. Removing the last
								// remaining helper sees helperCount 1, releases the COM connection
								// point and nulls both fields, so the next add_ runs Init again.
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// Follows the add_AfterUpdate sequence, but stores handler in m_BeforeUpdateDelegate. That
		/// field is the one remove_BeforeUpdate searches.
		/// </summary>
		public void add_BeforeUpdate(__MultiColumnComBox_BeforeUpdateEventHandler handler)
		{
			
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_BeforeUpdateDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// Matches on m_BeforeUpdateDelegate. All events share one helper list, so this call can
		/// release the connection point even when another event's add_ created it.
		/// </summary>
		public void  remove_BeforeUpdate(__MultiColumnComBox_BeforeUpdateEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							if (sinkHelper.m_BeforeUpdateDelegate != null && sinkHelper.m_BeforeUpdateDelegate.Equals(handler))
							{
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// When helpers already exist, m_ConnectionPoint is non-null and Init is skipped. A Change
		/// subscription then reuses the connection point opened for any other event.
		/// </summary>
		public void add_Change(__MultiColumnComBox_ChangeEventHandler handler)
		{
			
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ChangeDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// Only helpers whose m_ChangeDelegate is set can match. Passing a delegate that was
		/// registered for a different event finds nothing and leaves every cookie advised.
		/// </summary>
		public void  remove_Change(__MultiColumnComBox_ChangeEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							if (sinkHelper.m_ChangeDelegate != null && sinkHelper.m_ChangeDelegate.Equals(handler))
							{
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// The helper gets only m_ExitFocusDelegate set. Its cookie is unique to this call even
		/// when the same handler is added again.
		/// </summary>
		public void add_ExitFocus(__MultiColumnComBox_ExitFocusEventHandler handler)
		{
			
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ExitFocusDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// Because the list is shared, helperCount counts helpers for every event, not just
		/// ExitFocus ones. The release branch therefore runs only when this is the last
		/// subscription of any kind.
		/// </summary>
		public void  remove_ExitFocus(__MultiColumnComBox_ExitFocusEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							if (sinkHelper.m_ExitFocusDelegate != null && sinkHelper.m_ExitFocusDelegate.Equals(handler))
							{
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// Hide subscriptions use the same lock, lazy Init and per-handler Advise as the other add_
		/// methods.
		/// </summary>
		public void add_Hide(__MultiColumnComBox_HideEventHandler handler)
		{
			
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_HideDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// Searches from index 0 upward and stops at the first equal m_HideDelegate. Which of
		/// several equal Hide subscriptions goes is decided by add order.
		/// </summary>
		public void  remove_Hide(__MultiColumnComBox_HideEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							if (sinkHelper.m_HideDelegate != null && sinkHelper.m_HideDelegate.Equals(handler))
							{
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// The KeyDown handler is stored only after Advise returns its cookie, under the lock held
		/// for the whole sequence.
		/// </summary>
		public void add_KeyDown(__MultiColumnComBox_KeyDownEventHandler handler)
		{
			
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_KeyDownDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// A null handler never matches, because Equals is called on the stored non-null delegate
		/// and compares it with null.
		/// </summary>
		public void  remove_KeyDown(__MultiColumnComBox_KeyDownEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							if (sinkHelper.m_KeyDownDelegate != null && sinkHelper.m_KeyDownDelegate.Equals(handler))
							{
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// Each KeyPress subscription is its own advise on the shared connection point. Adding the
		/// same handler twice creates two helpers and two cookies.
		/// </summary>
		public void add_KeyPress(__MultiColumnComBox_KeyPressEventHandler handler)
		{
			
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_KeyPressDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// Matching is on m_KeyPressDelegate. On a match the helper is removed and unadvised before
		/// any release of the connection point.
		/// </summary>
		public void  remove_KeyPress(__MultiColumnComBox_KeyPressEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							if (sinkHelper.m_KeyPressDelegate != null && sinkHelper.m_KeyPressDelegate.Equals(handler))
							{
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// Like every add_ method here, this one may run Init, so its first call on a fresh or
		/// emptied provider performs the connection-point lookup.
		/// </summary>
		public void add_KeyUp(__MultiColumnComBox_KeyUpEventHandler handler)
		{
			
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_KeyUpDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// Removing a KeyUp handler while other subscriptions remain only unadvises its own cookie.
		/// Marshal.ReleaseComObject runs only when the count read at entry is 1.
		/// </summary>
		public void  remove_KeyUp(__MultiColumnComBox_KeyUpEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							if (sinkHelper.m_KeyUpDelegate != null && sinkHelper.m_KeyUpDelegate.Equals(handler))
							{
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// The NotInList handler is attached to a new helper advised on the shared connection
		/// point.
		/// </summary>
		public void add_NotInList(__MultiColumnComBox_NotInListEventHandler handler)
		{
			
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_NotInListDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// When the list is null because every subscription was removed, this method returns
		/// without touching m_ConnectionPoint, which is also null at that point.
		/// </summary>
		public void  remove_NotInList(__MultiColumnComBox_NotInListEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							if (sinkHelper.m_NotInListDelegate != null && sinkHelper.m_NotInListDelegate.Equals(handler))
							{
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// Registers a Paint handler on a new helper with its own cookie, under the instance lock.
		/// </summary>
		public void add_Paint(__MultiColumnComBox_PaintEventHandler handler)
		{
			
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_PaintDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// The search reads m_PaintDelegate. At most one helper is removed, and the loop ends at
		/// the match.
		/// </summary>
		public void  remove_Paint(__MultiColumnComBox_PaintEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							if (sinkHelper.m_PaintDelegate != null && sinkHelper.m_PaintDelegate.Equals(handler))
							{
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// Resize subscriptions are advised and listed the same way as the others, so their order
		/// in the list follows the order of add_ calls across all events.
		/// </summary>
		public void add_Resize(__MultiColumnComBox_ResizeEventHandler handler)
		{
			
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ResizeDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// Matches on m_ResizeDelegate. When the match is the only helper left, the connection
		/// point is released and the provider returns to its state before Init.
		/// </summary>
		public void  remove_Resize(__MultiColumnComBox_ResizeEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							if (sinkHelper.m_ResizeDelegate != null && sinkHelper.m_ResizeDelegate.Equals(handler))
							{
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// Stores handler in m_ShowDelegate on a freshly advised helper.
		/// </summary>
		public void add_Show(__MultiColumnComBox_ShowEventHandler handler)
		{
			
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ShowDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// Compares against m_ShowDelegate only. After a match, the list shrinks by one and that
		/// helper's cookie is unadvised.
		/// </summary>
		public void  remove_Show(__MultiColumnComBox_ShowEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							if (sinkHelper.m_ShowDelegate != null && sinkHelper.m_ShowDelegate.Equals(handler))
							{
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// The Validate handler is held on its own helper, so it can be unadvised without affecting
		/// any other subscription.
		/// </summary>
		public void add_Validate(__MultiColumnComBox_ValidateEventHandler handler)
		{
			
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ValidateDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// Uses m_ValidateDelegate for matching. The release branch nulls both the connection point
		/// and the list, and the next add_ rebuilds both.
		/// </summary>
		public void  remove_Validate(__MultiColumnComBox_ValidateEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							if (sinkHelper.m_ValidateDelegate != null && sinkHelper.m_ValidateDelegate.Equals(handler))
							{
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// Stores handler in m_ZDelegate on a newly advised helper, with the same lock, lazy Init
		/// and cookie handling as the other add_ methods.
		/// </summary>
		public void add_Z(__MultiColumnComBox_ZEventHandler handler)
		{
			
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				__MultiColumnComBox_SinkHelper sinkHelper = new __MultiColumnComBox_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ZDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		/// <summary>
		/// Matches on m_ZDelegate. This is the last of the remove_ methods that share the helper
		/// list and connection point.
		/// </summary>
		public void  remove_Z(__MultiColumnComBox_ZEventHandler handler)
		{
			
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int helperCount = m_aEventSinkHelpers.Count;
					
					int index = 0;
					if (0 < helperCount)
					{
						do 
						{
							__MultiColumnComBox_SinkHelper sinkHelper = (__MultiColumnComBox_SinkHelper) m_aEventSinkHelpers[index];
							if (sinkHelper.m_ZDelegate != null && sinkHelper.m_ZDelegate.Equals(handler))
							{
								m_aEventSinkHelpers.RemoveAt(index);
								this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
								if (helperCount == 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							index = index + 1;
						}
						while (index < helperCount);
					}
				}
			}
		}
		
		/// <summary>
		/// The container must implement IConnectionPointContainer, or the cast throws
		/// InvalidCastException. No connection point is looked up until the first add_ call.
		/// </summary>
		public __MultiColumnComBox_EventProvider(object container)
		{
			m_ConnectionPointContainer = (IConnectionPointContainer) container;
		}
		
		/// <summary>
		/// Calls this object's Finalize directly, then GC.SuppressFinalize, so the finalizer does
		/// not run again later for this instance. Unlike add_ and remove_, it takes no lock.
		/// </summary>
		public void  Dispose()
		{
			Finalize();
			GC.SuppressFinalize(this);
		}
	}
}
