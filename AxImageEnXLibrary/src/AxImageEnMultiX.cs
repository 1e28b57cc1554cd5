/*
 * Hosts the COM control in Windows Forms by deriving from AxHost. AxHost creates the object from
 * the class id given to the constructor, then calls AttachInterfaces to cast it to IImageEnMultiX
 * and CreateSink to connect an event multicaster through a connection point. Apart from Enabled,
 * each forwarding property and method throws InvalidActiveXStateException while ocx is null and
 * otherwise calls the same member on ocx. Color-typed properties convert between OLE colors and
 * System.Drawing.Color, and shorter overloads fill in fixed default arguments, a few of them by
 * invoking the interface method through reflection. The internal RaiseOn… methods raise the public
 * events when handlers are attached; nothing in this class calls them itself, and the multicaster
 * built in CreateSink is handed this host. DetachSink disconnects the cookie when AxHost tears the
 * control down.
 */
using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace AxImageEnXLibrary
{
	/// <summary>
	/// Windows Forms host for the COM control with this class id. Every member forwards to the
	/// control's dispatch interface once it has been attached; the designer attributes keep
	/// runtime-only state out of generated form code.
	/// </summary>
	[
	DesignTimeVisible(true),
	DefaultEvent("OnProgress"),
	AxHost.ClsidAttribute("{71ab87d4-8fd5-47a6-82d8-92d3750cca2f}")
	]
	public class AxImageEnMultiX : AxHost
	{
		/// <summary>
		/// Typed interface to the hosted control. It stays null until AttachInterfaces succeeds,
		/// and every member except Enabled throws InvalidActiveXStateException while it is null.
		/// </summary>
		private ImageEnXLibrary.IImageEnMultiX ocx = null;

		/// <summary>
		/// Receives the control's connection-point events and turns them into calls to the RaiseOn…
		/// methods below. It is created in CreateSink.
		/// </summary>
		private AxImageEnMultiXEventMulticaster eventMulticaster = null;
		/// <summary>
		/// Connection to the control's event source. It is kept so DetachSink can disconnect, and
		/// it is null until CreateSink succeeds.
		/// </summary>
		private AxHost.ConnectionPointCookie cookie;

		/// <summary>
		/// The string passed to the base constructor must match the ClsidAttribute above, because
		/// AxHost creates the COM object from it.
		/// </summary>
		public AxImageEnMultiX() : base("71ab87d4-8fd5-47a6-82d8-92d3750cca2f")
		{
			// Routes the host's About box request to the control's own AboutBox method.
			SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
			// CreateSink sets this later, so DetachSink can run before any sink exists.
			cookie = null;
		}

		/// <summary>
		/// Browsable(false) keeps Aborting out of the Properties window, and Hidden serialization
		/// keeps the designer from writing an assignment for it into generated form code. It is
		/// therefore only read and written from code at run time, after the control is attached.
		/// DispId(27) ties the wrapper property to the control's dispatch member with that id, so
		/// the number must stay in step with the COM interface.
		/// </summary>
		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(27)
		]
		public virtual System.Boolean Aborting
		{
			get
			{
				// This null check means the interface has not been attached yet, for example
				// before the handle is created or after the control is torn down. Calling now
				// throws a state exception naming the member and the kind of access rather than a
				// NullReferenceException. Every member below except Enabled uses the same pattern.
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Aborting", AxHost.ActiveXInvokeKind.PropertyGet);
				// The bool comes straight back from the typed interface call. A failure inside the
				// control surfaces as whatever exception COM interop maps its error to, such as a
				// COMException, and not as InvalidActiveXStateException. That exception is raised
				// only by the null check above.
				return ocx.Aborting;
			} 
			// The setter repeats the attachment check independently of the getter. A write before
			// attachment therefore fails on its own, even if no read was ever made.
			set
			{
				// PropertySet rather than PropertyGet is passed as the access kind. The exception
				// can then tell a caller whether it was a read or a write that hit the unattached
				// control.
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Aborting", AxHost.ActiveXInvokeKind.PropertySet);
				// The value goes to the control unchanged and the wrapper keeps no field for it.
				// Reading Aborting back returns whatever the control reports, which is not
				// necessarily the value just written.
				ocx.Aborting = value;
			} 
		}

		/// <summary>
		/// There is no Browsable(false) here, so Border appears in the Properties window. Hidden
		/// serialization still means that a change made in the grid is not written as a property
		/// assignment into generated form code.
		/// </summary>
		[
		DispId(42), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean Border
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Border", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Border;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Border", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.Border = value;
			} 
		}

		[
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(43)
		]
		public virtual System.Int32 StoreMode
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("StoreMode", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.StoreMode;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("StoreMode", AxHost.ActiveXInvokeKind.PropertySet);
				// No validation happens between the caller and the control. For example, a
				// negative value reaches ocx.StoreMode exactly as passed.
				ocx.StoreMode = value;
			} 
		}

		[
		DispId(44), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean VerticalScrollBar
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("VerticalScrollBar", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.VerticalScrollBar;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("VerticalScrollBar", AxHost.ActiveXInvokeKind.PropertySet);
				// VerticalScrollBar and HorizontalScrollBar are independent properties with their
				// own dispatch ids, 44 and 45. Setting one in this wrapper does not touch the
				// other.
				ocx.VerticalScrollBar = value;
			} 
		}

		[
		DispId(45), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean HorizontalScrollBar
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("HorizontalScrollBar", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HorizontalScrollBar;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("HorizontalScrollBar", AxHost.ActiveXInvokeKind.PropertySet);
				// Like the vertical flag, this is forwarded as is. How it interacts with
				// ScrollBarsAlwaysVisible and FlatScrollBars further down is up to the control,
				// because the wrapper keeps no shared state between them.
				ocx.HorizontalScrollBar = value;
			} 
		}

		[
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(46)
		]
		public virtual System.Int32 RenderMode
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("RenderMode", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.RenderMode;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("RenderMode", AxHost.ActiveXInvokeKind.PropertySet);
				// RenderMode, like the other integer mode properties, is forwarded without
				// translation, so callers must pass the control's own numeric codes.
				ocx.RenderMode = value;
			} 
		}

		[
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(47)
		]
		public virtual System.Int32 MsgLanguage
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("MsgLanguage", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MsgLanguage;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("MsgLanguage", AxHost.ActiveXInvokeKind.PropertySet);
				// MsgLanguage is another raw integer code. No enum or lookup exists on the managed
				// side to check it against.
				ocx.MsgLanguage = value;
			} 
		}

		[
		DispId(48), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean DefaultLockPreviewDialog
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("DefaultLockPreviewDialog", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DefaultLockPreviewDialog;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("DefaultLockPreviewDialog", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DefaultLockPreviewDialog = value;
			} 
		}

		/// <summary>
		/// ViewX is hidden from both the Properties window and generated code, so it can only be
		/// set at run time, once ocx exists.
		/// </summary>
		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(50)
		]
		public virtual System.Int32 ViewX
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ViewX", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ViewX;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ViewX", AxHost.ActiveXInvokeKind.PropertySet);
				// Assigning ViewX makes one call into the control. SetViewXY further down passes
				// both coordinates in a single call instead.
				ocx.ViewX = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(51)
		]
		public virtual System.Int32 ViewY
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ViewY", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ViewY;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ViewY", AxHost.ActiveXInvokeKind.PropertySet);
				// Setting ViewX and then ViewY makes two separate round trips, with the control
				// seeing the new X before the new Y arrives. SetViewXY(x, y) delivers both at
				// once.
				ocx.ViewY = value;
			} 
		}

		/// <summary>
		/// Only a getter is declared, so code that assigns LockPaintCount does not compile. The
		/// wrapper offers LockPaint and UnLockPaint as the calls that act on painting.
		/// </summary>
		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(58)
		]
		public virtual System.Int32 LockPaintCount
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("LockPaintCount", AxHost.ActiveXInvokeKind.PropertyGet);
				// Read-only. It reflects how many LockPaint calls have not yet been matched by
				// UnLockPaint.
				return ocx.LockPaintCount;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(59)
		]
		public virtual System.Boolean MouseCapture
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("MouseCapture", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MouseCapture;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("MouseCapture", AxHost.ActiveXInvokeKind.PropertySet);
				// MouseCapture is forwarded like the other bool properties. It is a member of the
				// COM control, not Control.Capture, which this class does not override.
				ocx.MouseCapture = value;
			} 
		}

		[
		DispId(62), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean ScrollBarsAlwaysVisible
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ScrollBarsAlwaysVisible", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ScrollBarsAlwaysVisible;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ScrollBarsAlwaysVisible", AxHost.ActiveXInvokeKind.PropertySet);
				// ScrollBarsAlwaysVisible is forwarded alone. It does not change VerticalScrollBar
				// or HorizontalScrollBar in this wrapper.
				ocx.ScrollBarsAlwaysVisible = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(67)
		]
		public virtual System.Int32 ImageCount
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ImageCount", AxHost.ActiveXInvokeKind.PropertyGet);
				// Read-only. Valid image indexes for the index-taking methods run from 0 to this
				// value minus one.
				return ocx.ImageCount;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(77)
		]
		public virtual System.Int32 SelectedImage
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SelectedImage", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelectedImage;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SelectedImage", AxHost.ActiveXInvokeKind.PropertySet);
				// Any Int32 is forwarded, including negative values or values at or above
				// ImageCount. The wrapper does no bounds check, so what an out-of-range index does
				// is up to the control.
				ocx.SelectedImage = value;
			} 
		}

		[
		DispId(80), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean Playing
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Playing", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Playing;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Playing", AxHost.ActiveXInvokeKind.PropertySet);
				// Playing can be written as well as read. The write goes straight to the control,
				// and the wrapper raises no event of its own when it changes.
				ocx.Playing = value;
			} 
		}

		[
		DispId(81), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean PlayLoop
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PlayLoop", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PlayLoop;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PlayLoop", AxHost.ActiveXInvokeKind.PropertySet);
				// PlayLoop is an independent flag. Setting it does not start or stop playback
				// through this wrapper, because only the Playing setter forwards a change to that
				// state.
				ocx.PlayLoop = value;
			} 
		}

		[
		DispId(82), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 VisibleFrame
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("VisibleFrame", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.VisibleFrame;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("VisibleFrame", AxHost.ActiveXInvokeKind.PropertySet);
				// VisibleFrame takes an index with no range check on the managed side, like
				// SelectedImage.
				ocx.VisibleFrame = value;
			} 
		}

		[
		DispId(85), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 ThumbWidth
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ThumbWidth;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbWidth", AxHost.ActiveXInvokeKind.PropertySet);
				// ThumbWidth and ThumbHeight are separate calls. Changing both means two round
				// trips to the control, one for each dimension.
				ocx.ThumbWidth = value;
			} 
		}

		[
		DispId(86), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 ThumbHeight
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbHeight", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ThumbHeight;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbHeight", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ThumbHeight = value;
			} 
		}

		[
		DispId(87), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 HorizBorder
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("HorizBorder", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HorizBorder;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("HorizBorder", AxHost.ActiveXInvokeKind.PropertySet);
				// HorizBorder, VertBorder, BottomGap and UpperGap are four separate integer
				// properties, each forwarded on its own. Setting all four makes four calls into
				// the control.
				ocx.HorizBorder = value;
			} 
		}

		[
		DispId(88), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 VertBorder
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("VertBorder", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.VertBorder;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("VertBorder", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.VertBorder = value;
			} 
		}

		[
		DispId(89), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 BottomGap
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("BottomGap", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.BottomGap;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("BottomGap", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.BottomGap = value;
			} 
		}

		[
		DispId(90), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 UpperGap
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("UpperGap", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.UpperGap;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("UpperGap", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.UpperGap = value;
			} 
		}

		[
		DispId(91), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean VisibleSelection
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("VisibleSelection", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.VisibleSelection;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("VisibleSelection", AxHost.ActiveXInvokeKind.PropertySet);
				// VisibleSelection is forwarded as is, independent of SelectionWidth,
				// SelectionColor and SelectionStyle, which have their own properties.
				ocx.VisibleSelection = value;
			} 
		}

		[
		DispId(93), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 GridWidth
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("GridWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.GridWidth;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("GridWidth", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.GridWidth = value;
			} 
		}

		[
		DispId(94), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 SelectionWidth
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SelectionWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelectionWidth;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SelectionWidth", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelectionWidth = value;
			} 
		}

		/// <summary>
		/// ComAliasName(System.UInt32) records that the control's own type for this value is an
		/// unsigned 32-bit OLE color, while the wrapper exposes System.Drawing.Color to callers.
		/// </summary>
		[
		DispId(95), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		ComAliasName("System.UInt32")
		]
		public virtual System.Drawing.Color SelectionColor
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SelectionColor", AxHost.ActiveXInvokeKind.PropertyGet);
				// The control stores colors as OLE color values. AxHost converts them to
				// System.Drawing.Color here and in the other color properties.
				return GetColorFromOleColor(ocx.SelectionColor);
			} 
			// Example: Color.Red, with R 255, G 0 and B 0, becomes the OLE value 0x000000FF,
			// because an OLE color keeps red in the low byte, green in the next and blue in the
			// third.
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SelectionColor", AxHost.ActiveXInvokeKind.PropertySet);
				// Converts back to an OLE color value before the value reaches the control.
				ocx.SelectionColor = GetOleColorFromColor(value);
			} 
		}

		[
		DispId(96), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean RemoveCorrupted
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("RemoveCorrupted", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.RemoveCorrupted;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("RemoveCorrupted", AxHost.ActiveXInvokeKind.PropertySet);
				// RemoveCorrupted is a plain bool forwarded to the control. The wrapper does not
				// apply it to any of its own loading calls.
				ocx.RemoveCorrupted = value;
			} 
		}

		[
		DispId(97), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean DrawImageBackground
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("DrawImageBackground", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DrawImageBackground;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("DrawImageBackground", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DrawImageBackground = value;
			} 
		}

		/// <summary>
		/// DispId(-514) is the standard OLE dispatch id for Enabled. This property overrides
		/// Control.Enabled instead of adding a new member, which is why it keeps the plain name
		/// while CtlVisible and CtlCursor are renamed.
		/// </summary>
		[
		DispId(-514), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		Browsable(true)
		]
		public override System.Boolean Enabled
		{
			get
			{
				// PropsValid is false until the ActiveX properties have been loaded, so until then
				// the getter reports the Windows Forms value instead of querying the control.
				if (ocx != null && PropsValid())
					return ocx.Enabled;
				// Example: before the handle exists, ocx is null and this line returns the Windows
				// Forms value. Once ocx is attached and PropsValid is true, the control's own
				// answer is returned instead, even when it differs from base.Enabled.
				return base.Enabled;
			} 
			set
			{
				// The base value is set first so the Windows Forms state holds the value even
				// while no control is attached. The control is updated only when it exists, which
				// is why this setter never throws.
				base.Enabled = value;
				// Because base.Enabled is assigned first, an exception thrown by the control on
				// this line leaves the Windows Forms value already changed.
				if (ocx != null)
					ocx.Enabled = value;
			} 
		}

		[
		DispId(100), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean CtlVisible
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("CtlVisible", AxHost.ActiveXInvokeKind.PropertyGet);
				// Maps to the control's Visible property under another name, so that it does not
				// clash with Control.Visible.
				return ocx.Visible;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("CtlVisible", AxHost.ActiveXInvokeKind.PropertySet);
				// Setting CtlVisible does not change Control.Visible, and Control.Visible does not
				// pass through this property. In this wrapper they are two separate states.
				ocx.Visible = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(105)
		]
		public virtual System.Int32 dpiX
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("dpiX", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.dpiX;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("dpiX", AxHost.ActiveXInvokeKind.PropertySet);
				// dpiX and dpiY are separate properties. SetDPI further down passes both values in
				// one call.
				ocx.dpiX = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(106)
		]
		public virtual System.Int32 dpiY
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("dpiY", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.dpiY;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("dpiY", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.dpiY = value;
			} 
		}

		[
		DispId(110), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		ComAliasName("System.UInt32")
		]
		public virtual System.Drawing.Color Background
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Background", AxHost.ActiveXInvokeKind.PropertyGet);
				return GetColorFromOleColor(ocx.Background);
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Background", AxHost.ActiveXInvokeKind.PropertySet);
				// An OLE color has no alpha byte, so a semi-transparent Color loses its alpha on
				// the way to the control. Reading Background back gives a color without the
				// original alpha.
				ocx.Background = GetOleColorFromColor(value);
			} 
		}

		[
		DispId(111), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean Ctl3D
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Ctl3D", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Ctl3D;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Ctl3D", AxHost.ActiveXInvokeKind.PropertySet);
				// Ctl3D is forwarded like the other bool properties and has no counterpart in
				// Control.
				ocx.Ctl3D = value;
			} 
		}

		[
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(115)
		]
		public virtual System.Int32 VisibleDockClientCount
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("VisibleDockClientCount", AxHost.ActiveXInvokeKind.PropertyGet);
				// Read-only on the wrapper; there is no setter to forward.
				return ocx.VisibleDockClientCount;
			} 
		}

		[
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(124)
		]
		public virtual System.Int16 CtlCursor
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("CtlCursor", AxHost.ActiveXInvokeKind.PropertyGet);
				// Maps to the control's Cursor property as a 16-bit cursor code, not a Windows
				// Forms Cursor. The different name avoids clashing with Control.Cursor.
				return ocx.Cursor;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("CtlCursor", AxHost.ActiveXInvokeKind.PropertySet);
				// The value is an Int16, so only cursor codes from -32768 to 32767 can be passed.
				// Assigning a Windows Forms Cursor object here does not compile.
				ocx.Cursor = value;
			} 
		}

		[
		DispId(69), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean EnableLZW
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableLZW", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.EnableLZW;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableLZW", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.EnableLZW = value;
			} 
		}

		[
		DispId(79), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 Style
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Style", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Style;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Style", AxHost.ActiveXInvokeKind.PropertySet);
				// Style is a raw integer code, forwarded with no translation, like SelectionStyle
				// below.
				ocx.Style = value;
			} 
		}

		[
		DispId(84), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 SelectionStyle
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SelectionStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelectionStyle;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SelectionStyle", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelectionStyle = value;
			} 
		}

		[
		DispId(101), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 ThumbnailsBorderWidth
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailsBorderWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ThumbnailsBorderWidth;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailsBorderWidth", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ThumbnailsBorderWidth = value;
			} 
		}

		/// <summary>
		/// Unlike SelectionColor and Background, this color travels as a string, so no OLE
		/// conversion takes place. The text is forwarded unchanged, and which formats are valid is
		/// decided by the control. ThumbnailsInternalBorderColor, HighlightColor and
		/// HighlightTextColor work the same way.
		/// </summary>
		[
		DispId(102), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.String ThumbnailsBorderColor
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailsBorderColor", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ThumbnailsBorderColor;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailsBorderColor", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ThumbnailsBorderColor = value;
			} 
		}

		[
		DispId(109), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 ThumbnailResampleFilter
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailResampleFilter", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ThumbnailResampleFilter;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailResampleFilter", AxHost.ActiveXInvokeKind.PropertySet);
				// ThumbnailResampleFilter is an integer code passed straight through.
				// ThumbnailDisplayFilter further down is a separate property with its own dispatch
				// id.
				ocx.ThumbnailResampleFilter = value;
			} 
		}

		[
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(107)
		]
		public virtual System.Int32 ImageCacheSize
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ImageCacheSize", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ImageCacheSize;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ImageCacheSize", AxHost.ActiveXInvokeKind.PropertySet);
				// ImageCacheSize is forwarded as given, with no lower or upper limit enforced by
				// the wrapper. Zero or negative values reach the control unchanged.
				ocx.ImageCacheSize = value;
			} 
		}

		[
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(108)
		]
		public virtual System.Int32 ThreadPoolSize
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThreadPoolSize", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ThreadPoolSize;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThreadPoolSize", AxHost.ActiveXInvokeKind.PropertySet);
				// ThreadPoolSize is forwarded the same way. The wrapper creates no threads itself,
				// and any threading behind this value lives in the control.
				ocx.ThreadPoolSize = value;
			} 
		}

		[
		DispId(113), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 TransitionEffect
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("TransitionEffect", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.TransitionEffect;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("TransitionEffect", AxHost.ActiveXInvokeKind.PropertySet);
				// TransitionEffect and TransitionDuration are separate properties. Setting both
				// makes two independent calls into the control.
				ocx.TransitionEffect = value;
			} 
		}

		[
		DispId(114), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 TransitionDuration
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("TransitionDuration", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.TransitionDuration;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("TransitionDuration", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.TransitionDuration = value;
			} 
		}

		[
		DispId(116), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean EnableMultiSelect
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableMultiSelect", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.EnableMultiSelect;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableMultiSelect", AxHost.ActiveXInvokeKind.PropertySet);
				// EnableMultiSelect is a plain flag on the control. The multi-selection calls
				// further down, GetMultiSelectedImagesCount and GetMultiSelectedImages, read the
				// resulting selection.
				ocx.EnableMultiSelect = value;
			} 
		}

		[
		DispId(120), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean MultiSelectionRegion
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("MultiSelectionRegion", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MultiSelectionRegion;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("MultiSelectionRegion", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.MultiSelectionRegion = value;
			} 
		}

		[
		DispId(128), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 MaximumViewX
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("MaximumViewX", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MaximumViewX;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("MaximumViewX", AxHost.ActiveXInvokeKind.PropertySet);
				// MaximumViewX and MaximumViewY have public setters. The wrapper does not compare
				// them with ViewX or ViewY, or clamp either pair against the other.
				ocx.MaximumViewX = value;
			} 
		}

		[
		DispId(129), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 MaximumViewY
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("MaximumViewY", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MaximumViewY;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("MaximumViewY", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.MaximumViewY = value;
			} 
		}

		[
		DispId(131), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean AutoAdjustDPI
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("AutoAdjustDPI", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AutoAdjustDPI;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("AutoAdjustDPI", AxHost.ActiveXInvokeKind.PropertySet);
				// AutoAdjustDPI is forwarded independently of FilteredAdjustDPI and of the dpiX
				// and dpiY values.
				ocx.AutoAdjustDPI = value;
			} 
		}

		[
		DispId(133), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean FilteredAdjustDPI
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("FilteredAdjustDPI", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.FilteredAdjustDPI;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("FilteredAdjustDPI", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.FilteredAdjustDPI = value;
			} 
		}

		[
		ComAliasName("System.Int32"), 
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(134)
		]
		public virtual System.Int32 hWnd
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("hWnd", AxHost.ActiveXInvokeKind.PropertyGet);
				// The window handle is typed as a 32-bit integer, as the ComAliasName says, so it
				// carries the handle's low 32 bits.
				return ocx.hWnd;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("hWnd", AxHost.ActiveXInvokeKind.PropertySet);
				// The setter forwards an Int32 to the control's hWnd member. It does not change
				// the Handle property that Windows Forms keeps for this AxHost.
				ocx.hWnd = value;
			} 
		}

		[
		DispId(137), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean EnableImageCaching
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableImageCaching", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.EnableImageCaching;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableImageCaching", AxHost.ActiveXInvokeKind.PropertySet);
				// EnableImageCaching is separate from ImageCacheSize and ImageCacheUseDisk. The
				// three are set through three distinct calls.
				ocx.EnableImageCaching = value;
			} 
		}

		[
		DispId(139), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 DefautlDitherMethod
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("DefautlDitherMethod", AxHost.ActiveXInvokeKind.PropertyGet);
				// The member name is spelled this way on the COM interface. Renaming it here would
				// break the forwarding call.
				return ocx.DefautlDitherMethod;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("DefautlDitherMethod", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DefautlDitherMethod = value;
			} 
		}

		[
		DispId(140), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean SimplifiedParamsDialogs
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SimplifiedParamsDialogs", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SimplifiedParamsDialogs;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SimplifiedParamsDialogs", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SimplifiedParamsDialogs = value;
			} 
		}

		[
		DispId(142), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.String TWainLog
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("TWainLog", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.TWainLog;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("TWainLog", AxHost.ActiveXInvokeKind.PropertySet);
				// TWainLog is a string passed through unchanged. The wrapper opens no file with
				// it.
				ocx.TWainLog = value;
			} 
		}

		[
		DispId(143), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean MultiSelecting
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("MultiSelecting", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MultiSelecting;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("MultiSelecting", AxHost.ActiveXInvokeKind.PropertySet);
				// MultiSelecting has a setter as well as a getter, so code can write it directly.
				// The wrapper raises no selection event when it does.
				ocx.MultiSelecting = value;
			} 
		}

		[
		DispId(144), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean SoftShadow
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SoftShadow", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SoftShadow;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SoftShadow", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SoftShadow = value;
			} 
		}

		[
		DispId(145), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean EnableAlphaChannel
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableAlphaChannel", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.EnableAlphaChannel;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableAlphaChannel", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.EnableAlphaChannel = value;
			} 
		}

		[
		DispId(146), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean FillThumbnail
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("FillThumbnail", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.FillThumbnail;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("FillThumbnail", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.FillThumbnail = value;
			} 
		}

		[
		DispId(150), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 BackgroundPattern
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("BackgroundPattern", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.BackgroundPattern;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("BackgroundPattern", AxHost.ActiveXInvokeKind.PropertySet);
				// BackgroundPattern is an integer code. GradientEndColor below is a converted
				// Color, and ThumbnailsBackgroundPattern is a separate code for the thumbnails.
				ocx.BackgroundPattern = value;
			} 
		}

		[
		DispId(151), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		ComAliasName("System.UInt32")
		]
		public virtual System.Drawing.Color GradientEndColor
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("GradientEndColor", AxHost.ActiveXInvokeKind.PropertyGet);
				return GetColorFromOleColor(ocx.GradientEndColor);
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("GradientEndColor", AxHost.ActiveXInvokeKind.PropertySet);
				// Same Color-to-OLE conversion as SelectionColor. For example, Color.Blue, with R
				// 0, G 0 and B 255, is sent as 0x00FF0000.
				ocx.GradientEndColor = GetOleColorFromColor(value);
			} 
		}

		[
		DispId(152), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 ThumbnailsBackgroundPattern
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailsBackgroundPattern", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ThumbnailsBackgroundPattern;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailsBackgroundPattern", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ThumbnailsBackgroundPattern = value;
			} 
		}

		[
		DispId(154), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 WallPaperStyle
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("WallPaperStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.WallPaperStyle;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("WallPaperStyle", AxHost.ActiveXInvokeKind.PropertySet);
				// WallPaperStyle is forwarded on its own. WallPaperLoad further down is the method
				// that takes a file name.
				ocx.WallPaperStyle = value;
			} 
		}

		[
		DispId(156), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean SelectOnMouseUp
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SelectOnMouseUp", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelectOnMouseUp;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SelectOnMouseUp", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelectOnMouseUp = value;
			} 
		}

		[
		DispId(158), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean ResetPrinter
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ResetPrinter", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ResetPrinter;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ResetPrinter", AxHost.ActiveXInvokeKind.PropertySet);
				// ResetPrinter is a bool property. ResetPrinterSettings further down is a separate
				// method with no arguments, and setting one does not call the other in this
				// wrapper.
				ocx.ResetPrinter = value;
			} 
		}

		[
		DispId(159), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 DialogsMeasureUnit
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("DialogsMeasureUnit", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DialogsMeasureUnit;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("DialogsMeasureUnit", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DialogsMeasureUnit = value;
			} 
		}

		[
		DispId(155), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean FlatScrollBars
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("FlatScrollBars", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.FlatScrollBars;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("FlatScrollBars", AxHost.ActiveXInvokeKind.PropertySet);
				// FlatScrollBars is forwarded with its own dispatch id, 155, which sits out of
				// numeric order between 154 and 159 and has no effect on behaviour.
				ocx.FlatScrollBars = value;
			} 
		}

		[
		DispId(161), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 ThumbsRounded
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbsRounded", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ThumbsRounded;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbsRounded", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ThumbsRounded = value;
			} 
		}

		[
		DispId(162), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean EnableAdjustOrientation
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableAdjustOrientation", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.EnableAdjustOrientation;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableAdjustOrientation", AxHost.ActiveXInvokeKind.PropertySet);
				// EnableAdjustOrientation and EnableLoadEXIFThumbnails are independent flags, each
				// forwarded by its own call.
				ocx.EnableAdjustOrientation = value;
			} 
		}

		[
		DispId(164), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean EnableLoadEXIFThumbnails
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableLoadEXIFThumbnails", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.EnableLoadEXIFThumbnails;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableLoadEXIFThumbnails", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.EnableLoadEXIFThumbnails = value;
			} 
		}

		[
		DispId(171), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean EnableResamplingOnMinor
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableResamplingOnMinor", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.EnableResamplingOnMinor;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("EnableResamplingOnMinor", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.EnableResamplingOnMinor = value;
			} 
		}

		/// <summary>
		/// The proxy strings are forwarded on each get and set, and none of them is held in a field
		/// of this wrapper.
		/// </summary>
		[
		DispId(173), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.String ProxyAddress
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ProxyAddress", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ProxyAddress;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ProxyAddress", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ProxyAddress = value;
			} 
		}

		[
		DispId(174), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.String ProxyUser
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ProxyUser", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ProxyUser;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ProxyUser", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ProxyUser = value;
			} 
		}

		[
		DispId(175), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.String ProxyPassword
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ProxyPassword", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ProxyPassword;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ProxyPassword", AxHost.ActiveXInvokeKind.PropertySet);
				// The getter above returns the password string exactly as the control supplies it.
				// Nothing in this wrapper masks it.
				ocx.ProxyPassword = value;
			} 
		}

		[
		DispId(176), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 LookAhead
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("LookAhead", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.LookAhead;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("LookAhead", AxHost.ActiveXInvokeKind.PropertySet);
				// LookAhead is an integer forwarded without limits on the managed side.
				ocx.LookAhead = value;
			} 
		}

		[
		DispId(178), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Int32 ThumbnailDisplayFilter
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailDisplayFilter", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ThumbnailDisplayFilter;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailDisplayFilter", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ThumbnailDisplayFilter = value;
			} 
		}

		[
		DispId(180), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean ThumbnailsInternalBorder
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailsInternalBorder", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ThumbnailsInternalBorder;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailsInternalBorder", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ThumbnailsInternalBorder = value;
			} 
		}

		[
		DispId(181), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.String ThumbnailsInternalBorderColor
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailsInternalBorderColor", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ThumbnailsInternalBorderColor;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ThumbnailsInternalBorderColor", AxHost.ActiveXInvokeKind.PropertySet);
				// A string color, like ThumbnailsBorderColor. No conversion to or from
				// System.Drawing.Color takes place.
				ocx.ThumbnailsInternalBorderColor = value;
			} 
		}

		[
		DispId(182), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.String HighlightColor
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("HighlightColor", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HighlightColor;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("HighlightColor", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HighlightColor = value;
			} 
		}

		[
		DispId(183), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.String HighlightTextColor
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("HighlightTextColor", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HighlightTextColor;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("HighlightTextColor", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HighlightTextColor = value;
			} 
		}

		/// <summary>
		/// PrinterIndex is hidden from the Properties window and from generated code, so it is only
		/// set at run time. Nothing in the wrapper checks it against PrintersCount.
		/// </summary>
		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(206)
		]
		public virtual System.Int32 PrinterIndex
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrinterIndex", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PrinterIndex;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrinterIndex", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.PrinterIndex = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(207)
		]
		public virtual System.Int32 PrintersCount
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintersCount", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PrintersCount;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintersCount", AxHost.ActiveXInvokeKind.PropertySet);
				// PrintersCount declares a setter as well as a getter, so it can be assigned from
				// code. What an assignment does depends entirely on the control.
				ocx.PrintersCount = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(210)
		]
		public virtual System.Boolean Printing
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Printing", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Printing;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("Printing", AxHost.ActiveXInvokeKind.PropertySet);
				// Printing can be written as well as read. BeginPrint, EndPrint and PrintAbort
				// further down are separate method calls, and the wrapper does not tie them to
				// this flag.
				ocx.Printing = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(212)
		]
		public virtual System.Int32 PrintOrientation
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintOrientation", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PrintOrientation;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintOrientation", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.PrintOrientation = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(213)
		]
		public virtual System.Int32 PrintPageHeight
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintPageHeight", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PrintPageHeight;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintPageHeight", AxHost.ActiveXInvokeKind.PropertySet);
				// PrintPageHeight and PrintPageWidth are read and written as separate integers,
				// with no unit conversion in the wrapper.
				ocx.PrintPageHeight = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(214)
		]
		public virtual System.Int32 PrintPageWidth
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintPageWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PrintPageWidth;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintPageWidth", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.PrintPageWidth = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(215)
		]
		public virtual System.Int32 PrintPageNumber
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintPageNumber", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PrintPageNumber;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintPageNumber", AxHost.ActiveXInvokeKind.PropertySet);
				// PrintPageNumber has a setter. The wrapper does not adjust it when PrintNewPage
				// is called.
				ocx.PrintPageNumber = value;
			} 
		}

		[
		DispId(220), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean SelectionAntialiased
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SelectionAntialiased", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelectionAntialiased;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("SelectionAntialiased", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelectionAntialiased = value;
			} 
		}

		[
		DispId(221), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean LoadIconOnUnknownFormat
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("LoadIconOnUnknownFormat", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.LoadIconOnUnknownFormat;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("LoadIconOnUnknownFormat", AxHost.ActiveXInvokeKind.PropertySet);
				// LoadIconOnUnknownFormat is a plain flag forwarded as is, like
				// AllowMalformedPages below.
				ocx.LoadIconOnUnknownFormat = value;
			} 
		}

		[
		DispId(235), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean AllowMalformedPages
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("AllowMalformedPages", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowMalformedPages;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("AllowMalformedPages", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowMalformedPages = value;
			} 
		}

		[
		DispId(236), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean ImageCacheUseDisk
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ImageCacheUseDisk", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ImageCacheUseDisk;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ImageCacheUseDisk", AxHost.ActiveXInvokeKind.PropertySet);
				// ImageCacheUseDisk is forwarded independently of SetTempPath, which is the method
				// further down that takes a folder path.
				ocx.ImageCacheUseDisk = value;
			} 
		}

		[
		DispId(237), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public virtual System.Boolean UseDefaultFileExists
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("UseDefaultFileExists", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.UseDefaultFileExists;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("UseDefaultFileExists", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.UseDefaultFileExists = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(243)
		]
		public virtual System.Int32 PrintDPIX
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintDPIX", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PrintDPIX;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintDPIX", AxHost.ActiveXInvokeKind.PropertySet);
				// PrintDPIX and PrintDPIY are separate from the screen dpiX and dpiY properties.
				// Each pair has its own dispatch ids.
				ocx.PrintDPIX = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(244)
		]
		public virtual System.Int32 PrintDPIY
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintDPIY", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PrintDPIY;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintDPIY", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.PrintDPIY = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(245)
		]
		public virtual System.Int32 PrintPhysicalPageWidth
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintPhysicalPageWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PrintPhysicalPageWidth;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintPhysicalPageWidth", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.PrintPhysicalPageWidth = value;
			} 
		}

		[
		Browsable(false), 
		DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), 
		DispId(246)
		]
		public virtual System.Int32 PrintPhysicalPageHeight
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintPhysicalPageHeight", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PrintPhysicalPageHeight;
			} 
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("PrintPhysicalPageHeight", AxHost.ActiveXInvokeKind.PropertySet);
				// The last forwarded property. Like the others it stores nothing locally, so every
				// read after a write asks the control again.
				ocx.PrintPhysicalPageHeight = value;
			} 
		}

		//event OnProgress

		public event IImageEnMultiXEvents_OnProgressEventHandler OnProgress;
		/// <summary>
		/// Called by the event multicaster when the control fires the event. It does nothing when
		/// no handler is attached. The other RaiseOn… methods follow the same pattern.
		/// </summary>
		internal void RaiseOnOnProgress(object sender, IImageEnMultiXEvents_OnProgressEvent e)
		{
			if (OnProgress != null)
				OnProgress(sender, e);
		}

		//event OnViewChange

		public event IImageEnMultiXEvents_OnViewChangeEventHandler OnViewChange;
		/// <summary>
		/// Each event field is a multicast delegate. Handlers run one after another in subscription
		/// order on the thread that called this method, and an exception from one handler stops the
		/// ones after it.
		/// </summary>
		internal void RaiseOnOnViewChange(object sender, IImageEnMultiXEvents_OnViewChangeEvent e)
		{
			if (OnViewChange != null)
				OnViewChange(sender, e);
		}

		//event OnImageSelect

		public event IImageEnMultiXEvents_OnImageSelectEventHandler OnImageSelect;
		/// <summary>
		/// sender is passed through as received and is not replaced with this control, so handlers
		/// see whatever object the caller supplied.
		/// </summary>
		internal void RaiseOnOnImageSelect(object sender, IImageEnMultiXEvents_OnImageSelectEvent e)
		{
			if (OnImageSelect != null)
				OnImageSelect(sender, e);
		}

		//event OnDrawProgress

		public event IImageEnMultiXEvents_OnDrawProgressEventHandler OnDrawProgress;
		internal void RaiseOnOnDrawProgress(object sender, IImageEnMultiXEvents_OnDrawProgressEvent e)
		{
			// The arguments object is handed on unchanged, so every attached handler sees the same
			// instance.
			if (OnDrawProgress != null)
				OnDrawProgress(sender, e);
		}

		//event OnClick

		public event EventHandler OnClick;
		/// <summary>
		/// The control's click events are exposed under their own names, with plain EventArgs and
		/// no position data.
		/// </summary>
		internal void RaiseOnOnClick(object sender, System.EventArgs e)
		{
			if (OnClick != null)
				OnClick(sender, e);
		}

		//event OnDblClick

		public event EventHandler OnDblClick;
		internal void RaiseOnOnDblClick(object sender, System.EventArgs e)
		{
			// OnDblClick uses the plain EventHandler type, so handlers receive the EventArgs
			// passed in and no extra data.
			if (OnDblClick != null)
				OnDblClick(sender, e);
		}

		//event OnKeyPress

		public event IImageEnMultiXEvents_OnKeyPressEventHandler OnKeyPress;
		internal void RaiseOnOnKeyPress(object sender, IImageEnMultiXEvents_OnKeyPressEvent e)
		{
			// OnKeyPress is a separate event from Control.KeyPress. Handlers attached to the
			// Windows Forms KeyPress event are not called from here.
			if (OnKeyPress != null)
				OnKeyPress(sender, e);
		}

		//event OnMouseDown

		public event IImageEnMultiXEvents_OnMouseDownEventHandler OnMouseDown;
		internal void RaiseOnOnMouseDown(object sender, IImageEnMultiXEvents_OnMouseDownEvent e)
		{
			// OnMouseDown, OnMouseMove and OnMouseUp are separate from Control.MouseDown,
			// MouseMove and MouseUp. Only handlers on these fields run when these methods are
			// called.
			if (OnMouseDown != null)
				OnMouseDown(sender, e);
		}

		//event OnMouseMove

		public event IImageEnMultiXEvents_OnMouseMoveEventHandler OnMouseMove;
		internal void RaiseOnOnMouseMove(object sender, IImageEnMultiXEvents_OnMouseMoveEvent e)
		{
			if (OnMouseMove != null)
				OnMouseMove(sender, e);
		}

		//event OnMouseUp

		public event IImageEnMultiXEvents_OnMouseUpEventHandler OnMouseUp;
		internal void RaiseOnOnMouseUp(object sender, IImageEnMultiXEvents_OnMouseUpEvent e)
		{
			if (OnMouseUp != null)
				OnMouseUp(sender, e);
		}

		//event OnImageDeselect

		public event IImageEnMultiXEvents_OnImageDeselectEventHandler OnImageDeselect;
		internal void RaiseOnOnImageDeselect(object sender, IImageEnMultiXEvents_OnImageDeselectEvent e)
		{
			if (OnImageDeselect != null)
				OnImageDeselect(sender, e);
		}

		//event OnFinishWork

		public event EventHandler OnFinishWork;
		internal void RaiseOnOnFinishWork(object sender, System.EventArgs e)
		{
			// OnFinishWork uses plain EventArgs. A handler learns only that the event happened,
			// with no details attached.
			if (OnFinishWork != null)
				OnFinishWork(sender, e);
		}

		//event OnImageDraw

		public event IImageEnMultiXEvents_OnImageDrawEventHandler OnImageDraw;
		internal void RaiseOnOnImageDraw(object sender, IImageEnMultiXEvents_OnImageDrawEvent e)
		{
			if (OnImageDraw != null)
				OnImageDraw(sender, e);
		}

		//event OnBeforeImageDraw

		public event IImageEnMultiXEvents_OnBeforeImageDrawEventHandler OnBeforeImageDraw;
		internal void RaiseOnOnBeforeImageDraw(object sender, IImageEnMultiXEvents_OnBeforeImageDrawEvent e)
		{
			// OnBeforeImageDraw and OnImageDraw are independent events. Raising one does not raise
			// the other.
			if (OnBeforeImageDraw != null)
				OnBeforeImageDraw(sender, e);
		}


		public virtual void TWainSourceSettingsSave(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("TWainSourceSettingsSave", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Methods pass MethodInvoke as the access kind, so the exception identifies a method
			// call rather than a property get or set.
			ocx.TWainSourceSettingsSave(fileName);
		}

		public virtual void LoadImagesFromStream(ImageEnXLibrary.IEStream source, System.Int32 format)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadImagesFromStream", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The IEStream object is handed to the control as given, and the wrapper does not
			// open, rewind or close it.
			ocx.LoadImagesFromStream(source, format);
		}

		public virtual void SaveImagesToStream(ImageEnXLibrary.IEStream dest, System.Int32 format)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveImagesToStream", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SaveImagesToStream(dest, format);
		}

		public virtual void DisplayImageAt(System.Int32 imageIndex, System.Int32 x, System.Int32 y)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("DisplayImageAt", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The index and coordinates are forwarded without checks, so an image index outside 0
			// to ImageCount minus one reaches the control unchanged.
			ocx.DisplayImageAt(imageIndex, x, y);
		}

		public virtual System.Int32 AppendSplit(ImageEnXLibrary.ImageEnX sourceGrid, System.Int32 cellWidth, System.Int32 cellHeight)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("AppendSplit", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Overload that passes 0 as maxCount. Whatever 0 means is decided by the control.
			return ocx.AppendSplit(sourceGrid, cellWidth, cellHeight, 0);
		}

		public virtual System.Int32 AppendSplit(ImageEnXLibrary.ImageEnX sourceGrid, System.Int32 cellWidth, System.Int32 cellHeight, System.Int32 maxCount)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("AppendSplit", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The Int32 result comes back directly from the control, and the wrapper attaches no
			// meaning to it.
			return ocx.AppendSplit(sourceGrid, cellWidth, cellHeight, maxCount);
		}

		public virtual void SetImageRect(System.Int32 idx, ImageEnXLibrary.ImageEnX srcImage, System.Int32 x1, System.Int32 y1, System.Int32 x2, System.Int32 y2)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetImageRect", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The two corner points go to the control as given. The wrapper neither orders them,
			// with x1 below x2, nor clamps them to the source image.
			ocx.SetImageRect(idx, srcImage, x1, y1, x2, y2);
		}

		public virtual void FillFromDirectory4(System.String directory)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("FillFromDirectory4", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Overload that supplies the defaults directly: unknown formats allowed, no excluded
			// extensions, no format detection.
			Object[] _p= new Object[]{(Object)directory, (Object)true, (Object)"", (Object)false};
			// The call goes through reflection on the interface instead of a direct call. Any
			// exception the control raises therefore arrives wrapped in TargetInvocationException,
			// unlike the four-argument overload. GetMethod by name alone also needs the interface
			// to declare exactly one member with this name.
			typeof(ImageEnXLibrary.IImageEnMultiX).GetMethod("FillFromDirectory4").Invoke(ocx, _p);
		}

		public virtual void FillFromDirectory4(System.String directory, System.Boolean allowUnknownFormats, System.String excludeExtensions, System.Boolean detectFileFormat)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("FillFromDirectory4", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The direct call to the interface method lets exceptions from the control surface
			// without a TargetInvocationException wrapper.
			ocx.FillFromDirectory4(directory, allowUnknownFormats, excludeExtensions, detectFileFormat);
		}

		public virtual void SaveSnapshot2(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveSnapshot2", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Defaults: cache saved, not compressed, parameters not saved.
			ocx.SaveSnapshot2(fileName, true, false, false);
		}

		public virtual void SaveSnapshot2(System.String fileName, System.Boolean saveCache, System.Boolean compressed, System.Boolean saveParams)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveSnapshot2", AxHost.ActiveXInvokeKind.MethodInvoke);
			// All four arguments pass straight through. The one-argument overload above is this
			// call with true, false, false.
			ocx.SaveSnapshot2(fileName, saveCache, compressed, saveParams);
		}

		public virtual void IOPropertySaveToFile(System.Int32 imageIndex, System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IOPropertySaveToFile", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The IOProperty save and load calls take an image index first, so the same file or
			// stream call can target any image in the list.
			ocx.IOPropertySaveToFile(imageIndex, fileName);
		}

		public virtual void IOPropertyLoadFromFile(System.Int32 imageIndex, System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IOPropertyLoadFromFile", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.IOPropertyLoadFromFile(imageIndex, fileName);
		}

		public virtual void IOPropertySaveToStream(System.Int32 imageIndex, ImageEnXLibrary.IEStream stream)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IOPropertySaveToStream", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.IOPropertySaveToStream(imageIndex, stream);
		}

		public virtual void IOPropertyLoadFromStream(System.Int32 imageIndex, ImageEnXLibrary.IEStream stream)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IOPropertyLoadFromStream", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.IOPropertyLoadFromStream(imageIndex, stream);
		}

		public virtual void SaveToFileTIFF2(System.String fileName, System.Boolean saveSelected)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveToFileTIFF2", AxHost.ActiveXInvokeKind.MethodInvoke);
			// saveSelected is forwarded as is. SaveToFileTIFF further down takes only a file name.
			ocx.SaveToFileTIFF2(fileName, saveSelected);
		}

		/// <summary>
		/// The buffer is passed as a 32-bit integer address, so the caller must keep the memory
		/// valid and pinned for the whole call. The size is in bytes. This overload passes 0 as the
		/// format.
		/// </summary>
		public virtual void LoadFromBuffer(System.Int32 buffer, System.Int32 bufferSize)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromBuffer", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.LoadFromBuffer(buffer, bufferSize, 0);
		}

		public virtual void LoadFromBuffer(System.Int32 buffer, System.Int32 bufferSize, System.Int32 format)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromBuffer", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The address and size go straight to the control. The wrapper neither reads the
			// memory nor checks that bufferSize matches it.
			ocx.LoadFromBuffer(buffer, bufferSize, format);
		}

		public virtual void ResetPrinterSettings()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("ResetPrinterSettings", AxHost.ActiveXInvokeKind.MethodInvoke);
			// ResetPrinterSettings takes no arguments and returns nothing. Any result shows only
			// through the printer properties read afterwards.
			ocx.ResetPrinterSettings();
		}

		public virtual void SetPrintTitle(System.String title)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetPrintTitle", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetPrintTitle(title);
		}

		public virtual void PrintImages()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrintImages", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Default layout: a 2 by 2 grid with 0.5 spacing, all images rather than only the
			// selected ones, zero margins, with box and text but no shadow.
			ocx.PrintImages(2, 2, 0.5, 0.5, false, 0, 0, 0, 0, true, true, false);
		}

		public virtual void PrintImages(System.Int32 columns, System.Int32 rows, System.Double horizSpace, System.Double vertSpace, System.Boolean printSelected, System.Double marginLeft, System.Double marginTop, System.Double marginRight, System.Double marginBottom, System.Boolean drawBox, System.Boolean drawText, System.Boolean drawShadow)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrintImages", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Twelve arguments are forwarded by position. Swapping two doubles of the same type,
			// such as marginLeft and marginTop, still compiles, so the order here must match the
			// interface exactly.
			ocx.PrintImages(columns, rows, horizSpace, vertSpace, printSelected, marginLeft, marginTop, marginRight, marginBottom, drawBox, drawText, drawShadow);
		}

		public virtual void MoveSelectedImagesTo(System.Int32 beforeImage)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("MoveSelectedImagesTo", AxHost.ActiveXInvokeKind.MethodInvoke);
			// beforeImage is forwarded without a range check. The selection it acts on is whatever
			// the control holds at the time of the call.
			ocx.MoveSelectedImagesTo(beforeImage);
		}

		public virtual void FillFromDirectory2(System.String directory)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("FillFromDirectory2", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Defaults to allowing unknown formats.
			ocx.FillFromDirectory2(directory, true);
		}

		public virtual void FillFromDirectory2(System.String directory, System.Boolean allowUnknownFormats)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("FillFromDirectory2", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Both arguments pass straight through. The one-argument overload above sends true for
			// allowUnknownFormats.
			ocx.FillFromDirectory2(directory, allowUnknownFormats);
		}

		public virtual void AppendImage2(System.Int32 width, System.Int32 height, System.Int32 pixelFormat)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("AppendImage2", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The three integers are forwarded as given, and the wrapper does not check
			// pixelFormat against any list.
			ocx.AppendImage2(width, height, pixelFormat);
		}

		public virtual void BeginSelectImages()
		{
			// Opens a batch of selection changes. Close it with EndSelectImages.
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("BeginSelectImages", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The wrapper does not count how many Begin calls are open, so nesting and matching
			// are left to the caller and the control.
			ocx.BeginSelectImages();
		}

		public virtual void EndSelectImages()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("EndSelectImages", AxHost.ActiveXInvokeKind.MethodInvoke);
			// If code between BeginSelectImages and this call throws, only a try/finally in the
			// caller ensures that EndSelectImages still runs.
			ocx.EndSelectImages();
		}

		public virtual void ClearImageCache(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("ClearImageCache", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ClearImageCache(idx);
		}

		public virtual System.Boolean IsVisible(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IsVisible", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Returns the control's bool for the given index. No cached result is kept, so each
			// call asks the control again.
			return ocx.IsVisible(idx);
		}

		public virtual void PrepareSpaceFor(System.Int32 width, System.Int32 height, System.Int32 bitCount, System.Int32 imageCount)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrepareSpaceFor", AxHost.ActiveXInvokeKind.MethodInvoke);
			// width, height, bitCount and imageCount are forwarded with no multiplication or
			// overflow check in the wrapper.
			ocx.PrepareSpaceFor(width, height, bitCount, imageCount);
		}

		public virtual void FillFromDirectory3(System.String directory)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("FillFromDirectory3", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Reflection call with defaults: unknown formats not allowed and no excluded
			// extensions. Exceptions arrive wrapped in TargetInvocationException. Note that this
			// default for unknown formats differs from the FillFromDirectory2 and
			// FillFromDirectory4 defaults, which pass true.
			Object[] _p= new Object[]{(Object)directory, (Object)false, (Object)""};
			typeof(ImageEnXLibrary.IImageEnMultiX).GetMethod("FillFromDirectory3").Invoke(ocx, _p);
		}

		public virtual void FillFromDirectory3(System.String directory, System.Boolean allowUnknownFormats, System.String excludeExtensions)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("FillFromDirectory3", AxHost.ActiveXInvokeKind.MethodInvoke);
			// A direct call, unlike the one-argument overload, which goes through reflection and
			// passes false for allowUnknownFormats.
			ocx.FillFromDirectory3(directory, allowUnknownFormats, excludeExtensions);
		}

		public virtual void SaveToFileICO(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveToFileICO", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SaveToFileICO(fileName);
		}

		public virtual void LoadFromFileICO(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromFileICO", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.LoadFromFileICO(fileName);
		}

		public virtual System.Int32 RemoveBlankPages(System.Double tolerance, System.Boolean complete, System.Boolean leftToRight)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("RemoveBlankPages", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The returned Int32 comes from the control unchanged. The tolerance is a double
			// passed as is.
			return ocx.RemoveBlankPages(tolerance, complete, leftToRight);
		}

		public virtual void AppendImage3(System.String fileName, ref System.Int32 value)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("AppendImage3", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The value is passed by reference, so the control can write a result back into the
			// caller's variable.
			ocx.AppendImage3(fileName, ref value);
		}

		public virtual System.Boolean SetImageFromFile2(System.Int32 idx, System.String fileName, System.Int32 sourceImageIndex)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetImageFromFile2", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Three arguments are forwarded in order: the target index, the file name, and the
			// index of the image inside that file.
			return ocx.SetImageFromFile2(idx, fileName, sourceImageIndex);
		}

		public virtual void TWainSourceSettingsLoad(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("TWainSourceSettingsLoad", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.TWainSourceSettingsLoad(fileName);
		}

		public virtual System.String IOPropertyDICOMGetTagString(System.Int32 imageIndex, System.Int32 tagIndex)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IOPropertyDICOMGetTagString", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Returns the control's string for the tag at tagIndex. IOPropertyDICOMIndexOf below
			// turns a group and element pair into such an index.
			return ocx.IOPropertyDICOMGetTagString(imageIndex, tagIndex);
		}

		public virtual System.Int32 IOPropertyDICOMIndexOf(System.Int32 imageIndex, System.Int32 group, System.Int32 element)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IOPropertyDICOMIndexOf", AxHost.ActiveXInvokeKind.MethodInvoke);
			// group and element are passed as separate Int32 values, and the result can be fed as
			// tagIndex to IOPropertyDICOMGetTagString or IOPropertyDICOMDeleteTag.
			return ocx.IOPropertyDICOMIndexOf(imageIndex, group, element);
		}

		public virtual void LoadFromFileDICOM(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromFileDICOM", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.LoadFromFileDICOM(fileName);
		}

		public virtual void GetImageToFile(System.Int32 imageIndex, System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageToFile", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.GetImageToFile(imageIndex, fileName);
		}

		public virtual void LoadFromFileFormat(System.String fileName, System.Int32 fileFormat)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromFileFormat", AxHost.ActiveXInvokeKind.MethodInvoke);
			// fileFormat is a raw integer code forwarded unchanged. LoadFromFileAuto below takes
			// no format argument.
			ocx.LoadFromFileFormat(fileName, fileFormat);
		}

		public virtual void LoadFromFileAuto(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromFileAuto", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.LoadFromFileAuto(fileName);
		}

		public virtual void PrintImagePos(System.Int32 imageIndex, System.Double x, System.Double y, System.Double width, System.Double height)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrintImagePos", AxHost.ActiveXInvokeKind.MethodInvoke);
			// A gamma of 1.0 leaves print tones unchanged.
			ocx.PrintImagePos(imageIndex, x, y, width, height, 1.0);
		}

		public virtual void PrintImagePos(System.Int32 imageIndex, System.Double x, System.Double y, System.Double width, System.Double height, System.Double gammaCorrection)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrintImagePos", AxHost.ActiveXInvokeKind.MethodInvoke);
			// All six values are forwarded. The shorter overload above is this call with a
			// gammaCorrection of 1.0.
			ocx.PrintImagePos(imageIndex, x, y, width, height, gammaCorrection);
		}

		public virtual void PrintImage(System.Int32 imageIndex)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrintImage", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Default margins of 1.0 on every side, position, size and mode codes of 1, no
			// specific size, and a gamma of 1.0.
			ocx.PrintImage(imageIndex, 1.0, 1.0, 1.0, 1.0, 1, 1, 1, 0.0, 0.0, 1.0);
		}

		public virtual void PrintImage(System.Int32 imageIndex, System.Double marginLeft, System.Double marginTop, System.Double marginRight, System.Double marginBottom, System.Int32 verticalPos, System.Int32 horizontalPos, System.Int32 size, System.Double specWidth, System.Double specHeight, System.Double gammaCorrection)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrintImage", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Eleven arguments are forwarded by position. The one-argument overload above fills
			// them with 1.0 margins, codes 1, 1 and 1, sizes 0.0 and 0.0, and a gamma of 1.0.
			ocx.PrintImage(imageIndex, marginLeft, marginTop, marginRight, marginBottom, verticalPos, horizontalPos, size, specWidth, specHeight, gammaCorrection);
		}

		public virtual void BeginPrint()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("BeginPrint", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Starts a print job. Image printing calls and PrintNewPage belong between this call
			// and EndPrint, and PrintAbort cancels the job.
			ocx.BeginPrint();
		}

		public virtual void EndPrint()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("EndPrint", AxHost.ActiveXInvokeKind.MethodInvoke);
			// EndPrint takes no arguments. The wrapper keeps no print-job flag, so calling it
			// without a prior BeginPrint goes straight to the control.
			ocx.EndPrint();
		}

		public virtual void PrintAbort()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrintAbort", AxHost.ActiveXInvokeKind.MethodInvoke);
			// PrintAbort is forwarded the same way as EndPrint, with no state check in the
			// wrapper.
			ocx.PrintAbort();
		}

		public virtual System.Boolean PrinterSetup()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrinterSetup", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Returns the control's bool. The wrapper does not refresh PrinterIndex or any other
			// property after the call.
			return ocx.PrinterSetup();
		}

		public virtual System.String PrintersGetName(System.Int32 index)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrintersGetName", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The index goes to the control without comparison against PrintersCount.
			return ocx.PrintersGetName(index);
		}

		public virtual void PrintNewPage()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrintNewPage", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.PrintNewPage();
		}

		public virtual void CreateMorphingSequence(ImageEnXLibrary.ImageEnX source, ImageEnXLibrary.ImageEnX target, System.Int32 framesCount)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("CreateMorphingSequence", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Both ImageEnX objects are passed to the control as given, and framesCount is not
			// range-checked.
			ocx.CreateMorphingSequence(source, target, framesCount);
		}

		public virtual void Sort(System.Int32 mode)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("Sort", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Sorts ascending by default.
			ocx.Sort(mode, true);
		}

		public virtual void Sort(System.Int32 mode, System.Boolean ascend)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("Sort", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Both arguments pass straight through. The one-argument overload above sends true for
			// ascend.
			ocx.Sort(mode, ascend);
		}

		public virtual System.String ExecuteOpenDialog2()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("ExecuteOpenDialog2", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Reflection call with defaults: no initial folder or file, animation on, filter index
			// 1, no extra filters, single selection. The result is cast to string, and exceptions
			// arrive wrapped in TargetInvocationException.
			Object[] _p= new Object[]{(Object)"", (Object)"", (Object)true, (Object)1, (Object)"", (Object)false};
			// A null result from Invoke casts to a null string without throwing, because string is
			// a reference type.
			return (System.String) typeof(ImageEnXLibrary.IImageEnMultiX).GetMethod("ExecuteOpenDialog2").Invoke(ocx, _p);
		}

		public virtual System.String ExecuteOpenDialog2(System.String initialDir, System.String initialFileName, System.Boolean alwaysAnimate, System.Int32 filterIndex, System.String extendedFilters, System.Boolean multiSelect)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("ExecuteOpenDialog2", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The direct call returns the control's string unchanged, with no
			// TargetInvocationException wrapping.
			return ocx.ExecuteOpenDialog2(initialDir, initialFileName, alwaysAnimate, filterIndex, extendedFilters, multiSelect);
		}

		public virtual void LoadFromFiles(System.String fileNames)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromFiles", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Defaults: no format auto-detection and no deferred loading.
			ocx.LoadFromFiles(fileNames, false, false);
		}

		public virtual void LoadFromFiles(System.String fileNames, System.Boolean autoDetect, System.Boolean loadWhenViewed)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromFiles", AxHost.ActiveXInvokeKind.MethodInvoke);
			// fileNames is one string passed through as is, and the wrapper does not split it into
			// separate names.
			ocx.LoadFromFiles(fileNames, autoDetect, loadWhenViewed);
		}

		public virtual System.String GetPPParameter(System.String prop)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetPPParameter", AxHost.ActiveXInvokeKind.MethodInvoke);
			// GetPPParameter and SetPPParameter take property names as strings. A misspelled name
			// is not caught at compile time and reaches the control as typed.
			return ocx.GetPPParameter(prop);
		}

		public virtual void PPParameterLoad(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("PPParameterLoad", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.PPParameterLoad(fileName);
		}

		public virtual void PPParameterSave(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("PPParameterSave", AxHost.ActiveXInvokeKind.MethodInvoke);
			// PPParameterSave and PPParameterLoad take a file name only and pass it unchanged.
			ocx.PPParameterSave(fileName);
		}

		public virtual void SetPPParameter(System.String prop, System.String value)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetPPParameter", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetPPParameter(prop, value);
		}

		public virtual void SaveSnapshot(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveSnapshot", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Defaults: cache saved, not compressed.
			ocx.SaveSnapshot(fileName, true, false);
		}

		public virtual void SaveSnapshot(System.String fileName, System.Boolean saveCache, System.Boolean compressed)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveSnapshot", AxHost.ActiveXInvokeKind.MethodInvoke);
			// All three arguments are forwarded. SaveSnapshot2 above takes an extra saveParams
			// flag.
			ocx.SaveSnapshot(fileName, saveCache, compressed);
		}

		public virtual void LoadSnapshot(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadSnapshot", AxHost.ActiveXInvokeKind.MethodInvoke);
			// LoadSnapshot takes only the file name and has no overload with options.
			ocx.LoadSnapshot(fileName);
		}

		public virtual void IOPropertyDICOMClear(System.Int32 imageIndex)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IOPropertyDICOMClear", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.IOPropertyDICOMClear(imageIndex);
		}

		public virtual System.Int32 IOPropertyDICOMCount(System.Int32 imageIndex)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IOPropertyDICOMCount", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Returns the control's count for the given image. Together with the tag calls it
			// allows a loop over tag indexes from 0 to the count minus one.
			return ocx.IOPropertyDICOMCount(imageIndex);
		}

		public virtual void IOPropertyDICOMDeleteTag(System.Int32 imageIndex, System.Int32 tagIndex)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IOPropertyDICOMDeleteTag", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The tag index is forwarded without a check against IOPropertyDICOMCount.
			ocx.IOPropertyDICOMDeleteTag(imageIndex, tagIndex);
		}

		public virtual System.Boolean DoPrintPreviewDialog()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("DoPrintPreviewDialog", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Reflection call with an empty task name, no annotations and an empty caption. The
			// returned object is unboxed to bool.
			Object[] _p= new Object[]{(Object)"", (Object)false, (Object)""};
			// The cast unboxes the object that Invoke returns. It needs a boxed Boolean and throws
			// if Invoke returns null or another type.
			return (System.Boolean) typeof(ImageEnXLibrary.IImageEnMultiX).GetMethod("DoPrintPreviewDialog").Invoke(ocx, _p);
		}

		public virtual System.Boolean DoPrintPreviewDialog(System.String taskName, System.Boolean printAnnotations, System.String caption)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("DoPrintPreviewDialog", AxHost.ActiveXInvokeKind.MethodInvoke);
			// A direct call, so exceptions from the control arrive without a
			// TargetInvocationException wrapper, unlike the overload above.
			return ocx.DoPrintPreviewDialog(taskName, printAnnotations, caption);
		}

		/// <summary>
		/// Colors are raw 32-bit values here and are not converted from System.Drawing.Color.
		/// </summary>
		public virtual void SetPresetThumbnailFrame(System.Int32 presetIndex, System.UInt32 unSelectedColor, System.UInt32 selectedColor)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetPresetThumbnailFrame", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetPresetThumbnailFrame(presetIndex, unSelectedColor, selectedColor);
		}

		public virtual void LoadFromFileOnDemand(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromFileOnDemand", AxHost.ActiveXInvokeKind.MethodInvoke);
			// LoadFromFileOnDemand takes only the file name and passes it unchanged.
			ocx.LoadFromFileOnDemand(fileName);
		}

		public virtual void SetThumbnailTextTruncSide(System.Int32 idx, System.Int32 position, System.Int32 truncSide)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetThumbnailTextTruncSide", AxHost.ActiveXInvokeKind.MethodInvoke);
			// idx, position and truncSide are forwarded as raw integers, in the same order as
			// SetThumbnailTextCaption and SetThumbnailTextFont.
			ocx.SetThumbnailTextTruncSide(idx, position, truncSide);
		}

		public virtual void SetFocus()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetFocus", AxHost.ActiveXInvokeKind.MethodInvoke);
			// SetFocus forwards to the control's own method. It is a separate member from
			// Control.Focus, which this class does not override.
			ocx.SetFocus();
		}

		public virtual void CopyToImageEnX(System.Int32 index, ImageEnXLibrary.ImageEnX target)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("CopyToImageEnX", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The target ImageEnX is passed as is. CopyFromImageEnX below takes the same arguments
			// with the copy going the other way.
			ocx.CopyToImageEnX(index, target);
		}

		public virtual void CopyFromImageEnX(System.Int32 index, ImageEnXLibrary.ImageEnX source)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("CopyFromImageEnX", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.CopyFromImageEnX(index, source);
		}

		public virtual void ReloadImage(System.Int32 index)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("ReloadImage", AxHost.ActiveXInvokeKind.MethodInvoke);
			// ReloadImage forwards the index only, and the wrapper does not touch the file name
			// stored for it.
			ocx.ReloadImage(index);
		}

		public virtual void LoadCursorFromFile(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadCursorFromFile", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.LoadCursorFromFile(fileName);
		}

		public virtual void LoadFromURL(System.String uRL)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromURL", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The string is forwarded unchanged. The wrapper opens no network connection of its
			// own.
			ocx.LoadFromURL(uRL);
		}

		public virtual void DuplicateCompressionInfo()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("DuplicateCompressionInfo", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.DuplicateCompressionInfo();
		}

		public virtual System.Boolean WIAShowDialog()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("WIAShowDialog", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Returns the control's bool and has no overload with options.
			return ocx.WIAShowDialog();
		}

		public virtual System.String GetThumbnailTextCaption(System.Int32 idx, System.Int32 position)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetThumbnailTextCaption", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetThumbnailTextCaption(idx, position);
		}

		public virtual void FillFromDirectory(System.String directory)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("FillFromDirectory", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The one-argument FillFromDirectory calls the control's own single-parameter method
			// directly. The wrapper supplies no defaults here, unlike FillFromDirectory2 to 4.
			ocx.FillFromDirectory(directory);
		}

		public virtual void WallPaperLoad(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("WallPaperLoad", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.WallPaperLoad(fileName);
		}

		public virtual System.Int32 GetMultiSelectedImages(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetMultiSelectedImages", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The argument is a position in the multi-selection list, from 0 up to
			// GetMultiSelectedImagesCount() minus one. The result is an image index.
			return ocx.GetMultiSelectedImages(idx);
		}

		public virtual System.Int32 GetMultiSelectedImagesCount()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetMultiSelectedImagesCount", AxHost.ActiveXInvokeKind.MethodInvoke);
			// For example, with n = GetMultiSelectedImagesCount(), a loop from 0 to n minus one
			// calling GetMultiSelectedImages(i) visits every selected entry. When n is 0 the loop
			// body never runs.
			return ocx.GetMultiSelectedImagesCount();
		}

		public virtual void UnSelectImage(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("UnSelectImage", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.UnSelectImage(idx);
		}

		public virtual void DeleteSelectedImages()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("DeleteSelectedImages", AxHost.ActiveXInvokeKind.MethodInvoke);
			// DeleteSelectedImages takes no arguments and acts on the control's current selection.
			// Wrapping earlier selection changes in BeginSelectImages and EndSelectImages does not
			// change that.
			ocx.DeleteSelectedImages();
		}

		public virtual System.Int32 GetImageOriginalWidth(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageOriginalWidth", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetImageOriginalWidth(idx);
		}

		public virtual System.Int32 GetImageOriginalHeight(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageOriginalHeight", AxHost.ActiveXInvokeKind.MethodInvoke);
			// GetImageOriginalWidth and GetImageOriginalHeight are separate calls from
			// GetImageWidth and GetImageHeight further down, each with its own interface member.
			return ocx.GetImageOriginalHeight(idx);
		}

		public virtual System.String ExecuteOpenDialog()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("ExecuteOpenDialog", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Reflection call with the same defaults as ExecuteOpenDialog2, minus the multi-select
			// flag.
			Object[] _p= new Object[]{(Object)"", (Object)"", (Object)true, (Object)1, (Object)""};
			return (System.String) typeof(ImageEnXLibrary.IImageEnMultiX).GetMethod("ExecuteOpenDialog").Invoke(ocx, _p);
		}

		public virtual System.String ExecuteOpenDialog(System.String initialDir, System.String initialFileName, System.Boolean alwaysAnimate, System.Int32 filterIndex, System.String extendedFilters)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("ExecuteOpenDialog", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Five arguments are forwarded in order. ExecuteOpenDialog2 above adds a multiSelect
			// flag as the sixth.
			return ocx.ExecuteOpenDialog(initialDir, initialFileName, alwaysAnimate, filterIndex, extendedFilters);
		}

		public virtual System.String ExecuteSaveDialog()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("ExecuteSaveDialog", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Reflection call with an empty folder and file name, filter index 1 and no extra
			// filters.
			Object[] _p= new Object[]{(Object)"", (Object)"", (Object)true, (Object)1, (Object)""};
			// The third element, true, fills alwaysAnimate, matching the open-dialog defaults. The
			// cast to string yields null rather than throwing if Invoke returns null.
			return (System.String) typeof(ImageEnXLibrary.IImageEnMultiX).GetMethod("ExecuteSaveDialog").Invoke(ocx, _p);
		}

		public virtual System.String ExecuteSaveDialog(System.String initialDir, System.String initialFileName, System.Boolean alwaysAnimate, System.Int32 filterIndex, System.String extendedFilters)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("ExecuteSaveDialog", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The direct call passes all five arguments by position and returns the control's
			// string unchanged.
			return ocx.ExecuteSaveDialog(initialDir, initialFileName, alwaysAnimate, filterIndex, extendedFilters);
		}

		public virtual System.Boolean AcquireOpen()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("AcquireOpen", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Opens the acquisition source. Pair it with AcquireClose.
			return ocx.AcquireOpen();
		}

		public virtual void AcquireClose()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("AcquireClose", AxHost.ActiveXInvokeKind.MethodInvoke);
			// AcquireClose takes no arguments and is not called automatically by this wrapper, not
			// even in DetachSink.
			ocx.AcquireClose();
		}

		public virtual System.Boolean IsSelected(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IsSelected", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.IsSelected(idx);
		}

		public virtual void UpdateTWainProperties()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("UpdateTWainProperties", AxHost.ActiveXInvokeKind.MethodInvoke);
			// UpdateTWainProperties and LoadTWainProperties are separate calls with no arguments.
			// The wrapper neither orders them nor caches any result.
			ocx.UpdateTWainProperties();
		}

		public virtual System.Boolean LoadTWainProperties()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadTWainProperties", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.LoadTWainProperties();
		}

		public virtual System.Int32 GetDefaultTWainSource()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetDefaultTWainSource", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Returns the control's Int32 unchanged.
			return ocx.GetDefaultTWainSource();
		}

		public virtual void MoveImage(System.Int32 idx, System.Int32 destination)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("MoveImage", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Both indexes go to the control without a check against ImageCount.
			ocx.MoveImage(idx, destination);
		}

		public virtual void SetThumbnailTextCaption(System.Int32 idx, System.Int32 position, System.String caption)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetThumbnailTextCaption", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetThumbnailTextCaption(idx, position, caption);
		}

		public virtual void SetThumbnailTextFont(System.Int32 idx, System.Int32 position, System.String color, System.Int32 height, System.String name, System.String style)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetThumbnailTextFont", AxHost.ActiveXInvokeKind.MethodInvoke);
			// color and style are strings, and height is an Int32. No conversion from a
			// System.Drawing.Font or Color takes place.
			ocx.SetThumbnailTextFont(idx, position, color, height, name, style);
		}

		public virtual void SetThumbnailTextBackground(System.Int32 idx, System.Int32 position, System.String color)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetThumbnailTextBackground", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetThumbnailTextBackground(idx, position, color);
		}

		public virtual void SetThumbnailsBackground(System.String color)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetThumbnailsBackground", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The color is a string, like the thumbnail border colors above.
			ocx.SetThumbnailsBackground(color);
		}

		public virtual void FreeTWainResources()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("FreeTWainResources", AxHost.ActiveXInvokeKind.MethodInvoke);
			// FreeTWainResources takes no arguments, and nothing in this wrapper calls it during
			// teardown.
			ocx.FreeTWainResources();
		}

		public virtual void SetLogFile(System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetLogFile", AxHost.ActiveXInvokeKind.MethodInvoke);
			// SetLogFile forwards the name unchanged. The wrapper does not create or open the
			// file.
			ocx.SetLogFile(fileName);
		}

		public virtual System.Int32 GetImageBitCount(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageBitCount", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetImageBitCount(idx);
		}

		public virtual void SetDPI(System.Int32 dpiX, System.Int32 dpiY)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetDPI", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The parameter names shadow the dpiX and dpiY properties inside this method, so dpiX
			// here refers to the argument, not to this.dpiX.
			ocx.SetDPI(dpiX, dpiY);
		}

		public virtual System.Int32 DrawTextBiDiModeFlagsReadingOnly()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("DrawTextBiDiModeFlagsReadingOnly", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.DrawTextBiDiModeFlagsReadingOnly();
		}

		public virtual void InitiateAction()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("InitiateAction", AxHost.ActiveXInvokeKind.MethodInvoke);
			// InitiateAction takes no arguments and returns nothing.
			ocx.InitiateAction();
		}

		public virtual System.Boolean IsRightToLeft()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IsRightToLeft", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.IsRightToLeft();
		}

		public virtual System.Boolean UseRightToLeftReading()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("UseRightToLeftReading", AxHost.ActiveXInvokeKind.MethodInvoke);
			// IsRightToLeft, UseRightToLeftReading and UseRightToLeftScrollBar are control
			// methods. They do not read Control.RightToLeft.
			return ocx.UseRightToLeftReading();
		}

		public virtual System.Boolean UseRightToLeftScrollBar()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("UseRightToLeftScrollBar", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.UseRightToLeftScrollBar();
		}

		public virtual void AboutBox()
		{
			// The constructor registers this method through SetAboutBoxDelegate, so a host's About
			// request ends up here and throws InvalidActiveXStateException if ocx is not yet
			// attached.
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.AboutBox();
		}

		public virtual void SetImagePicture(System.Int32 idx, System.Object pic)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetImagePicture", AxHost.ActiveXInvokeKind.MethodInvoke);
			// pic is typed as object and handed to the control without conversion, so the caller
			// must supply whatever picture object the interface accepts.
			ocx.SetImagePicture(idx, pic);
		}

		public virtual System.Object GetImagePicture(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImagePicture", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The result is returned as a plain object, with no cast to Image or any other managed
			// type.
			return ocx.GetImagePicture(idx);
		}

		public virtual void SetTempPath(System.String path)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetTempPath", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The path string is forwarded unchanged. The wrapper does not check that the folder
			// exists.
			ocx.SetTempPath(path);
		}

		public virtual void SetViewXY(System.Int32 x, System.Int32 y)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetViewXY", AxHost.ActiveXInvokeKind.MethodInvoke);
			// One call sets both coordinates, whereas assigning ViewX and ViewY separately makes
			// two calls.
			ocx.SetViewXY(x, y);
		}

		public virtual void CenterSelected()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("CenterSelected", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.CenterSelected();
		}

		public virtual void CenterFrame()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("CenterFrame", AxHost.ActiveXInvokeKind.MethodInvoke);
			// CenterSelected and CenterFrame take no arguments and act on state the control holds.
			ocx.CenterFrame();
		}

		public virtual void LockPaint()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LockPaint", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Nested with UnLockPaint. Every call must be balanced, or repainting stays suspended.
			ocx.LockPaint();
		}

		public virtual System.Int32 UnLockPaint()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("UnLockPaint", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The return value comes from the control. It appears to be the remaining lock count,
			// as LockPaintCount reports.
			return ocx.UnLockPaint();
		}

		public virtual void UpdateImage(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("UpdateImage", AxHost.ActiveXInvokeKind.MethodInvoke);
			// UpdateImage forwards one index. UpdateImages further down takes none.
			ocx.UpdateImage(idx);
		}

		public virtual void InsertImage(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("InsertImage", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The index is forwarded without a range check, so inserting at ImageCount or beyond
			// reaches the control as is.
			ocx.InsertImage(idx);
		}

		public virtual System.Int32 AppendImage()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("AppendImage", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Returns the control's Int32 directly. AppendImage2 and AppendImage3 above return
			// nothing and take extra arguments.
			return ocx.AppendImage();
		}

		public virtual void DeleteImage(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("DeleteImage", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The index is forwarded unchanged. After a successful delete, ImageCount read again
			// from the control reflects the new list.
			ocx.DeleteImage(idx);
		}

		public virtual void UpdateCoords()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("UpdateCoords", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.UpdateCoords();
		}

		public virtual System.Boolean SetImageFromFile(System.Int32 idx, System.String fileName)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetImageFromFile", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Returns the control's bool unchanged. SetImageFromFile2 above adds a source image
			// index.
			return ocx.SetImageFromFile(idx, fileName);
		}

		public virtual void Clear()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("Clear", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Clear takes no arguments. The wrapper holds no image list of its own, so there is
			// nothing local to reset.
			ocx.Clear();
		}

		public virtual void ReleaseBitmap(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("ReleaseBitmap", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ReleaseBitmap(idx);
		}

		public virtual System.Int32 GetImageVisibility(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageVisibility", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetImageVisibility(idx);
		}

		public virtual System.Int32 ImageAtPos(System.Int32 x, System.Int32 y)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("ImageAtPos", AxHost.ActiveXInvokeKind.MethodInvoke);
			// x and y are forwarded without any conversion between screen and client coordinates.
			return ocx.ImageAtPos(x, y);
		}

		public virtual void DeSelect()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("DeSelect", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.DeSelect();
		}

		public virtual void LoadFromFileGif(System.String nf)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromFileGif", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The file-type-specific loaders and savers each take only the file name, forwarded
			// unchanged.
			ocx.LoadFromFileGif(nf);
		}

		public virtual void SaveToFileGif(System.String nf)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveToFileGif", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SaveToFileGif(nf);
		}

		public virtual void LoadFromFileTIFF(System.String nf)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromFileTIFF", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.LoadFromFileTIFF(nf);
		}

		public virtual void SaveToFileTIFF(System.String nf)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveToFileTIFF", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SaveToFileTIFF(nf);
		}

		public virtual void LoadFromFileAVI(System.String nf)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromFileAVI", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.LoadFromFileAVI(nf);
		}

		public virtual void SaveToFileAVI(System.String nf)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveToFileAVI", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Reflection call passing an empty codec name, with the usual
			// TargetInvocationException wrapping.
			Object[] _p= new Object[]{(Object)nf, (Object)""};
			typeof(ImageEnXLibrary.IImageEnMultiX).GetMethod("SaveToFileAVI").Invoke(ocx, _p);
		}

		public virtual void SaveToFileAVI(System.String nf, System.String codec)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveToFileAVI", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Both strings pass straight through, and an empty codec string is what the shorter
			// overload sends.
			ocx.SaveToFileAVI(nf, codec);
		}

		public virtual System.Boolean SelectAcquireSource()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SelectAcquireSource", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Passes 0 as the api code, leaving the choice of source API to the control's meaning
			// of 0.
			return ocx.SelectAcquireSource(0);
		}

		public virtual System.Boolean SelectAcquireSource(System.Int32 api)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SelectAcquireSource", AxHost.ActiveXInvokeKind.MethodInvoke);
			// api is a raw integer code. The shorter overload above sends 0.
			return ocx.SelectAcquireSource(api);
		}

		public virtual System.Boolean Acquire()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("Acquire", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Passes 0 as the api code, as SelectAcquireSource() does.
			return ocx.Acquire(0);
		}

		public virtual System.Boolean Acquire(System.Int32 api)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("Acquire", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The direct call returns the control's bool unchanged.
			return ocx.Acquire(api);
		}

		public virtual void LoadFromFile(System.String nf)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadFromFile", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.LoadFromFile(nf);
		}

		public virtual void SaveToFile(System.String nf)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveToFile", AxHost.ActiveXInvokeKind.MethodInvoke);
			// LoadFromFile and SaveToFile take a file name only and pass it unchanged.
			ocx.SaveToFile(nf);
		}

		public virtual System.Int32 GetClientWidth()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetClientWidth", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetClientWidth();
		}

		public virtual System.Int32 GetClientHeight()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetClientHeight", AxHost.ActiveXInvokeKind.MethodInvoke);
			// GetClientWidth and GetClientHeight query the control. They are separate from
			// Control.ClientSize, which this class does not override.
			return ocx.GetClientHeight();
		}

		public virtual void Paint()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("Paint", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Paint is the control's method, not an override of Control.OnPaint, so Windows Forms
			// painting does not call it.
			ocx.Paint();
		}

		public virtual void UpdateImages()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("UpdateImages", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.UpdateImages();
		}

		public virtual void SetScrollBarProperty(System.Int32 scrollBar, System.String prop, System.String value)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetScrollBarProperty", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetScrollBarProperty(scrollBar, prop, value);
		}

		public virtual System.String GetScrollBarProperty(System.Int32 scrollBar, System.String prop)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetScrollBarProperty", AxHost.ActiveXInvokeKind.MethodInvoke);
			// scrollBar is an integer code and prop a name string, both forwarded unchanged.
			// SetScrollBarProperty above takes the same pair plus a value.
			return ocx.GetScrollBarProperty(scrollBar, prop);
		}

		public virtual System.Int32 GetImageWidth(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageWidth", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetImageWidth(idx);
		}

		public virtual System.Int32 GetImageHeight(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageHeight", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetImageHeight(idx);
		}

		public virtual System.Int32 GetImageX(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageX", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetImageX(idx);
		}

		public virtual System.Int32 GetImageY(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageY", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetImageY(idx);
		}

		public virtual System.Int32 GetImageRow(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageRow", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetImageRow(idx);
		}

		public virtual System.Int32 GetImageCol(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageCol", AxHost.ActiveXInvokeKind.MethodInvoke);
			// GetImageRow and GetImageCol return the control's grid position for an index, with no
			// calculation in the wrapper.
			return ocx.GetImageCol(idx);
		}

		public virtual System.String GetImageFileName(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageFileName", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetImageFileName(idx);
		}

		public virtual void SetImageFileName(System.Int32 idx, System.String value)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetImageFileName", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Both arguments are forwarded. The wrapper does not check that the name refers to an
			// existing file.
			ocx.SetImageFileName(idx, value);
		}

		/// <summary>
		/// Takes a raw 32-bit color. The matching getter converts its result to
		/// System.Drawing.Color, so the two are not symmetric.
		/// </summary>
		public virtual void SetImageBackground(System.Int32 idx, System.UInt32 value)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetImageBackground", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetImageBackground(idx, value);
		}

		public virtual System.Drawing.Color GetImageBackground(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageBackground", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The raw OLE color is converted before it is returned.
			return GetColorFromOleColor(ocx.GetImageBackground(idx));
		}

		public virtual void SetImageDelayTime(System.Int32 idx, System.Int32 value)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetImageDelayTime", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The delay is an Int32 forwarded as is, and GetImageDelayTime below reads it back
			// from the control.
			ocx.SetImageDelayTime(idx, value);
		}

		public virtual System.Int32 GetImageDelayTime(System.Int32 idx)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetImageDelayTime", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetImageDelayTime(idx);
		}

		public virtual void Seek(System.Int32 pos)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("Seek", AxHost.ActiveXInvokeKind.MethodInvoke);
			// pos is forwarded without a check against ImageCount or VisibleFrame.
			ocx.Seek(pos);
		}

		public virtual void SetMouseInteractProperty(System.String prop, System.String value)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetMouseInteractProperty", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetMouseInteractProperty(prop, value);
		}

		public virtual System.String GetMouseInteractProperty(System.String prop)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetMouseInteractProperty", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetMouseInteractProperty(prop);
		}

		public virtual void SetKeyInteractProperty(System.String prop, System.String value)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetKeyInteractProperty", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The key and mouse interaction calls take property names and values as strings.
			// Misspelled names compile and reach the control as typed.
			ocx.SetKeyInteractProperty(prop, value);
		}

		public virtual System.String GetKeyInteractProperty(System.String prop)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetKeyInteractProperty", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetKeyInteractProperty(prop);
		}

		public virtual System.String GetIOProperty(System.Int32 idx, System.String prop)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetIOProperty", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetIOProperty(idx, prop);
		}

		public virtual void SetIOProperty(System.Int32 idx, System.String prop, System.String value)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetIOProperty", AxHost.ActiveXInvokeKind.MethodInvoke);
			// idx selects the image and prop the property name. All three arguments are forwarded
			// by position.
			ocx.SetIOProperty(idx, prop, value);
		}

		public virtual System.Int32 GetIOPropertyCount()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetIOPropertyCount", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetIOPropertyCount();
		}

		public virtual System.Boolean DoIOPreviews(System.Int32 idx, System.String formats)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("DoIOPreviews", AxHost.ActiveXInvokeKind.MethodInvoke);
			// Returns the control's bool unchanged. formats is a string passed through as is.
			return ocx.DoIOPreviews(idx, formats);
		}

		public virtual System.String GetTWainProperty(System.String prop)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetTWainProperty", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetTWainProperty(prop);
		}

		public virtual void SetTWainProperty(System.String prop, System.String value)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetTWainProperty", AxHost.ActiveXInvokeKind.MethodInvoke);
			// SetTWainProperty and GetTWainProperty use string names and values, like the other
			// generic property calls.
			ocx.SetTWainProperty(prop, value);
		}

		/// <summary>
		/// AxHost calls this after the interfaces are attached, so ocx is normally set here.
		/// </summary>
		protected override void CreateSink()
		{
			// Create and hook-up the event handler.  Events are hooked-up to the ActiveX via
			// connection points. All traffic is then routed to the event multicaster, which
			// then fires the event.

			try 
			{
				// The multicaster must exist before the connection is made, because events can
				// arrive as soon as the cookie connects.
				eventMulticaster = new AxImageEnMultiXEventMulticaster(this);
				// Subscribes the multicaster to the control's IImageEnMultiXEvents source. If this
				// fails, cookie stays null and no events reach the host.
				cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(ImageEnXLibrary.IImageEnMultiXEvents));
			} 
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// AxHost calls this when tearing the control down, before releasing the object.
		/// </summary>
		protected override void DetachSink()
		{
			// Detach from events.

			try 
			{
				// Any exception is caught, including the one thrown when cookie is still null
				// because the sink was never created.
				cookie.Disconnect();
			} 
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// AxHost calls this once the COM object exists. Everything that forwards through ocx
		/// depends on this cast.
		/// </summary>
		protected override void AttachInterfaces()
		{
			// Catching every exception also hides failures of GetOcx itself. Afterwards, the only
			// visible sign is the state exception thrown by the first member that touches ocx.
			try 
			{
				// If the object does not support IImageEnMultiX, the cast exception is caught. ocx
				// then stays null, and members throw InvalidActiveXStateException.
				ocx = (ImageEnXLibrary.IImageEnMultiX) GetOcx();
			} 
			catch (Exception)
			{
			}
		}

	}
}
