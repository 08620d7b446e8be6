using System;
using System.Net.Http;
using System.Runtime.CompilerServices;
using System.ServiceProcess;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
	public partial class frmSysMenu : Form
	{
#if false // repeat: these backing fields stand in frmSysMenu.cs
		/// <summary>
		/// Each field is reached only through the property of the name given in the attribute.
		/// Assigning the field directly would skip the event wiring in that property's setter.
		/// </summary>
		[AccessedThroughProperty("ToolStrip_LZ63")]
		private ToolStripMenuItem _ToolStrip_LZ63;
		[AccessedThroughProperty("Button20")]
		private Button _Button20;
		[AccessedThroughProperty("Button48")]
		private Button _Button48;
		[AccessedThroughProperty("lblSirDoc_8")]
		private LinkLabel _lblSirDoc_8;
		[AccessedThroughProperty("lblSirDoc_7")]
		private LinkLabel _lblSirDoc_7;
		[AccessedThroughProperty("ToolStrip_LS20")]
		private ToolStripMenuItem _ToolStrip_LS20;
		[AccessedThroughProperty("ToolStrip_LS21")]
		private ToolStripMenuItem _ToolStrip_LS21;
		[AccessedThroughProperty("Button65")]
		private Button _Button65;
		[AccessedThroughProperty("ToolStrip_LZ61")]
		private ToolStripMenuItem _ToolStrip_LZ61;
		[AccessedThroughProperty("lblZaiDoc_7")]
		private LinkLabel _lblZaiDoc_7;
		[AccessedThroughProperty("LinkLabel1")]
		private LinkLabel _LinkLabel1;
		[AccessedThroughProperty("ToolStripSeparator4")]
		private ToolStripSeparator _ToolStripSeparator4;
		[AccessedThroughProperty("ToolStrip_F51")]
		private ToolStripMenuItem _ToolStrip_F51;
		[AccessedThroughProperty("ToolStripMenuItem_FAQ")]
		private ToolStripMenuItem _ToolStripMenuItem_FAQ;
		[AccessedThroughProperty("LinkLabel2")]
		private LinkLabel _LinkLabel2;
		[AccessedThroughProperty("Button67")]
		private Button _Button67;
		[AccessedThroughProperty("Button68")]
		private Button _Button68;
		[AccessedThroughProperty("lblSelfUserID")]
		private Label _lblSelfUserID;
		[AccessedThroughProperty("menuItemLicense")]
		private ToolStripMenuItem _menuItemLicense;
		[AccessedThroughProperty("menuItemOpelog")]
		private ToolStripMenuItem _menuItemOpelog;
		[AccessedThroughProperty("menuItemDelDenData")]
		private ToolStripMenuItem _menuItemDelDenData;
		[AccessedThroughProperty("ToolStrip_LZ15")]
		private ToolStripMenuItem _ToolStrip_LZ15;
		[AccessedThroughProperty("lblZaiDoc_8")]
		private LinkLabel _lblZaiDoc_8;
		[AccessedThroughProperty("ToolStrip_LZ65")]
		private ToolStripMenuItem _ToolStrip_LZ65;
		[AccessedThroughProperty("lblZaiDoc_9")]
		private LinkLabel _lblZaiDoc_9;
		[AccessedThroughProperty("Button93")]
		private Button _Button93;
		[AccessedThroughProperty("Button92")]
		private Button _Button92;
		[AccessedThroughProperty("Button66")]
		private Button _Button66;
		[AccessedThroughProperty("Button94")]
		private Button _Button94;
		[AccessedThroughProperty("オプションToolStripMenuItem")]
		private ToolStripMenuItem _オプションToolStripMenuItem;
		[AccessedThroughProperty("ToolStripMenuItem_OP_WebReport")]
		private ToolStripMenuItem _ToolStripMenuItem_OP_WebReport;
		[AccessedThroughProperty("ToolStrip_F92")]
		private ToolStripMenuItem _ToolStrip_F92;
		[AccessedThroughProperty("ToolStrip_F93")]
		private ToolStripMenuItem _ToolStrip_F93;
		[AccessedThroughProperty("ToolStripMenuItem3")]
		private ToolStripMenuItem _ToolStripMenuItem3;
		[AccessedThroughProperty("ToolStripSeparator5")]
		private ToolStripSeparator _ToolStripSeparator5;
		[AccessedThroughProperty("ToolStrip_LU54")]
		private ToolStripMenuItem _ToolStrip_LU54;
		[AccessedThroughProperty("ToolStripSeparator6")]
		private ToolStripSeparator _ToolStripSeparator6;
		[AccessedThroughProperty("lblUriDoc_22")]
		private LinkLabel _lblUriDoc_22;
#endif

		internal virtual ToolStripMenuItem ToolStrip_LZ63
		{
			get
			{
				return _ToolStrip_LZ63;
			}

			// This setter attaches no handler, so this menu item does nothing when clicked. Any
			// action must be wired separately or through a setter like the ones below.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_ToolStrip_LZ63 = value;
			}
		}

		internal virtual Button Button20
		{
			get
			{
				return _Button20;
			}

			// Synchronized takes a lock on this form instance for the whole setter. The
			// unsubscribe, the field write and the subscribe therefore happen as one step for any
			// caller that also locks on the form.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Every processing control shares this one click handler, so the handler has to
				// tell the screens apart from the sender, not from which event fired. Adding a
				// control here and forgetting the subscription leaves it visible but dead.
				EventHandler eventHandler = btnSyori_Click;
				Button button = this._Button20;
				// The old control is unsubscribed first, so reassigning the property moves the
				// click to the new control. Without this, a replaced control would still open a
				// screen.
				if (button != null)
				{
					button.Click -= eventHandler;
				}
				this._Button20 = value;
				button = this._Button20;
				// A null value only detaches the old control and attaches nothing, so assigning
				// null is how to silence this entry without removing it from the form.
				if (button != null)
				{
					button.Click += eventHandler;
				}
			}
		}

		internal virtual Button Button48
		{
			get
			{
				return _Button48;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				Button button = this._Button48;
				if (button != null)
				{
					button.Click -= eventHandler;
				}
				this._Button48 = value;
				button = this._Button48;
				if (button != null)
				{
					button.Click += eventHandler;
				}
			}
		}

		internal virtual LinkLabel lblSirDoc_8
		{
			get
			{
				return _lblSirDoc_8;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				// The lblSirDoc labels only take the click. Hovering over them triggers neither
				// LabelMouseMove nor LabelMouseLeave.
				LinkLabel linkLabel = this._lblSirDoc_8;
				if (linkLabel != null)
				{
					linkLabel.Click -= eventHandler;
				}
				this._lblSirDoc_8 = value;
				linkLabel = this._lblSirDoc_8;
				if (linkLabel != null)
				{
					linkLabel.Click += eventHandler;
				}
			}
		}

		internal virtual LinkLabel lblSirDoc_7
		{
			get
			{
				return _lblSirDoc_7;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				LinkLabel linkLabel = this._lblSirDoc_7;
				if (linkLabel != null)
				{
					linkLabel.Click -= eventHandler;
				}
				this._lblSirDoc_7 = value;
				linkLabel = this._lblSirDoc_7;
				if (linkLabel != null)
				{
					linkLabel.Click += eventHandler;
				}
			}
		}

		internal virtual ToolStripMenuItem ToolStrip_LS20
		{
			get
			{
				return _ToolStrip_LS20;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				ToolStripMenuItem toolStripMenuItem = this._ToolStrip_LS20;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click -= eventHandler;
				}
				this._ToolStrip_LS20 = value;
				toolStripMenuItem = this._ToolStrip_LS20;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click += eventHandler;
				}
			}
		}

		internal virtual ToolStripMenuItem ToolStrip_LS21
		{
			get
			{
				return _ToolStrip_LS21;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				ToolStripMenuItem toolStripMenuItem = this._ToolStrip_LS21;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click -= eventHandler;
				}
				this._ToolStrip_LS21 = value;
				toolStripMenuItem = this._ToolStrip_LS21;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click += eventHandler;
				}
			}
		}

		internal virtual Button Button65
		{
			get
			{
				return _Button65;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				Button button = this._Button65;
				if (button != null)
				{
					button.Click -= eventHandler;
				}
				this._Button65 = value;
				button = this._Button65;
				if (button != null)
				{
					button.Click += eventHandler;
				}
			}
		}

		internal virtual ToolStripMenuItem ToolStrip_LZ61
		{
			get
			{
				return _ToolStrip_LZ61;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				ToolStripMenuItem toolStripMenuItem = this._ToolStrip_LZ61;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click -= eventHandler;
				}
				this._ToolStrip_LZ61 = value;
				toolStripMenuItem = this._ToolStrip_LZ61;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click += eventHandler;
				}
			}
		}

		internal virtual LinkLabel lblZaiDoc_7
		{
			get
			{
				return _lblZaiDoc_7;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				// The document labels in this group also follow the mouse. LabelMouseMove and
				// LabelMouseLeave presumably form a pair, with leave undoing what move did. All
				// three handlers are detached and reattached together so a replaced label keeps
				// none of them.
				MouseEventHandler eventHandler2 = LabelMouseMove;
				EventHandler mouseLeaveEventHandler = LabelMouseLeave;
				LinkLabel linkLabel = this._lblZaiDoc_7;
				if (linkLabel != null)
				{
					// The removal order mirrors the adding order below. Each "-=" removes only one
					// subscription, so keeping the two lists matched avoids a handler being
					// attached twice after repeated assignment.
					linkLabel.Click -= eventHandler;
					linkLabel.MouseMove -= eventHandler2;
					linkLabel.MouseLeave -= mouseLeaveEventHandler;
				}
				this._lblZaiDoc_7 = value;
				linkLabel = this._lblZaiDoc_7;
				if (linkLabel != null)
				{
					linkLabel.Click += eventHandler;
					linkLabel.MouseMove += eventHandler2;
					linkLabel.MouseLeave += mouseLeaveEventHandler;
				}
			}
		}

		internal virtual LinkLabel LinkLabel1
		{
			get
			{
				return _LinkLabel1;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				// This label gets the leave handler but not the move handler, unlike the lblZaiDoc
				// labels. Whatever the leave handler resets is therefore never set by moving over
				// this label itself.
				EventHandler mouseLeaveEventHandler = LabelMouseLeave;
				LinkLabel linkLabel = this._LinkLabel1;
				if (linkLabel != null)
				{
					linkLabel.Click -= eventHandler;
					linkLabel.MouseLeave -= mouseLeaveEventHandler;
				}
				this._LinkLabel1 = value;
				linkLabel = this._LinkLabel1;
				if (linkLabel != null)
				{
					linkLabel.Click += eventHandler;
					linkLabel.MouseLeave += mouseLeaveEventHandler;
				}
			}
		}

		/// <summary>
		/// Separators only divide menu groups and take no events.
		/// </summary>
		internal virtual ToolStripSeparator ToolStripSeparator4
		{
			get
			{
				return _ToolStripSeparator4;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_ToolStripSeparator4 = value;
			}
		}

		internal virtual ToolStripMenuItem ToolStrip_F51
		{
			get
			{
				return _ToolStrip_F51;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				ToolStripMenuItem toolStripMenuItem = this._ToolStrip_F51;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click -= eventHandler;
				}
				this._ToolStrip_F51 = value;
				toolStripMenuItem = this._ToolStrip_F51;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click += eventHandler;
				}
			}
		}

		internal virtual ToolStripMenuItem ToolStripMenuItem_FAQ
		{
			get
			{
				return _ToolStripMenuItem_FAQ;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// The FAQ item has its own handler, so it is not routed through the shared
				// processing dispatch.
				EventHandler eventHandler = ToolStripMenuItem_FAQ_Click;
				ToolStripMenuItem toolStripMenuItem = this._ToolStripMenuItem_FAQ;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click -= eventHandler;
				}
				this._ToolStripMenuItem_FAQ = value;
				toolStripMenuItem = this._ToolStripMenuItem_FAQ;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click += eventHandler;
				}
			}
		}

		internal virtual LinkLabel LinkLabel2
		{
			get
			{
				return _LinkLabel2;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				// Same wiring as LinkLabel1: click plus mouse leave, with no move handler.
				EventHandler mouseLeaveEventHandler = LabelMouseLeave;
				LinkLabel linkLabel = this._LinkLabel2;
				if (linkLabel != null)
				{
					linkLabel.Click -= eventHandler;
					linkLabel.MouseLeave -= mouseLeaveEventHandler;
				}
				this._LinkLabel2 = value;
				linkLabel = this._LinkLabel2;
				if (linkLabel != null)
				{
					linkLabel.Click += eventHandler;
					linkLabel.MouseLeave += mouseLeaveEventHandler;
				}
			}
		}

		internal virtual Button Button67
		{
			get
			{
				return _Button67;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				Button button = this._Button67;
				if (button != null)
				{
					button.Click -= eventHandler;
				}
				this._Button67 = value;
				button = this._Button67;
				if (button != null)
				{
					button.Click += eventHandler;
				}
			}
		}

		internal virtual Button Button68
		{
			get
			{
				return _Button68;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				Button button = this._Button68;
				if (button != null)
				{
					button.Click -= eventHandler;
				}
				this._Button68 = value;
				button = this._Button68;
				if (button != null)
				{
					button.Click += eventHandler;
				}
			}
		}

		/// <summary>
		/// This label carries no events and is only read or written as display text.
		/// </summary>
		internal virtual Label lblSelfUserID
		{
			get
			{
				return _lblSelfUserID;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_lblSelfUserID = value;
			}
		}

		internal virtual ToolStripMenuItem menuItemLicense
		{
			get
			{
				return _menuItemLicense;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// The licence, operation log and old slip deletion items each use a dedicated
				// handler rather than btnSyori_Click. Their behaviour is decided in those methods
				// alone.
				EventHandler eventHandler = menuItemLicense_Click;
				ToolStripMenuItem toolStripMenuItem = this._menuItemLicense;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click -= eventHandler;
				}
				this._menuItemLicense = value;
				toolStripMenuItem = this._menuItemLicense;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click += eventHandler;
				}
			}
		}

		internal virtual ToolStripMenuItem menuItemOpelog
		{
			get
			{
				return _menuItemOpelog;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// The handler name differs in case from the property (opelog against Opelog). C#
				// matches names exactly, so renaming either one must keep the handler reference in
				// step.
				EventHandler eventHandler = menuItemopelog_Click;
				ToolStripMenuItem toolStripMenuItem = this._menuItemOpelog;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click -= eventHandler;
				}
				this._menuItemOpelog = value;
				toolStripMenuItem = this._menuItemOpelog;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click += eventHandler;
				}
			}
		}

		internal virtual ToolStripMenuItem menuItemDelDenData
		{
			get
			{
				return _menuItemDelDenData;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Deletion of old slip data is reached only from this item among the members shown
				// here. Detaching it on reassignment keeps a discarded menu item from starting a
				// deletion.
				EventHandler eventHandler = menuItemDelDenData_Click;
				ToolStripMenuItem toolStripMenuItem = this._menuItemDelDenData;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click -= eventHandler;
				}
				this._menuItemDelDenData = value;
				toolStripMenuItem = this._menuItemDelDenData;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click += eventHandler;
				}
			}
		}

		internal virtual ToolStripMenuItem ToolStrip_LZ15
		{
			get
			{
				return _ToolStrip_LZ15;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				ToolStripMenuItem toolStripMenuItem = this._ToolStrip_LZ15;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click -= eventHandler;
				}
				this._ToolStrip_LZ15 = value;
				toolStripMenuItem = this._ToolStrip_LZ15;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click += eventHandler;
				}
			}
		}

		internal virtual LinkLabel lblZaiDoc_8
		{
			get
			{
				return _lblZaiDoc_8;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				MouseEventHandler eventHandler2 = LabelMouseMove;
				EventHandler mouseLeaveEventHandler = LabelMouseLeave;
				LinkLabel linkLabel = this._lblZaiDoc_8;
				if (linkLabel != null)
				{
					linkLabel.Click -= eventHandler;
					linkLabel.MouseMove -= eventHandler2;
					linkLabel.MouseLeave -= mouseLeaveEventHandler;
				}
				this._lblZaiDoc_8 = value;
				linkLabel = this._lblZaiDoc_8;
				if (linkLabel != null)
				{
					linkLabel.Click += eventHandler;
					linkLabel.MouseMove += eventHandler2;
					linkLabel.MouseLeave += mouseLeaveEventHandler;
				}
			}
		}

		internal virtual ToolStripMenuItem ToolStrip_LZ65
		{
			get
			{
				return _ToolStrip_LZ65;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				ToolStripMenuItem toolStripMenuItem = this._ToolStrip_LZ65;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click -= eventHandler;
				}
				this._ToolStrip_LZ65 = value;
				toolStripMenuItem = this._ToolStrip_LZ65;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click += eventHandler;
				}
			}
		}

		internal virtual LinkLabel lblZaiDoc_9
		{
			get
			{
				return _lblZaiDoc_9;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				// Same three-handler wiring as lblZaiDoc_7. A new lblZaiDoc label should copy all
				// three so the hover behaviour stays consistent.
				MouseEventHandler eventHandler2 = LabelMouseMove;
				EventHandler mouseLeaveEventHandler = LabelMouseLeave;
				LinkLabel linkLabel = this._lblZaiDoc_9;
				if (linkLabel != null)
				{
					linkLabel.Click -= eventHandler;
					linkLabel.MouseMove -= eventHandler2;
					linkLabel.MouseLeave -= mouseLeaveEventHandler;
				}
				this._lblZaiDoc_9 = value;
				linkLabel = this._lblZaiDoc_9;
				if (linkLabel != null)
				{
					linkLabel.Click += eventHandler;
					linkLabel.MouseMove += eventHandler2;
					linkLabel.MouseLeave += mouseLeaveEventHandler;
				}
			}
		}

		internal virtual Button Button93
		{
			get
			{
				return _Button93;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				Button button = this._Button93;
				if (button != null)
				{
					button.Click -= eventHandler;
				}
				this._Button93 = value;
				button = this._Button93;
				if (button != null)
				{
					button.Click += eventHandler;
				}
			}
		}

		internal virtual Button Button92
		{
			get
			{
				return _Button92;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				Button button = this._Button92;
				if (button != null)
				{
					button.Click -= eventHandler;
				}
				this._Button92 = value;
				button = this._Button92;
				if (button != null)
				{
					button.Click += eventHandler;
				}
			}
		}

		internal virtual Button Button66
		{
			get
			{
				return _Button66;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				Button button = this._Button66;
				if (button != null)
				{
					button.Click -= eventHandler;
				}
				this._Button66 = value;
				button = this._Button66;
				if (button != null)
				{
					button.Click += eventHandler;
				}
			}
		}

		internal virtual Button Button94
		{
			get
			{
				return _Button94;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				Button button = this._Button94;
				if (button != null)
				{
					button.Click -= eventHandler;
				}
				this._Button94 = value;
				button = this._Button94;
				if (button != null)
				{
					button.Click += eventHandler;
				}
			}
		}

		/// <summary>
		/// This parent menu item has no click handler; it only holds its sub-items.
		/// </summary>
		internal virtual ToolStripMenuItem オプションToolStripMenuItem
		{
			get
			{
				return _オプションToolStripMenuItem;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_オプションToolStripMenuItem = value;
			}
		}

		/// <summary>
		/// This item has no click wiring in its setter, so clicking it does nothing unless it is
		/// wired elsewhere.
		/// </summary>
		internal virtual ToolStripMenuItem ToolStripMenuItem_OP_WebReport
		{
			get
			{
				return _ToolStripMenuItem_OP_WebReport;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_ToolStripMenuItem_OP_WebReport = value;
			}
		}

		internal virtual ToolStripMenuItem ToolStrip_F92
		{
			get
			{
				return _ToolStrip_F92;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				ToolStripMenuItem toolStripMenuItem = this._ToolStrip_F92;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click -= eventHandler;
				}
				this._ToolStrip_F92 = value;
				toolStripMenuItem = this._ToolStrip_F92;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click += eventHandler;
				}
			}
		}

		internal virtual ToolStripMenuItem ToolStrip_F93
		{
			get
			{
				return _ToolStrip_F93;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = btnSyori_Click;
				ToolStripMenuItem toolStripMenuItem = this._ToolStrip_F93;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click -= eventHandler;
				}
				this._ToolStrip_F93 = value;
				toolStripMenuItem = this._ToolStrip_F93;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click += eventHandler;
				}
			}
		}

		/// <summary>
		/// This item is wired to no handler and acts only as a container or caption.
		/// </summary>
		internal virtual ToolStripMenuItem ToolStripMenuItem3
		{
			get
			{
				return _ToolStripMenuItem3;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_ToolStripMenuItem3 = value;
			}
		}

		internal virtual ToolStripSeparator ToolStripSeparator5
		{
			get
			{
				return _ToolStripSeparator5;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_ToolStripSeparator5 = value;
			}
		}

		internal virtual ToolStripMenuItem ToolStrip_LU54
		{
			get
			{
				return _ToolStrip_LU54;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// This item is wired like the other processing entries, so it is dispatched by
				// btnSyori_Click according to the sender.
				EventHandler eventHandler = btnSyori_Click;
				ToolStripMenuItem toolStripMenuItem = this._ToolStrip_LU54;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click -= eventHandler;
				}
				this._ToolStrip_LU54 = value;
				toolStripMenuItem = this._ToolStrip_LU54;
				if (toolStripMenuItem != null)
				{
					toolStripMenuItem.Click += eventHandler;
				}
			}
		}

		internal virtual ToolStripSeparator ToolStripSeparator6
		{
			get
			{
				return _ToolStripSeparator6;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_ToolStripSeparator6 = value;
			}
		}

		internal virtual LinkLabel lblUriDoc_22
		{
			get
			{
				return _lblUriDoc_22;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// This label takes only the click, like the lblSirDoc labels.
				EventHandler eventHandler = btnSyori_Click;
				LinkLabel linkLabel = this._lblUriDoc_22;
				if (linkLabel != null)
				{
					linkLabel.Click -= eventHandler;
				}
				this._lblUriDoc_22 = value;
				linkLabel = this._lblUriDoc_22;
				if (linkLabel != null)
				{
					linkLabel.Click += eventHandler;
				}
			}
		}
	}
}
