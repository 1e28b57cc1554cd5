/*
 * Forwards each property of the AxImageEnX wrapper to the ActiveX control object held in the ocx
 * field, so .NET callers can read and write the control through typed properties. Every accessor
 * first checks that ocx is not null; if it is, the accessor throws InvalidActiveXStateException
 * naming the property and whether a get or a set was attempted. Otherwise it passes the value
 * straight through. The color properties are the only ones that change a value's form: they
 * convert between System.Drawing.Color and an unsigned OLE color on each call. The wrapper caches
 * nothing here, so each read asks the control for its current value.
 */
namespace AxImageEnXLibrary {
    using System;
    using System.Windows.Forms;
    using System.Runtime.InteropServices;
    using System.ComponentModel;



    public partial class AxImageEnX : AxHost {

        /// <summary>
        /// The DispId binds this wrapper property to the control member with the same dispatch id.
        /// The Hidden visibility stops the Windows Forms designer from writing the value into
        /// generated initialization code, so a value set at design time is not persisted.
        /// </summary>
        [DispId(192)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ShareBitmaps {
            get {
                // The null check has to come before any use of ocx. Without it, a call made while
                // no control is attached would fail with a NullReferenceException instead of this
                // exception, which names the property and the kind of access.
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ShareBitmaps", ActiveXInvokeKind.PropertyGet);
                }
                // The getter keeps no copy of the value. It returns whatever the control reports
                // at the moment of the call, so two reads can differ if the control changed in
                // between.
                return this.ocx.ShareBitmaps;
            }
            set {
                // The setter repeats the guard but passes PropertySet, so the exception shows that
                // a write, not a read, failed.
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ShareBitmaps", ActiveXInvokeKind.PropertySet);
                }
                // The wrapper passes the bool to the control unchanged and adds no validation or
                // change event of its own.
                this.ocx.ShareBitmaps = value;
            }
        }

        /// <summary>
        /// This property has the same guarded get and set as ShareBitmaps. Each accessor is a
        /// separate round trip to the control, so a read right after a write returns what the
        /// control now holds, not the value last assigned here.
        /// </summary>
        [DispId(193)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ZoomObjectsWidth {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ZoomObjectsWidth", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ZoomObjectsWidth;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ZoomObjectsWidth", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ZoomObjectsWidth = value;
            }
        }

        /// <summary>
        /// Browsable(false) removes this property from the Properties window, on top of the
        /// serialization hiding. Because there is only a getter, code that assigns SelX1 does not
        /// compile.
        /// </summary>
        [DispId(196)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int SelX1 {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("SelX1", ActiveXInvokeKind.PropertyGet);
                }
                // The int comes back exactly as the control gives it. The wrapper does not check
                // or reorder the coordinates.
                return this.ocx.SelX1;
            }
        }

        /// <summary>
        /// SelY1 is read-only in the same way as SelX1.
        /// </summary>
        [DispId(197)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int SelY1 {
            // Reading SelX1, SelY1, SelX2 and SelY2 takes four separate calls to the control. If
            // the selection changes between calls, a caller that builds a rectangle from them can
            // mix values from two different states.
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("SelY1", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SelY1;
            }
        }

        /// <summary>
        /// SelX2 is a getter-only companion of SelX1, hidden from both the property grid and the
        /// designer.
        /// </summary>
        [DispId(198)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int SelX2 {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("SelX2", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SelX2;
            }
        }

        /// <summary>
        /// SelY2 follows the same getter-only pattern as the other three coordinates.
        /// </summary>
        [DispId(199)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int SelY2 {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("SelY2", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SelY2;
            }
        }

        /// <summary>
        /// PolySelCount is a read-only count taken from the control. The wrapper does not bound it,
        /// so any loop that uses it as a limit relies entirely on the control's value.
        /// </summary>
        [DispId(201)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int PolySelCount {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("PolySelCount", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PolySelCount;
            }
        }

        /// <summary>
        /// Selected is a getter-only bool. No setter exists on this wrapper, so it cannot be
        /// assigned through this property.
        /// </summary>
        [DispId(202)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual bool Selected {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Selected", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Selected;
            }
        }

        /// <summary>
        /// Unlike the Browsable(false) members, this property still appears in the Properties
        /// window. Hidden only stops the designer from saving it.
        /// </summary>
        [DispId(203)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool VisibleSelection {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("VisibleSelection", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.VisibleSelection;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("VisibleSelection", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.VisibleSelection = value;
            }
        }

        /// <summary>
        /// MagicWandMaxFilter is a read-write bool that goes straight to the control, with the null
        /// guard on both accessors.
        /// </summary>
        [DispId(204)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool MagicWandMaxFilter {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("MagicWandMaxFilter", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MagicWandMaxFilter;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("MagicWandMaxFilter", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MagicWandMaxFilter = value;
            }
        }

        /// <summary>
        /// The wrapper forwards this int without any range check. Negative or very large tolerances
        /// reach the control exactly as given, and any limit is the control's concern.
        /// </summary>
        [DispId(205)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int MagicWandTolerance {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("MagicWandTolerance", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MagicWandTolerance;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("MagicWandTolerance", ActiveXInvokeKind.PropertySet);
                }
                // The value is written through at once. The wrapper neither defers nor batches it.
                this.ocx.MagicWandTolerance = value;
            }
        }

        /// <summary>
        /// ViewX is read-write but Browsable(false), so only code can set it. The designer neither
        /// shows nor saves it.
        /// </summary>
        [DispId(213)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int ViewX {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ViewX", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ViewX;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ViewX", ActiveXInvokeKind.PropertySet);
                }
                // The int is forwarded unchanged.
                this.ocx.ViewX = value;
            }
        }

        /// <summary>
        /// ViewY pairs with ViewX. Setting both takes two independent calls, each guarded on its
        /// own.
        /// </summary>
        [DispId(214)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int ViewY {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ViewY", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ViewY;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ViewY", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ViewY = value;
            }
        }

        /// <summary>
        /// Zoom is a double passed through both ways with no rounding and no range check. Values
        /// such as 0 or a negative number reach the control as they are.
        /// </summary>
        [DispId(216)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual double Zoom {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Zoom", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Zoom;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Zoom", ActiveXInvokeKind.PropertySet);
                }
                // The setter forwards the double exactly as given.
                this.ocx.Zoom = value;
            }
        }

        /// <summary>
        /// IdealComponentWidth is read-only and computed by the control. Each read queries the
        /// control afresh.
        /// </summary>
        [DispId(219)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int IdealComponentWidth {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("IdealComponentWidth", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IdealComponentWidth;
            }
        }

        /// <summary>
        /// IdealComponentHeight is the getter-only counterpart of IdealComponentWidth.
        /// </summary>
        [DispId(220)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int IdealComponentHeight {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("IdealComponentHeight", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IdealComponentHeight;
            }
        }

        /// <summary>
        /// LockPaintCount is a read-only int. The wrapper offers no way to change it through this
        /// property.
        /// </summary>
        [DispId(224)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int LockPaintCount {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("LockPaintCount", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LockPaintCount;
            }
        }

        /// <summary>
        /// OffsetX is getter-only and hidden from the property grid. Its value comes straight from
        /// the control.
        /// </summary>
        [DispId(226)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int OffsetX {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("OffsetX", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OffsetX;
            }
        }

        /// <summary>
        /// OffsetY is the read-only partner of OffsetX, fetched in a separate call.
        /// </summary>
        [DispId(227)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int OffsetY {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("OffsetY", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OffsetY;
            }
        }

        /// <summary>
        /// ExtentX is a read-only int from the control, with no conversion.
        /// </summary>
        [DispId(228)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int ExtentX {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ExtentX", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ExtentX;
            }
        }

        /// <summary>
        /// ExtentY is read-only like ExtentX. The two are read independently.
        /// </summary>
        [DispId(229)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int ExtentY {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ExtentY", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ExtentY;
            }
        }

        /// <summary>
        /// ScrollBarsAlwaysVisible is a read-write bool. It shows in the Properties window but is
        /// not serialized by the designer.
        /// </summary>
        [DispId(230)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ScrollBarsAlwaysVisible {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ScrollBarsAlwaysVisible", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ScrollBarsAlwaysVisible;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ScrollBarsAlwaysVisible", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ScrollBarsAlwaysVisible = value;
            }
        }

        /// <summary>
        /// MouseCapture is read-write but hidden from the property grid. Setting it forwards the
        /// bool to the control at once.
        /// </summary>
        [DispId(231)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual bool MouseCapture {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("MouseCapture", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MouseCapture;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("MouseCapture", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MouseCapture = value;
            }
        }

        /// <summary>
        /// ComAliasName marks the control-side type as an unsigned 32-bit OLE color while the
        /// wrapper exposes a Color. For example, Color.Red becomes 0x000000FF on the way in,
        /// because the low byte of an OLE color holds red. A Color's alpha is not carried, since
        /// OLE colors have only red, green and blue.
        /// </summary>
        [DispId(238)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color SelColor1 {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("SelColor1", ActiveXInvokeKind.PropertyGet);
                }
                // The conversion runs on every read. An OLE value of 0x0000FF00 comes back as a
                // Color with red 0, green 255 and blue 0.
                return AxHost.GetColorFromOleColor(this.ocx.SelColor1);
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("SelColor1", ActiveXInvokeKind.PropertySet);
                }
                // The Color is converted before the call, so the control only ever receives the
                // unsigned OLE form.
                this.ocx.SelColor1 = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// SelColor2 uses the same Color-to-OLE conversion as SelColor1, applied independently in
        /// each accessor.
        /// </summary>
        [DispId(239)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color SelColor2 {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("SelColor2", ActiveXInvokeKind.PropertyGet);
                }
                // A value written and then read back can differ from the original Color in alpha
                // and in named-color identity, because the round trip goes through the OLE form.
                return AxHost.GetColorFromOleColor(this.ocx.SelColor2);
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("SelColor2", ActiveXInvokeKind.PropertySet);
                }
                // The Color is converted to an OLE color before it reaches the control.
                this.ocx.SelColor2 = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// DisplayGrid is a read-write bool forwarded as is.
        /// </summary>
        [DispId(241)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool DisplayGrid {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("DisplayGrid", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DisplayGrid;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("DisplayGrid", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DisplayGrid = value;
            }
        }

        /// <summary>
        /// Center is a read-write bool. The wrapper stores nothing itself, so reading Center always
        /// asks the control.
        /// </summary>
        [DispId(244)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool Center {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Center", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Center;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Center", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Center = value;
            }
        }

        /// <summary>
        /// DoubleBuffer is read-write but Browsable(false), so only code can set it.
        /// </summary>
        [DispId(245)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual bool DoubleBuffer {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("DoubleBuffer", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DoubleBuffer;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("DoubleBuffer", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DoubleBuffer = value;
            }
        }

        /// <summary>
        /// AutoFit is a read-write bool that is visible in the property grid but not saved by the
        /// designer.
        /// </summary>
        [DispId(246)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool AutoFit {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("AutoFit", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AutoFit;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("AutoFit", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AutoFit = value;
            }
        }

        /// <summary>
        /// DelayZoomFilter is a bool forwarded both ways without change.
        /// </summary>
        [DispId(249)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool DelayZoomFilter {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("DelayZoomFilter", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DelayZoomFilter;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("DelayZoomFilter", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DelayZoomFilter = value;
            }
        }

        /// <summary>
        /// The wrapper exposes the control's Cursor member under the name CtlCursor. An inherited
        /// Control.Cursor property of a different type already exists on AxHost, and this name
        /// avoids colliding with it. The exception messages use the wrapper's name, not the
        /// control's.
        /// </summary>
        [DispId(250)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short CtlCursor {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("CtlCursor", ActiveXInvokeKind.PropertyGet);
                }
                // The short value is returned unchanged; it is not mapped to a
                // System.Windows.Forms.Cursor.
                return this.ocx.Cursor;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("CtlCursor", ActiveXInvokeKind.PropertySet);
                }
                // The assigned short is forwarded to the control's Cursor member as given.
                this.ocx.Cursor = value;
            }
        }

        /// <summary>
        /// dpiX is a read-write int hidden from the property grid and passed through without
        /// scaling.
        /// </summary>
        [DispId(255)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int dpiX {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("dpiX", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.dpiX;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("dpiX", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.dpiX = value;
            }
        }

        /// <summary>
        /// dpiY is set independently of dpiX. Changing one does not touch the other in this
        /// wrapper.
        /// </summary>
        [DispId(256)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int dpiY {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("dpiY", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.dpiY;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("dpiY", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.dpiY = value;
            }
        }

        /// <summary>
        /// Background uses the same OLE color conversion as the selection colors.
        /// </summary>
        [DispId(260)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color Background {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Background", ActiveXInvokeKind.PropertyGet);
                }
                // A stored OLE value of 0x00FF0000 reads back as a Color with blue 255, since blue
                // sits in the third byte.
                return AxHost.GetColorFromOleColor(this.ocx.Background);
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Background", ActiveXInvokeKind.PropertySet);
                }
                // Any alpha in the assigned Color is not kept in the OLE value sent to the
                // control.
                this.ocx.Background = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// Ctl3D is a read-write bool forwarded unchanged.
        /// </summary>
        [DispId(261)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool Ctl3D {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Ctl3D", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Ctl3D;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Ctl3D", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Ctl3D = value;
            }
        }

        /// <summary>
        /// This property has a getter only but lacks Browsable(false), so the Properties window
        /// shows it as read-only.
        /// </summary>
        [DispId(265)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int VisibleDockClientCount {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("VisibleDockClientCount", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.VisibleDockClientCount;
            }
        }

        /// <summary>
        /// The position of this property in the file has no effect. Binding depends only on its
        /// DispId, which is why lower ids such as 154, 166 and 188 can follow 265.
        /// </summary>
        [DispId(154)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int ObjectsResampleFilter {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ObjectsResampleFilter", ActiveXInvokeKind.PropertyGet);
                }
                // The int filter code is returned as the control reports it, with no mapping to an
                // enum.
                return this.ocx.ObjectsResampleFilter;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ObjectsResampleFilter", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ObjectsResampleFilter = value;
            }
        }

        /// <summary>
        /// Picture is typed as object and passes through with no conversion in either direction,
        /// unlike the color properties. Whatever the caller assigns is handed to the control as is,
        /// and the getter returns the control's object unchanged.
        /// </summary>
        [DispId(166)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object Picture {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Picture", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Picture;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Picture", ActiveXInvokeKind.PropertySet);
                }
                // No type check happens here. An unsuitable object is rejected, if at all, only by
                // the control.
                this.ocx.Picture = value;
            }
        }

        /// <summary>
        /// SelectionFilled is a read-write bool, shown in the grid but not serialized.
        /// </summary>
        [DispId(188)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool SelectionFilled {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("SelectionFilled", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SelectionFilled;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("SelectionFilled", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SelectionFilled = value;
            }
        }

        /// <summary>
        /// BitmapWidth is read-write and hidden from the grid. Setting it is one call to the
        /// control and does not change BitmapHeight in the same step.
        /// </summary>
        [DispId(189)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int BitmapWidth {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BitmapWidth", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BitmapWidth;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BitmapWidth", ActiveXInvokeKind.PropertySet);
                }
                // The new width is forwarded as given, with no check for zero or negative values.
                this.ocx.BitmapWidth = value;
            }
        }

        /// <summary>
        /// BitmapHeight is set independently of BitmapWidth. A caller resizing both makes two
        /// guarded calls in whatever order it chooses.
        /// </summary>
        [DispId(194)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int BitmapHeight {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BitmapHeight", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BitmapHeight;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BitmapHeight", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BitmapHeight = value;
            }
        }

        /// <summary>
        /// BitmapBitCount is getter-only, so it cannot be assigned here.
        /// </summary>
        [DispId(211)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int BitmapBitCount {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BitmapBitCount", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BitmapBitCount;
            }
        }

        /// <summary>
        /// EnableLZW is a read-write bool forwarded as is, with the null guard on both accessors.
        /// </summary>
        [DispId(233)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool EnableLZW {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("EnableLZW", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.EnableLZW;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("EnableLZW", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.EnableLZW = value;
            }
        }
    }
}
