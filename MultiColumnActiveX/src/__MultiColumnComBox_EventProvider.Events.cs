/*
 * Routes the provider's event-interface events to its add_ and remove_ methods and tears down its
 * link to the control. The events are explicit interface implementations, so callers reach them
 * through a __MultiColumnComBox_Event reference, as the test does. Teardown unadvises each sink
 * helper's cookie and then releases the connection point; the test expects no handler to run after
 * that.
 */
namespace MultiColumnActiveX
{
	using System;
	using System.Runtime.InteropServices;

	internal sealed partial class __MultiColumnComBox_EventProvider
	{
		/// <summary>
		/// Each add or remove is passed on unchanged; the test expects the same handler added twice
		/// to run twice, and a single removal to leave one call.
		/// </summary>
		event __MultiColumnComBox_AfterUpdateEventHandler __MultiColumnComBox_Event.AfterUpdate { add { add_AfterUpdate(value); } remove { remove_AfterUpdate(value); } }
		event __MultiColumnComBox_BeforeUpdateEventHandler __MultiColumnComBox_Event.BeforeUpdate { add { add_BeforeUpdate(value); } remove { remove_BeforeUpdate(value); } }
		event __MultiColumnComBox_ChangeEventHandler __MultiColumnComBox_Event.Change { add { add_Change(value); } remove { remove_Change(value); } }
		event __MultiColumnComBox_ExitFocusEventHandler __MultiColumnComBox_Event.ExitFocus { add { add_ExitFocus(value); } remove { remove_ExitFocus(value); } }
		event __MultiColumnComBox_HideEventHandler __MultiColumnComBox_Event.Hide { add { add_Hide(value); } remove { remove_Hide(value); } }
		event __MultiColumnComBox_KeyDownEventHandler __MultiColumnComBox_Event.KeyDown { add { add_KeyDown(value); } remove { remove_KeyDown(value); } }
		event __MultiColumnComBox_KeyPressEventHandler __MultiColumnComBox_Event.KeyPress { add { add_KeyPress(value); } remove { remove_KeyPress(value); } }
		event __MultiColumnComBox_KeyUpEventHandler __MultiColumnComBox_Event.KeyUp { add { add_KeyUp(value); } remove { remove_KeyUp(value); } }
		event __MultiColumnComBox_NotInListEventHandler __MultiColumnComBox_Event.NotInList { add { add_NotInList(value); } remove { remove_NotInList(value); } }
		event __MultiColumnComBox_PaintEventHandler __MultiColumnComBox_Event.Paint { add { add_Paint(value); } remove { remove_Paint(value); } }
		event __MultiColumnComBox_ResizeEventHandler __MultiColumnComBox_Event.Resize { add { add_Resize(value); } remove { remove_Resize(value); } }
		event __MultiColumnComBox_ShowEventHandler __MultiColumnComBox_Event.Show { add { add_Show(value); } remove { remove_Show(value); } }
		event __MultiColumnComBox_ValidateEventHandler __MultiColumnComBox_Event.Validate { add { add_Validate(value); } remove { remove_Validate(value); } }
		event __MultiColumnComBox_ZEventHandler __MultiColumnComBox_Event.Z { add { add_Z(value); } remove { remove_Z(value); } }

		/// <summary>
		/// Unadvises every sink still in the list and releases the connection point; Dispose calls
		/// it. A failure here is ignored, as the provider is being torn down.
		/// </summary>
		public void Finalize()
		{
			// Locking this instance makes teardown wait for any other code that locks the
			// provider, and the finally releases the lock even if Unadvise throws.
			System.Threading.Monitor.Enter(this);
			try
			{
				// With no connection point there is nothing to unadvise or release.
				if (m_ConnectionPoint != null)
				{
					foreach (__MultiColumnComBox_SinkHelper sinkHelper in m_aEventSinkHelpers)
					{
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
					}
					// Released only after every cookie is unadvised, because Unadvise is called on
					// this connection point.
					Marshal.ReleaseComObject(m_ConnectionPoint);
				}
			}
			catch (Exception)
			{
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
}
