/*
 * Exposes a COM ActiveX control to Windows Forms by deriving from AxHost and forwarding each
 * property to the interface held in the ocx field. Every getter and setter follows one path: check
 * ocx, throw InvalidActiveXStateException naming the member and the get or set direction if it is
 * null, and otherwise read or write the control's value with no conversion, caching or validation.
 * The ocx field is the only state the accessors share, so reading or writing any property must
 * wait until it is set. The attributes on each member carry the binding and designer rules.
 */
using System.ComponentModel;

namespace AxImageEnXLibrary
{
    [
        System.Windows.Forms.AxHost.ClsidAttribute("{1c612d86-a0f5-48ac-a03e-b2cf137f646c}"),
        DesignTimeVisible(true),
        DefaultEvent("OnProgress")
    ]
    public partial class AxImageEnX
        : System.Windows.Forms.AxHost
    {
        /// <summary>
        /// Stays null until the native control is attached, so every accessor below checks it first
        /// and throws InvalidActiveXStateException instead of a NullReferenceException.
        /// </summary>
        ImageEnXLibrary.IImageEnX ocx = null;
        /// <summary>
        /// Reference to the event multicaster, kept next to the connection point cookie. Like every
        /// C# reference field without an initializer it starts as null, so any code that uses it
        /// must run after it has been assigned.
        /// </summary>
        private AxImageEnXEventMulticaster eventMulticaster;
        /// <summary>
        /// Connection point cookie used to tie the control's event source to this wrapper.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;


        /// <summary>
        /// Handler fields for the control's events, one per event; the plain EventHandler ones are
        /// for events that pass no custom arguments.
        /// </summary>
        IImageEnXEvents_OnMouseWheelEventHandler onMouseWheelEvent;
        /// <summary>
        /// Each handler field is null while no subscriber is attached. Delegates are combined with
        /// Delegate.Combine and split with Delegate.Remove, so a method subscribed twice runs twice
        /// per raise and must be removed twice before it stops.
        /// </summary>
        IImageEnXEvents_OnKeyDownEventHandler onKeyDownEvent;
        IImageEnXEvents_OnVirtualKeyEventHandler onVirtualKeyEvent;
        IImageEnXEvents_OnLayerNotifyEventHandler onLayerNotifyEvent;
        /// <summary>
        /// The class attribute DefaultEvent("OnProgress") names the event the designer opens on a
        /// double-click, so renaming the progress event means changing that attribute string as
        /// well, since the attribute is matched by name.
        /// </summary>
        IImageEnXEvents_OnProgressEventHandler onProgressEvent;
        System.EventHandler onControlLockedEvent;
        IImageEnXEvents_OnMeasureHintEventHandler onMeasureHintEvent;
        System.EventHandler onMouseCaptureChangedEvent;
        IImageEnXEvents_OnDragLenEndEventHandler onDragLenEndEvent;
        IImageEnXEvents_OnViewChangeEventHandler onViewChangeEvent;
        /// <summary>
        /// Start and end of loading are separate plain handlers with no link between them in these
        /// fields, so a subscriber that needs both must attach to each.
        /// </summary>
        System.EventHandler onStartLoadEvent;
        System.EventHandler onEndLoadEvent;
        System.EventHandler onPointPickingEvent;
        System.EventHandler onEndPointPickingEvent;
        System.EventHandler onEndTrackEvent;
        System.EventHandler onVideoFormatChangeEvent;
        IImageEnXEvents_OnKeyPressEventHandler onKeyPressEvent;
        IImageEnXEvents_OnNewObjectEventHandler onNewObjectEvent;
        IImageEnXEvents_OnMouseMoveEventHandler onMouseMoveEvent;
        IImageEnXEvents_OnMouseDownEventHandler onMouseDownEvent;
        IImageEnXEvents_OnMouseUpEventHandler onMouseUpEvent;
        IImageEnXEvents_OnKeyUpEventHandler onKeyUpEvent;
        IImageEnXEvents_OnSpecialKeyEventHandler onSpecialKeyEvent;
        IImageEnXEvents_OnTextKeyDownEventHandler onTextKeyDownEvent;
        System.EventHandler onMouseOverEvent;
        System.EventHandler onMouseOutEvent;
        IImageEnXEvents_OnUserSelectObjectEventHandler onUserSelectObjectEvent;
        IImageEnXEvents_OnUserDeselectObjectEventHandler onUserDeselectObjectEvent;
        System.EventHandler onDblClickEvent;
        System.EventHandler onClickEvent;
        System.EventHandler onChangeEvent;
        /// <summary>
        /// This name does not follow the on…Event pattern of its neighbours, so a search for that
        /// pattern will not find it; use it as it stands.
        /// </summary>
        System.EventHandler exposeEvents;
        /// <summary>
        /// Handler fields of the events that have none above, under the names their events and
        /// RaiseOnOn* methods use.
        /// </summary>
        System.EventHandler onSelectObjectEvent, onVectorialChangedEvent, onImageChangeEvent, onSelectionChangeEvent,
            onSelectionChangingEvent, onMouseInSelEvent, onDShowNewFrameEvent, onDShowEventEvent, onFinishWorkEvent,
            onActivateTextEditEvent, onDeactivateTextEditEvent, onBeforeVectorialChangedEvent;

        /// <summary>
        /// The CLSID passed here must match the ClsidAttribute on the class, or the host would
        /// create a different COM object than the one the attribute declares.
        /// </summary>
        public AxImageEnX()
            : base("1c612d86-a0f5-48ac-a03e-b2cf137f646c")
        {
            // Registers AboutBox as the handler AxHost uses when the control's about box is
            // requested.
            SetAboutBoxDelegate(new System.Windows.Forms.AxHost.AboutBoxDelegate(AboutBox));
        }

        /// <summary>
        /// DispIds must match the dispatch ids of the COM interface, since the host binds members
        /// by id rather than by name. Renumbering one would map it to a different member.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(7)
        ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int ZoomFiltered
        {
            // The getter returns only after the null check passes, so an unattached control never
            // reaches the COM call.
            get
            {
                // The property name and invoke kind in the exception tell the caller which member
                // and direction failed while the control was not ready. The same check is repeated
                // in every accessor below.
                if (ocx == null)
                {
                    // Throwing here means nothing is read from the control while ocx is null; the
                    // caller gets no default value such as zero.
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ZoomFiltered", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // The int comes straight from the COM interface; marshaling between the native
                // value and the .NET int is done by the interop layer, not by this wrapper.
                return ocx.ZoomFiltered;
            }
            // The setter mirrors the getter: the same null check, then a direct write, and no
            // event is raised by the wrapper itself.
            set
            {
                if (ocx == null)
                {
                    // PropertySet in the exception, as opposed to PropertyGet above, lets a caller
                    // tell a failed write from a failed read of the same member.
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ZoomFiltered", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value is handed on unchanged and not stored here, so a following get reads
                // the control again rather than a copy of what was set.
                ocx.ZoomFiltered = value;
            }
        }
        /// <summary>
        /// The ids in this file rise with declaration order but skip values (7, 8, 9, 10, then 24,
        /// 53, 59), so the id of any new member must be taken from the COM interface, not from the
        /// next free number.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(8)
        ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool SelectionAnimated
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionAnimated", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SelectionAnimated;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionAnimated", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.SelectionAnimated = value;
            }
        }
        /// <summary>
        /// SelectionSizeable and SelectionMoveable follow SelectionAnimated under ids 9 and 10;
        /// each is an independent bool, and the wrapper changes none of them when another is set.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(9)
        ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool SelectionSizeable
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionSizeable", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SelectionSizeable;
            }
            set
            {
                if (ocx == null)
                {
                    // As in every setter here, the exception is thrown before ocx is touched, so a
                    // failed write leaves no partial state behind.
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionSizeable", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.SelectionSizeable = value;
            }
        }
        [
            System.Runtime.InteropServices.DispId(10)
        ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool SelectionMoveable
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionMoveable", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SelectionMoveable;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionMoveable", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.SelectionMoveable = value;
            }
        }
        /// <summary>
        /// Browsable(false) hides runtime-only values from the property grid. This one has no
        /// setter, so it is read-only through the wrapper.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(24),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual int IOPropertyIPTCCount
        {
            // With no set accessor, assigning this property is a compile-time error in C# rather
            // than a runtime exception.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyIPTCCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Each read is a new COM call, so a loop that runs from 0 to this count should
                // read it once before the loop instead of on every pass.
                return ocx.IOPropertyIPTCCount;
            }
        }
        /// <summary>
        /// Aborting can be both read and written at run time but is hidden from the designer.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(53),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool Aborting
        {
            // Aborting is readable as well as writable, so a caller can check the value it set by
            // reading it back from the control.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Aborting", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Aborting;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Aborting", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The write goes straight to the control; the wrapper neither waits for nor
                // confirms any effect of it.
                ocx.Aborting = value;
            }
        }
        /// <summary>
        /// With no Browsable(false), this member appears in the property grid, while
        /// DesignerSerializationVisibility.Hidden keeps it out of the property assignments the
        /// designer generates.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(59)
        ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool DefaultLockPreviewDialog
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DefaultLockPreviewDialog", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DefaultLockPreviewDialog;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DefaultLockPreviewDialog", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DefaultLockPreviewDialog = value;
            }
        }
        /// <summary>
        /// Read-only: reports whether an undo step is available.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(104),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool CanUndo
        {
            // No value is kept in the wrapper, so two reads may give different results if the
            // control's state changes between them.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.CanUndo;
            }
        }
        /// <summary>
        /// Read-only count of video sources. It is reported by the control, not cached here, so it
        /// reflects the current state on each read.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(113),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual int VideoSourceCount
        {
            // The getter is the only accessor, so code that wants a different count cannot set it
            // through this wrapper.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VideoSourceCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.VideoSourceCount;
            }
        }
        /// <summary>
        /// VideoWidth and VideoHeight are read-only and come from the control on each read.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(115),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual int VideoWidth
        {
            // Width and height are two separate COM calls with nothing tying them together, so
            // code that needs both should read them back to back.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VideoWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.VideoWidth;
            }
        }
        [
            System.Runtime.InteropServices.DispId(116),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual int VideoHeight
        {
            // Like VideoWidth, this getter throws with PropertyGet when ocx is null and otherwise
            // returns the control's int without scaling or checks.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VideoHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.VideoHeight;
            }
        }
        /// <summary>
        /// Overlay is writable; HasOverlay further down is its read-only counterpart.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(117),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool Overlay
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Overlay", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Overlay;
            }
            // Writing Overlay is forwarded even when HasOverlay reports false, because the wrapper
            // does not read HasOverlay before passing the value on.
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Overlay", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Overlay = value;
            }
        }
        /// <summary>
        /// Border, VerticalScrollBar and HorizontalScrollBar (ids 121 to 123) are plain bool
        /// pass-throughs that stay visible in the property grid.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(121)
        ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool Border
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Border", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Border;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Border", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Border = value;
            }
        }
        /// <summary>
        /// The vertical and horizontal scroll bar flags are separate members, so setting one leaves
        /// the other as the control holds it.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(122)
        ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool VerticalScrollBar
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VerticalScrollBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.VerticalScrollBar;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VerticalScrollBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.VerticalScrollBar = value;
            }
        }
        /// <summary>
        /// Same pattern as VerticalScrollBar under the next id, 123; swapping the two ids would
        /// bind each property to the other member.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(123)
        ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool HorizontalScrollBar
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HorizontalScrollBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.HorizontalScrollBar;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HorizontalScrollBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.HorizontalScrollBar = value;
            }
        }
        /// <summary>
        /// A bool with id 124; like the other grid-visible members, its designer value is not
        /// written as a property assignment in generated code.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(124)
        ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool BitmapBaseSelection
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BitmapBaseSelection", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.BitmapBaseSelection;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BitmapBaseSelection", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.BitmapBaseSelection = value;
            }
        }
        /// <summary>
        /// The wrapper exposes a plain int and no enum, so the meaning of each number belongs to
        /// the control, and any int, negative ones included, is forwarded.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(125)
        ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int BackgroundPattern
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BackgroundPattern", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.BackgroundPattern;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BackgroundPattern", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.BackgroundPattern = value;
            }
        }
        /// <summary>
        /// MeasureUnit is an int as well; no mapping to a .NET type is done here, so the number
        /// read is the number the control reports.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(126)
        ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int MeasureUnit
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MeasureUnit", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.MeasureUnit;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MeasureUnit", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.MeasureUnit = value;
            }
        }
        /// <summary>
        /// MsgLanguage is another unchecked int; an out-of-range value reaches the control exactly
        /// as given.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(127)
        ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int MsgLanguage
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MsgLanguage", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.MsgLanguage;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MsgLanguage", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.MsgLanguage = value;
            }
        }
        /// <summary>
        /// AutoUndo (settable, id 128) and CanUndo (read-only, id 104) are separate members;
        /// setting one does not touch the other in the wrapper.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(128)
        ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool AutoUndo
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AutoUndo;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AutoUndo = value;
            }
        }
        /// <summary>
        /// The Has* members are read-only capability flags queried from the control on each access.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(138),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool HasOverlay
        {
            // Each Has* read is its own call with no shared state in the wrapper, so the flags can
            // be checked in any order.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasOverlay", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.HasOverlay;
            }
        }
        [
            System.Runtime.InteropServices.DispId(139),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool HasDlgVideoSource
        {
            // Read-only like HasOverlay; assigning it does not compile.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasDlgVideoSource", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.HasDlgVideoSource;
            }
        }
        /// <summary>
        /// Id 140 sits between the video source and video display flags, 139 and 141; the three ids
        /// must stay distinct or two properties would read the same member.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(140),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool HasDlgVideoFormat
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasDlgVideoFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.HasDlgVideoFormat;
            }
        }
        /// <summary>
        /// Last of the four Has* flags under ids 138 to 141; the gap before 144 is left unused
        /// here.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(141),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool HasDlgVideoDisplay
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasDlgVideoDisplay", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.HasDlgVideoDisplay;
            }
        }
        /// <summary>
        /// The recording settings (file name, frame rate, audio, multitask) are runtime-only and
        /// hidden from the designer. The values are passed to the control unchanged, with no
        /// validation in this wrapper.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(144),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual string RecFileName
        {
            // A string crosses the COM boundary as a BSTR; null or empty file names are forwarded
            // as given.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecFileName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.RecFileName;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecFileName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.RecFileName = value;
            }
        }
        /// <summary>
        /// An int passed as is, so a zero or negative rate reaches the control unchanged.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(145),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual int RecFrameRate
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecFrameRate", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.RecFrameRate;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecFrameRate", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.RecFrameRate = value;
            }
        }
        /// <summary>
        /// RecAudio and RecMultitask are independent bools under ids 146 and 147; setting one does
        /// not change the other here.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(146),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool RecAudio
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecAudio", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.RecAudio;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecAudio", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.RecAudio = value;
            }
        }
        /// <summary>
        /// Runtime-only like the other recording settings, so it is neither shown in the grid nor
        /// saved by the designer.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(147),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool RecMultitask
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecMultitask", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.RecMultitask;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RecMultitask", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.RecMultitask = value;
            }
        }
        /// <summary>
        /// Id 149 follows 147, skipping 148; bind new members only to ids taken from the interface.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(149),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool FitFreeze
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FitFreeze", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.FitFreeze;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FitFreeze", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.FitFreeze = value;
            }
        }
        /// <summary>
        /// ShowVideo is a writable bool with the same null check as its neighbours; the getter
        /// returns the control's current flag, not a stored one.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(151),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool ShowVideo
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowVideo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ShowVideo;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowVideo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ShowVideo = value;
            }
        }
        /// <summary>
        /// VideoSource is passed through as an int with no range check here. VideoSourceCount gives
        /// the number of sources the control reports.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(152),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual int VideoSource
        {
            // The getter returns whatever index the control holds; with no range check, it is not
            // compared with VideoSourceCount.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VideoSource", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.VideoSource;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VideoSource", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Example: with VideoSourceCount at 2, setting 5 is still forwarded; whatever
                // happens then is decided by the control.
                ocx.VideoSource = value;
            }
        }
        /// <summary>
        /// An int with id 153, hidden from the grid and the designer like the video members before
        /// it.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(153),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual int PreviewRate
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PreviewRate", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.PreviewRate;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PreviewRate", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.PreviewRate = value;
            }
        }
        /// <summary>
        /// Unlike the Browsable(false) members, this property stays visible in the property grid
        /// but is still not serialized by the designer.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(158),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool MeasureTrack
        {
            // Because MeasureTrack is in the property grid but not serialized, a value chosen
            // there is not written as an assignment in generated code.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MeasureTrack", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.MeasureTrack;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MeasureTrack", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.MeasureTrack = value;
            }
        }
        /// <summary>
        /// A double passed straight through; the wrapper does no range or zero check.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(160),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual double ScaleFactor
        {
            // Example: setting 0.0 or double.NaN still reaches the control, and a later get
            // returns whatever the control then reports.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScaleFactor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ScaleFactor;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScaleFactor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ScaleFactor = value;
            }
        }
        /// <summary>
        /// ObjectsCount and SelObjectsCount are read-only and come from the control on every read.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(164),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual int ObjectsCount
        {
            // The count is read live, so it can change between two reads.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjectsCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ObjectsCount;
            }
        }
        /// <summary>
        /// Writable bool with id 167 between the read-only ObjectsCount (164) and SelObjectsCount
        /// (180); the wrapper keeps no counts, so any effect on them shows only in the control's
        /// next report.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(167),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual bool AllObjectsHidden
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllObjectsHidden", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AllObjectsHidden;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllObjectsHidden", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AllObjectsHidden = value;
            }
        }
        /// <summary>
        /// Read-only count under id 180; as with ObjectsCount, code that loops over it should read
        /// it once before the loop.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(180),
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual int SelObjectsCount
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelObjectsCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SelObjectsCount;
            }
        }
        /// <summary>
        /// FloatDigits and FloatPrecision are passed through unchecked; any limits on them are
        /// enforced by the control, if at all.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(190),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual int FloatDigits
        {
            // FloatDigits can be set from the property grid, but no value from there is serialized
            // into designer-generated code.
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FloatDigits", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.FloatDigits;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FloatDigits", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.FloatDigits = value;
            }
        }
        /// <summary>
        /// FloatPrecision follows FloatDigits under id 191 and uses the same unchecked int
        /// pass-through in both directions.
        /// </summary>
        [
            System.Runtime.InteropServices.DispId(191),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual int FloatPrecision
        {
            get
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FloatPrecision", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.FloatPrecision;
            }
            set
            {
                if (ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FloatPrecision", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The last setter in the class, like every one before it, writes the value
                // straight to the control with no range check, rounding or stored copy.
                ocx.FloatPrecision = value;
            }
        }
    }
}
