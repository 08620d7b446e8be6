/*
 * Wraps the form's link labels and two tab pages in properties whose setters keep event wiring in
 * step with the control they store. Assigning a link label first unhooks Click, MouseMove and
 * MouseLeave from the label held before. It then stores the new label and hooks the same three
 * events to it. As a result, every link label here sends clicks to btnSyori_Click and pointer
 * movement to LabelMouseMove and LabelMouseLeave. Each setter is marked
 * MethodImplOptions.Synchronized, and the tab-page setters only store the value without wiring any
 * events.
 */
using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace MiteRio
{
	public partial class frmSysMenu : System.Windows.Forms.Form
	{
		#region Windows フォーム デザイナーで生成されたコード

		/// <summary>
		/// The getter returns the stored label without taking the setter's lock. A reader racing an
		/// assignment sees either the old or the new reference, because reference reads are atomic
		/// in .NET.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_18
		{
			get
			{
				return _lblUriDoc_18;
			}
			// Synchronized on an instance member locks the form instance for the whole setter.
			// Every setter in this class therefore shares one lock, with each other and with any
			// other code that locks the form.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// New delegate objects are built on every assignment, yet the removals below still
				// find the earlier handlers. C# delegates compare equal when they name the same
				// method on the same target, so -= matches the delegate added last time.
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				// Unhooking has to happen before the field is overwritten. After the assignment
				// the old label can no longer be reached here. If it stayed alive, it would keep
				// calling this form's handlers.
				if (_lblUriDoc_18 != null)
				{
					_lblUriDoc_18.Click -= obj;
					_lblUriDoc_18.MouseMove -= obj2;
					_lblUriDoc_18.MouseLeave -= obj3;
				}

				// A null value is accepted. The old label is unhooked, the check below skips the
				// wiring, and the getter returns null until another label is assigned.
				_lblUriDoc_18 = value;
				if (_lblUriDoc_18 != null)
				{
					// Suppose the same label is assigned twice through this setter. The removal
					// above runs first, so it still ends with one subscription per event rather
					// than two.
					_lblUriDoc_18.Click += obj;
					_lblUriDoc_18.MouseMove += obj2;
					_lblUriDoc_18.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Same unhook, store and hook sequence as the properties around it. WinForms raises Click
		/// with the control itself as sender, so btnSyori_Click receives this label as its sender
		/// argument.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_17
		{
			get
			{
				return _lblUriDoc_17;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// LabelMouseMove is wrapped in a MouseEventHandler because MouseMove supplies
				// MouseEventArgs with the pointer position. Click and MouseLeave use the plain
				// EventHandler signature.
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_17 != null)
				{
					_lblUriDoc_17.Click -= obj;
					_lblUriDoc_17.MouseMove -= obj2;
					_lblUriDoc_17.MouseLeave -= obj3;
				}

				_lblUriDoc_17 = value;
				if (_lblUriDoc_17 != null)
				{
					_lblUriDoc_17.Click += obj;
					_lblUriDoc_17.MouseMove += obj2;
					_lblUriDoc_17.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// A label replaced through this property stops calling the form's handlers, even if other
		/// code still holds a reference to it and keeps it on screen.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_16
		{
			get
			{
				return _lblUriDoc_16;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_16 != null)
				{
					_lblUriDoc_16.Click -= obj;
					_lblUriDoc_16.MouseMove -= obj2;
					_lblUriDoc_16.MouseLeave -= obj3;
				}

				_lblUriDoc_16 = value;
				if (_lblUriDoc_16 != null)
				{
					_lblUriDoc_16.Click += obj;
					_lblUriDoc_16.MouseMove += obj2;
					_lblUriDoc_16.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Worked case: assign label A, then label B. A ends with zero handlers on each of the
		/// three events, and B ends with exactly one on each.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_15
		{
			get
			{
				return _lblUriDoc_15;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_15 != null)
				{
					_lblUriDoc_15.Click -= obj;
					_lblUriDoc_15.MouseMove -= obj2;
					_lblUriDoc_15.MouseLeave -= obj3;
				}

				_lblUriDoc_15 = value;
				if (_lblUriDoc_15 != null)
				{
					_lblUriDoc_15.Click += obj;
					_lblUriDoc_15.MouseMove += obj2;
					_lblUriDoc_15.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// The property is virtual, so a derived form's override decides whether this wiring runs.
		/// The unhook and hook steps happen only when this implementation of the setter is called.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_14
		{
			get
			{
				return _lblUriDoc_14;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_14 != null)
				{
					_lblUriDoc_14.Click -= obj;
					_lblUriDoc_14.MouseMove -= obj2;
					_lblUriDoc_14.MouseLeave -= obj3;
				}

				_lblUriDoc_14 = value;
				if (_lblUriDoc_14 != null)
				{
					_lblUriDoc_14.Click += obj;
					_lblUriDoc_14.MouseMove += obj2;
					_lblUriDoc_14.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// After null is assigned, the getter returns null. Code that reads this property after
		/// teardown must check before touching the label.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_13
		{
			get
			{
				return _lblUriDoc_13;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_13 != null)
				{
					_lblUriDoc_13.Click -= obj;
					_lblUriDoc_13.MouseMove -= obj2;
					_lblUriDoc_13.MouseLeave -= obj3;
				}

				_lblUriDoc_13 = value;
				if (_lblUriDoc_13 != null)
				{
					_lblUriDoc_13.Click += obj;
					_lblUriDoc_13.MouseMove += obj2;
					_lblUriDoc_13.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Only the three delegates built here are removed from the old label. Any handler attached
		/// to that label directly, without going through this property, stays subscribed.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_12
		{
			get
			{
				return _lblUriDoc_12;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_12 != null)
				{
					_lblUriDoc_12.Click -= obj;
					_lblUriDoc_12.MouseMove -= obj2;
					_lblUriDoc_12.MouseLeave -= obj3;
				}

				_lblUriDoc_12 = value;
				if (_lblUriDoc_12 != null)
				{
					_lblUriDoc_12.Click += obj;
					_lblUriDoc_12.MouseMove += obj2;
					_lblUriDoc_12.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Each of the three events keeps its own handler list. The order of the removals, or of
		/// the additions, has no effect on the outcome.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_11
		{
			get
			{
				return _lblUriDoc_11;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_11 != null)
				{
					_lblUriDoc_11.Click -= obj;
					_lblUriDoc_11.MouseMove -= obj2;
					_lblUriDoc_11.MouseLeave -= obj3;
				}

				_lblUriDoc_11 = value;
				if (_lblUriDoc_11 != null)
				{
					_lblUriDoc_11.Click += obj;
					_lblUriDoc_11.MouseMove += obj2;
					_lblUriDoc_11.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Same wiring as the other labels. A click here reaches the same btnSyori_Click as every
		/// other link label in this class.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_10
		{
			get
			{
				return _lblUriDoc_10;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_10 != null)
				{
					_lblUriDoc_10.Click -= obj;
					_lblUriDoc_10.MouseMove -= obj2;
					_lblUriDoc_10.MouseLeave -= obj3;
				}

				_lblUriDoc_10 = value;
				if (_lblUriDoc_10 != null)
				{
					_lblUriDoc_10.Click += obj;
					_lblUriDoc_10.MouseMove += obj2;
					_lblUriDoc_10.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// All three delegates are created even when both the old and the new value are null. Such
		/// an assignment allocates them but subscribes nothing.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_8
		{
			get
			{
				return _lblUriDoc_8;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_8 != null)
				{
					_lblUriDoc_8.Click -= obj;
					_lblUriDoc_8.MouseMove -= obj2;
					_lblUriDoc_8.MouseLeave -= obj3;
				}

				_lblUriDoc_8 = value;
				if (_lblUriDoc_8 != null)
				{
					_lblUriDoc_8.Click += obj;
					_lblUriDoc_8.MouseMove += obj2;
					_lblUriDoc_8.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Unhook from the previous label, store the new one, then hook Click, MouseMove and
		/// MouseLeave if it is not null.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_7
		{
			get
			{
				return _lblUriDoc_7;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_7 != null)
				{
					_lblUriDoc_7.Click -= obj;
					_lblUriDoc_7.MouseMove -= obj2;
					_lblUriDoc_7.MouseLeave -= obj3;
				}

				_lblUriDoc_7 = value;
				if (_lblUriDoc_7 != null)
				{
					_lblUriDoc_7.Click += obj;
					_lblUriDoc_7.MouseMove += obj2;
					_lblUriDoc_7.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// The setter holds the form lock across both halves of the swap. A concurrent assignment
		/// to any property of this form waits until the new label is fully wired.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_6
		{
			get
			{
				return _lblUriDoc_6;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_6 != null)
				{
					_lblUriDoc_6.Click -= obj;
					_lblUriDoc_6.MouseMove -= obj2;
					_lblUriDoc_6.MouseLeave -= obj3;
				}

				_lblUriDoc_6 = value;
				if (_lblUriDoc_6 != null)
				{
					_lblUriDoc_6.Click += obj;
					_lblUriDoc_6.MouseMove += obj2;
					_lblUriDoc_6.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Same pattern. Because the lock is on the form instance, assignments to this label and to
		/// its neighbours are serialised with each other.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_5
		{
			get
			{
				return _lblUriDoc_5;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_5 != null)
				{
					_lblUriDoc_5.Click -= obj;
					_lblUriDoc_5.MouseMove -= obj2;
					_lblUriDoc_5.MouseLeave -= obj3;
				}

				_lblUriDoc_5 = value;
				if (_lblUriDoc_5 != null)
				{
					_lblUriDoc_5.Click += obj;
					_lblUriDoc_5.MouseMove += obj2;
					_lblUriDoc_5.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Null-safe on both sides: a missing previous label skips the unhook, and a null new value
		/// skips the hook.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_4
		{
			get
			{
				return _lblUriDoc_4;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_4 != null)
				{
					_lblUriDoc_4.Click -= obj;
					_lblUriDoc_4.MouseMove -= obj2;
					_lblUriDoc_4.MouseLeave -= obj3;
				}

				_lblUriDoc_4 = value;
				if (_lblUriDoc_4 != null)
				{
					_lblUriDoc_4.Click += obj;
					_lblUriDoc_4.MouseMove += obj2;
					_lblUriDoc_4.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Reassigning this property is the only path shown that changes which label is wired.
		/// Moving or hiding the label itself leaves its handlers attached.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_3
		{
			get
			{
				return _lblUriDoc_3;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_3 != null)
				{
					_lblUriDoc_3.Click -= obj;
					_lblUriDoc_3.MouseMove -= obj2;
					_lblUriDoc_3.MouseLeave -= obj3;
				}

				_lblUriDoc_3 = value;
				if (_lblUriDoc_3 != null)
				{
					_lblUriDoc_3.Click += obj;
					_lblUriDoc_3.MouseMove += obj2;
					_lblUriDoc_3.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Same three handlers as every other link label here, added only when the new value is
		/// non-null.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_2
		{
			get
			{
				return _lblUriDoc_2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_2 != null)
				{
					_lblUriDoc_2.Click -= obj;
					_lblUriDoc_2.MouseMove -= obj2;
					_lblUriDoc_2.MouseLeave -= obj3;
				}

				_lblUriDoc_2 = value;
				if (_lblUriDoc_2 != null)
				{
					_lblUriDoc_2.Click += obj;
					_lblUriDoc_2.MouseMove += obj2;
					_lblUriDoc_2.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Same swap sequence. The old label loses its three handlers before the field points at
		/// the new one.
		/// </summary>
		internal virtual LinkLabel lblUriDoc_1
		{
			get
			{
				return _lblUriDoc_1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblUriDoc_1 != null)
				{
					_lblUriDoc_1.Click -= obj;
					_lblUriDoc_1.MouseMove -= obj2;
					_lblUriDoc_1.MouseLeave -= obj3;
				}

				_lblUriDoc_1 = value;
				if (_lblUriDoc_1 != null)
				{
					_lblUriDoc_1.Click += obj;
					_lblUriDoc_1.MouseMove += obj2;
					_lblUriDoc_1.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// This setter stores the tab page without subscribing to any event. It still takes the
		/// form lock through the Synchronized attribute.
		/// </summary>
		internal virtual TabPage TabPageTyohyoSir
		{
			get
			{
				return _TabPageTyohyoSir;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_TabPageTyohyoSir = value;
			}
		}

		/// <summary>
		/// Like the other tab-page property, it only stores the value; a null value is kept as is
		/// and nothing is detached.
		/// </summary>
		internal virtual TabPage TabPageTyohyoZai
		{
			get
			{
				return _TabPageTyohyoZai;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_TabPageTyohyoZai = value;
			}
		}

		/// <summary>
		/// This label, and the labels with the same prefix below, use the same handlers as the
		/// labels above. btnSyori_Click therefore receives clicks from all of these link labels.
		/// </summary>
		internal virtual LinkLabel lblSirDoc_9
		{
			get
			{
				return _lblSirDoc_9;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblSirDoc_9 != null)
				{
					_lblSirDoc_9.Click -= obj;
					_lblSirDoc_9.MouseMove -= obj2;
					_lblSirDoc_9.MouseLeave -= obj3;
				}

				_lblSirDoc_9 = value;
				if (_lblSirDoc_9 != null)
				{
					_lblSirDoc_9.Click += obj;
					_lblSirDoc_9.MouseMove += obj2;
					_lblSirDoc_9.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Same pattern: removing the delegates from the previous label before storing the new one
		/// prevents a replaced label from still reaching btnSyori_Click.
		/// </summary>
		internal virtual LinkLabel lblSirDoc_10
		{
			get
			{
				return _lblSirDoc_10;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblSirDoc_10 != null)
				{
					_lblSirDoc_10.Click -= obj;
					_lblSirDoc_10.MouseMove -= obj2;
					_lblSirDoc_10.MouseLeave -= obj3;
				}

				_lblSirDoc_10 = value;
				if (_lblSirDoc_10 != null)
				{
					_lblSirDoc_10.Click += obj;
					_lblSirDoc_10.MouseMove += obj2;
					_lblSirDoc_10.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Worked case: assign label A, then null, then A again. A ends with one handler on each
		/// event, and the getter returns A.
		/// </summary>
		internal virtual LinkLabel lblSirDoc_6
		{
			get
			{
				return _lblSirDoc_6;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblSirDoc_6 != null)
				{
					_lblSirDoc_6.Click -= obj;
					_lblSirDoc_6.MouseMove -= obj2;
					_lblSirDoc_6.MouseLeave -= obj3;
				}

				_lblSirDoc_6 = value;
				if (_lblSirDoc_6 != null)
				{
					_lblSirDoc_6.Click += obj;
					_lblSirDoc_6.MouseMove += obj2;
					_lblSirDoc_6.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Same unhook, store and hook sequence, run while holding the form's lock.
		/// </summary>
		internal virtual LinkLabel lblSirDoc_5
		{
			get
			{
				return _lblSirDoc_5;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblSirDoc_5 != null)
				{
					_lblSirDoc_5.Click -= obj;
					_lblSirDoc_5.MouseMove -= obj2;
					_lblSirDoc_5.MouseLeave -= obj3;
				}

				_lblSirDoc_5 = value;
				if (_lblSirDoc_5 != null)
				{
					_lblSirDoc_5.Click += obj;
					_lblSirDoc_5.MouseMove += obj2;
					_lblSirDoc_5.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// The setter does not compare the new value with the current one. Assigning the same label
		/// unhooks and then rehooks it, with no net change.
		/// </summary>
		internal virtual LinkLabel lblSirDoc_4
		{
			get
			{
				return _lblSirDoc_4;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblSirDoc_4 != null)
				{
					_lblSirDoc_4.Click -= obj;
					_lblSirDoc_4.MouseMove -= obj2;
					_lblSirDoc_4.MouseLeave -= obj3;
				}

				_lblSirDoc_4 = value;
				if (_lblSirDoc_4 != null)
				{
					_lblSirDoc_4.Click += obj;
					_lblSirDoc_4.MouseMove += obj2;
					_lblSirDoc_4.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Same wiring. A MouseLeave on this label calls LabelMouseLeave with this label as sender.
		/// </summary>
		internal virtual LinkLabel lblSirDoc_3
		{
			get
			{
				return _lblSirDoc_3;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblSirDoc_3 != null)
				{
					_lblSirDoc_3.Click -= obj;
					_lblSirDoc_3.MouseMove -= obj2;
					_lblSirDoc_3.MouseLeave -= obj3;
				}

				_lblSirDoc_3 = value;
				if (_lblSirDoc_3 != null)
				{
					_lblSirDoc_3.Click += obj;
					_lblSirDoc_3.MouseMove += obj2;
					_lblSirDoc_3.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Same pattern, including the null checks on both the outgoing and the incoming label.
		/// </summary>
		internal virtual LinkLabel lblSirDoc_2
		{
			get
			{
				return _lblSirDoc_2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblSirDoc_2 != null)
				{
					_lblSirDoc_2.Click -= obj;
					_lblSirDoc_2.MouseMove -= obj2;
					_lblSirDoc_2.MouseLeave -= obj3;
				}

				_lblSirDoc_2 = value;
				if (_lblSirDoc_2 != null)
				{
					_lblSirDoc_2.Click += obj;
					_lblSirDoc_2.MouseMove += obj2;
					_lblSirDoc_2.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Same swap. Pointer movement over this label goes to LabelMouseMove only while this
		/// property holds it.
		/// </summary>
		internal virtual LinkLabel lblSirDoc_1
		{
			get
			{
				return _lblSirDoc_1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblSirDoc_1 != null)
				{
					_lblSirDoc_1.Click -= obj;
					_lblSirDoc_1.MouseMove -= obj2;
					_lblSirDoc_1.MouseLeave -= obj3;
				}

				_lblSirDoc_1 = value;
				if (_lblSirDoc_1 != null)
				{
					_lblSirDoc_1.Click += obj;
					_lblSirDoc_1.MouseMove += obj2;
					_lblSirDoc_1.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// This label and the labels with the same prefix below use the same three handlers as the
		/// others. Event handling does not differ between these groups.
		/// </summary>
		internal virtual LinkLabel lblZaiDoc_5
		{
			get
			{
				return _lblZaiDoc_5;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblZaiDoc_5 != null)
				{
					_lblZaiDoc_5.Click -= obj;
					_lblZaiDoc_5.MouseMove -= obj2;
					_lblZaiDoc_5.MouseLeave -= obj3;
				}

				_lblZaiDoc_5 = value;
				if (_lblZaiDoc_5 != null)
				{
					_lblZaiDoc_5.Click += obj;
					_lblZaiDoc_5.MouseMove += obj2;
					_lblZaiDoc_5.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Same unhook, store and hook sequence. Delegate equality lets the freshly built delegates
		/// remove the ones added on the previous assignment.
		/// </summary>
		internal virtual LinkLabel lblZaiDoc_4
		{
			get
			{
				return _lblZaiDoc_4;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblZaiDoc_4 != null)
				{
					_lblZaiDoc_4.Click -= obj;
					_lblZaiDoc_4.MouseMove -= obj2;
					_lblZaiDoc_4.MouseLeave -= obj3;
				}

				_lblZaiDoc_4 = value;
				if (_lblZaiDoc_4 != null)
				{
					_lblZaiDoc_4.Click += obj;
					_lblZaiDoc_4.MouseMove += obj2;
					_lblZaiDoc_4.MouseLeave += obj3;
				}
			}
		}

		/// <summary>
		/// Same pattern. After this setter returns, the stored label has exactly one subscription
		/// to each of the three handlers, provided it was wired only through this property.
		/// </summary>
		internal virtual LinkLabel lblZaiDoc_3
		{
			get
			{
				return _lblZaiDoc_3;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = new EventHandler(btnSyori_Click);
				MouseEventHandler obj2 = new MouseEventHandler(LabelMouseMove);
				EventHandler obj3 = new EventHandler(LabelMouseLeave);
				if (_lblZaiDoc_3 != null)
				{
					_lblZaiDoc_3.Click -= obj;
					_lblZaiDoc_3.MouseMove -= obj2;
					_lblZaiDoc_3.MouseLeave -= obj3;
				}

				_lblZaiDoc_3 = value;
				if (_lblZaiDoc_3 != null)
				{
					_lblZaiDoc_3.Click += obj;
					_lblZaiDoc_3.MouseMove += obj2;
					_lblZaiDoc_3.MouseLeave += obj3;
				}
			}
		}

		#endregion
	}
}
