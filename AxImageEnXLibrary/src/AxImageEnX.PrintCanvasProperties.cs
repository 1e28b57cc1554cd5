/*
 * Wraps part of an image control's settings (magic wand, alpha channel, undo, printing, selection
 * behaviour and canvas pen, brush and font) as .NET properties on an AxHost subclass. Every
 * property here follows one path: it checks the shared ocx field, throws
 * InvalidActiveXStateException when ocx is null, and otherwise reads or writes the same-named
 * member on ocx. Nothing is converted, cached, clamped or validated on the way, and this part of
 * the class holds no fields of its own, so each value read back is whatever ocx reports at that
 * moment. The only ordering rule the code imposes is that ocx must be non-null before any property
 * is touched, and that holds for getters and setters alike.
 */
namespace AxImageEnXLibrary {
    
    
    public partial class AxImageEnX : System.Windows.Forms.AxHost {
        
        /// <summary>
        /// get/set magic wand selection mode. 
        /// </summary>
        /// <remarks>
        ///              According sum method, also:
        ///              0 -  left/right color match,
        ///              1 -  averaged 3 colors or grayscale match,
        ///              2 -  color match with tolerance
        ///              3 - matches any color inside or mostly inside existing selection
        ///              additional 16 to replace selection instead of integrating.
        ///             
        /// </remarks>
        [System.Runtime.InteropServices.DispIdAttribute(257)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual int MagicWandMode {
            // Returns the integer ocx reports, with no masking. If the value carries the 16 flag,
            // the base mode is recovered with & 15, for example 18 & 15 = 2.
            get {
                // The null test runs before any use of ocx. Without it the next line would raise a
                // bare NullReferenceException that names no property; with it the caller gets the
                // typed AxHost exception instead.
                if ((this.ocx == null)) {
                    // PropertyGet marks that a read was refused. The setter passes the same name
                    // string with PropertySet, so a handler can tell both the property and the
                    // direction from one exception.
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MagicWandMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MagicWandMode;
            }
            // No range check happens here. A combined value such as 2 + 16 = 18 (tolerance match,
            // replacing the selection) reaches ocx unchanged, and so would a number outside the
            // documented modes.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MagicWandMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Nothing here catches exceptions, so any exception raised by ocx on this
                // assignment propagates to the caller as-is.
                this.ocx.MagicWandMode = value;
            }
        }
        
        /// <summary>
        /// Set TRUE to enable attached alpha channel
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(266)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool EnableAlphaChannel {
            // The flag is read live from ocx on each access. The wrapper keeps no copy, so two
            // reads can differ if the control's state changed in between.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnableAlphaChannel", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.EnableAlphaChannel;
            }
            // Setting the flag is a single forwarded assignment and has no local side effects. An
            // override of this virtual property that touches ocx without calling base must repeat
            // the null check, or it loses the typed exception.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnableAlphaChannel", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.EnableAlphaChannel = value;
            }
        }
        
        /// <summary>
        /// Get/Set the measure unit for dialogs
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(278)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual int DialogsMeasureUnit {
            // The unit is a plain int rather than an enum, so any integer compiles here. The
            // wrapper checks none of them before passing them to ocx.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DialogsMeasureUnit", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DialogsMeasureUnit;
            }
            // The unit is forwarded without conversion. Code reading DialogsMeasureUnit afterwards
            // gets back whatever ocx stores, which is not necessarily the exact value written.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DialogsMeasureUnit", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DialogsMeasureUnit = value;
            }
        }
        
        /// <summary>
        /// Hidden serialization keeps the Windows Forms designer from writing an assignment for
        /// this property into the form's initialization code. DispId 285 is the dispatch identifier
        /// under which the member is bound.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(285)]
        public virtual bool AutoAdjustDPI {
            // Returns the boolean straight from ocx. It performs no DPI work of its own.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoAdjustDPI", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AutoAdjustDPI;
            }
            // Forwards the flag. No event or refresh is raised by the wrapper itself in response.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoAdjustDPI", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AutoAdjustDPI = value;
            }
        }
        
        /// <summary>
        /// Maximum distance of control points when grabbing a corner with selection tool.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(288)]
        public virtual int MaxSelectionDistance {
            // The distance comes back as an int and is not converted to any .NET unit.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MaxSelectionDistance", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MaxSelectionDistance;
            }
            // Zero and negative distances are not rejected by the wrapper; whatever int is given
            // reaches ocx.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MaxSelectionDistance", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MaxSelectionDistance = value;
            }
        }
        
        /// <summary>
        /// Force the use of the shortcuts containing the ALT key, event when other system components use the ALT key
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(291)]
        public virtual bool ForceALTKey {
            // Read with the same guard as every other getter. A missing control object yields
            // InvalidActiveXStateException tagged PropertyGet, never a default of false.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ForceALTKey", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ForceALTKey;
            }
            // The wrapper does not touch the form's own key handling. The value is only handed to
            // ocx.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ForceALTKey", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ForceALTKey = value;
            }
        }
        
        /// <summary>
        /// Returns true if image has an attached alpha channel
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(301)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public virtual bool HasAlphaChannel {
            // Browsable(false) hides this property from the Properties window, but code can still
            // read it. The read goes through the same null guard.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasAlphaChannel", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HasAlphaChannel;
            }
            // The setter forwards like the others, with no read-only guard in the wrapper. Whether
            // the write has any effect is decided inside ocx.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasAlphaChannel", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.HasAlphaChannel = value;
            }
        }
        
        /// <summary>
        /// print 
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(304)]
        [System.ComponentModel.Browsable(false)]
        public virtual bool Printing {
            // Browsable(false) and Hidden together keep this out of both the Properties window and
            // designer-generated code, so only runtime code ever reads it.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Printing", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Printing;
            }
            // Forwarded directly. No print job is started or stopped by wrapper code here.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Printing", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Printing = value;
            }
        }
        
        /// <summary>
        /// Get/Set the default directory for the file filters.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(315)]
        public virtual string FiltersInitialDir {
            // Returns the string reference obtained from ocx. An empty or null result is not
            // replaced with a default directory.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FiltersInitialDir", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FiltersInitialDir;
            }
            // No path normalization, trimming or existence check happens before the value is
            // forwarded.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FiltersInitialDir", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FiltersInitialDir = value;
            }
        }
        
        /// <summary>
        /// Returns the number of avaiable redo events
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(317)]
        [System.ComponentModel.Browsable(false)]
        public virtual int RedoCount {
            // The count is read from ocx on each call. Reading it together with UndoCount takes
            // two separate calls, so the pair can reflect two different moments if the control
            // changes between them.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RedoCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RedoCount;
            }
            // The setter is forwarded like any other, with no check against the current undo
            // history.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RedoCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.RedoCount = value;
            }
        }
        
        /// <summary>
        /// UNDO buffer location - in Memory or in Hard Disk. 
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(323)]
        public virtual int UndoLocation {
            // The location is an integer code. The wrapper does not map it to named choices.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UndoLocation", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UndoLocation;
            }
            // Forwarded without validation. A code ocx does not recognise is not caught here.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UndoLocation", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.UndoLocation = value;
            }
        }
        
        /// <summary>
        /// Define the maximum of undo event to be stored in memory or on hard disk. 
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(324)]
        public virtual int UndoLimit {
            // Returns the limit currently held by ocx. It may differ from UndoCount, which reports
            // how many events are available.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UndoLimit", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UndoLimit;
            }
            // A limit of zero or a negative number is forwarded without clamping. Any trimming of
            // existing undo data happens, if at all, inside ocx.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UndoLimit", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.UndoLimit = value;
            }
        }
        
        /// <summary>
        /// Returns the number of avaiable undo events
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispIdAttribute(326)]
        public virtual int UndoCount {
            // Browsable(false) keeps this count off the Properties window. The getter follows the
            // standard guard-then-forward path.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UndoCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UndoCount;
            }
            // Forwarded unchanged; the wrapper does not compare the value with UndoLimit.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UndoCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.UndoCount = value;
            }
        }
        
        /// <summary>
        /// Returns the value of the option to filter the image on subsampling when the printer resulution is high. 
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(336)]
        public virtual int PrintingFilterOnSubsampling {
            // The option is an int, not a bool, so it can carry more than two states. It is
            // returned exactly as ocx reports it.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintingFilterOnSubsampling", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintingFilterOnSubsampling;
            }
            // The value reaches ocx without any mapping between numbers and filter kinds.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintingFilterOnSubsampling", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintingFilterOnSubsampling = value;
            }
        }
        
        /// <summary>
        /// Orientation of the printed page.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(337)]
        public virtual int PrintOrientation {
            // The orientation comes back as an integer code, not System.Drawing.Printing types, so
            // callers compare it against the control's own codes.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintOrientation", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintOrientation;
            }
            // Forwarded directly. No PrinterSettings object on the .NET side is updated by this
            // setter.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintOrientation", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintOrientation = value;
            }
        }
        
        /// <summary>
        /// Height of the printing page (in pixels).
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispIdAttribute(338)]
        public virtual int PrintPageHeight {
            // Returns an int. An aspect ratio needs both this and PrintPageWidth as two separate
            // calls, and integer division of, for example, 4960 / 7016 gives 0, so convert to
            // double first (about 0.707).
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintPageHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintPageHeight;
            }
            // Forwarded without a positive-size check. Zero or negative heights reach ocx as
            // given.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintPageHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintPageHeight = value;
            }
        }
        
        /// <summary>
        /// Width of the printing page (in pixels).
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispIdAttribute(339)]
        public virtual int PrintPageWidth {
            // Like PrintPageHeight, this reads live from ocx, so the value can change when
            // PrinterIndex or PrintOrientation is changed through ocx.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintPageWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintPageWidth;
            }
            // Forwarded unchanged. The wrapper does not keep width and height consistent with each
            // other.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintPageWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintPageWidth = value;
            }
        }
        
        /// <summary>
        /// In process print page number
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispIdAttribute(340)]
        public virtual int PrintPageNumber {
            // Returns the page number as ocx reports it. The wrapper does not fix whether
            // numbering starts at 0 or 1.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintPageNumber", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintPageNumber;
            }
            // The number is forwarded with no range check against any page count.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintPageNumber", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintPageNumber = value;
            }
        }
        
        /// <summary>
        /// Get/Set the default printer index
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispIdAttribute(341)]
        public virtual int PrinterIndex {
            // Returns the index ocx currently holds. It is not checked against PrintersCount.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrinterIndex", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrinterIndex;
            }
            // The wrapper does not compare the new index with PrintersCount. A negative index or
            // one at or above the count still reaches ocx, which decides what to do.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrinterIndex", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrinterIndex = value;
            }
        }
        
        /// <summary>
        /// Get the number of avaiable printer(s)
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispIdAttribute(342)]
        public virtual int PrintersCount {
            // Reads the count from ocx on each call, so it can change between reads. Code looping
            // over printers should read it once and keep it.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintersCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintersCount;
            }
            // The setter forwards like the rest; no list of printers is built or changed in the
            // wrapper.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintersCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintersCount = value;
            }
        }
        
        /// <summary>
        /// No summary exists for this member. Its behaviour here is the same guard-and-forward pair
        /// as AutoAdjustDPI, under DispId 344.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(344)]
        public virtual bool FilteredAdjustDPI {
            // Returns the boolean from ocx unchanged.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FilteredAdjustDPI", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FilteredAdjustDPI;
            }
            // Forwarded as a single assignment, with no link to AutoAdjustDPI made on the wrapper
            // side.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FilteredAdjustDPI", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FilteredAdjustDPI = value;
            }
        }
        
        /// <summary>
        /// hWnd for window handle
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.Int32")]
        [System.Runtime.InteropServices.DispIdAttribute(347)]
        public virtual int hWnd {
            // ComAliasName records that the COM type behind this member is an Int32 alias, so the
            // value is returned as a plain int, not an IntPtr. It is read from ocx, not from the
            // Handle property that AxHost inherits from Control.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("hWnd", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.hWnd;
            }
            // The int is forwarded unchanged; the wrapper does not compare it with its own Handle.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("hWnd", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.hWnd = value;
            }
        }
        
        /// <summary>
        /// TRUE when no image is loaded
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(349)]
        public virtual bool IsEmpty {
            // Browsable(false) keeps this off the Properties window. Reading it with no control
            // object attached throws rather than returning true.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsEmpty", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IsEmpty;
            }
            // The setter forwards the boolean like the others. The wrapper does not clear or load
            // any image itself.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsEmpty", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.IsEmpty = value;
            }
        }
        
        /// <summary>
        /// Use simplified interface for param dialogs. Set a valid value for MinParam and MaxParam before using this options.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(354)]
        public virtual bool SimplifiedParamsDialogs {
            // Returns the flag from ocx. It does not read MinParam or MaxParam.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SimplifiedParamsDialogs", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SimplifiedParamsDialogs;
            }
            // This setter does not check that MinParam and MaxParam have been set first. Keeping
            // the order the summary asks for is left to the caller.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SimplifiedParamsDialogs", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SimplifiedParamsDialogs = value;
            }
        }
        
        /// <summary>
        /// Keeps or remove  borders outside the selection. Currently borders are 1 pixel around.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(356)]
        public virtual bool SelectionCutBorders {
            // Reads the flag live from ocx; no copy is kept alongside the selection state.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionCutBorders", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SelectionCutBorders;
            }
            // Forwarded directly. The wrapper does not redraw or recompute the selection.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionCutBorders", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SelectionCutBorders = value;
            }
        }
        
        /// <summary>
        /// Reverses the selection (outside in), adding 1 pixel border around.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(357)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool SelectionMarkOuter {
            // The flag is returned as ocx reports it.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionMarkOuter", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SelectionMarkOuter;
            }
            // Setting it is a plain forwarded assignment. Any reversal of the selection happens
            // inside ocx, not in this wrapper.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionMarkOuter", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SelectionMarkOuter = value;
            }
        }
        
        /// <summary>
        /// Enables smart selection scrolling when button clicked and mouse moved out of the control.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(358)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool SelectionCanScroll {
            // Returns the boolean from ocx. The wrapper itself handles no mouse or scroll messages
            // for this feature.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionCanScroll", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SelectionCanScroll;
            }
            // Forwarded unchanged with the usual PropertySet-tagged guard.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionCanScroll", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SelectionCanScroll = value;
            }
        }
        
        /// <summary>
        /// Brush color when draw over canvas with image or other canvas. E.g. using Polygon, Rectangle or Ellipse. 
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispIdAttribute(353)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual string CanvasBrushColor {
            // The colour travels as a string rather than System.Drawing.Color. The returned string
            // is passed back without parsing.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasBrushColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanvasBrushColor;
            }
            // The wrapper neither parses nor validates the colour string, and does not test for
            // null. A malformed value reaches ocx as given.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasBrushColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CanvasBrushColor = value;
            }
        }
        
        /// <summary>
        /// Brush style when draw over canvas with image or other canvas. E.g. using Polygon, Rectangle or Ellipse. 
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispIdAttribute(361)]
        public virtual int CanvasBrushStyle {
            // The style is an integer code, returned without mapping to any .NET brush type.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasBrushStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanvasBrushStyle;
            }
            // Forwarded directly. The wrapper does not check that the code is one ocx supports.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasBrushStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CanvasBrushStyle = value;
            }
        }
        
        /// <summary>
        /// Pen color when draw over canvas with image or other canvas. E.g. using Polygon, Rectangle or Ellipse. 
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(362)]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual string CanvasPenColor {
            // Like CanvasBrushColor, this is a string passed through untouched.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasPenColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanvasPenColor;
            }
            // No format check before forwarding. Pen and brush colours are independent properties
            // and are not kept in step here.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasPenColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CanvasPenColor = value;
            }
        }
        
        /// <summary>
        /// Pen mode when draw over canvas with image or other canvas. E.g. using Polygon, Rectangle or Ellipse. 
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(363)]
        public virtual int CanvasPenMode {
            // The mode is an int returned exactly as ocx holds it.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasPenMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanvasPenMode;
            }
            // Forwarded without translation between integer codes and drawing modes.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasPenMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CanvasPenMode = value;
            }
        }
        
        /// <summary>
        /// Pen style when draw over canvas with image or other canvas. E.g. using Polygon, Rectangle or Ellipse. 
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(364)]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual int CanvasPenStyle {
            // Returns the style code from ocx; it is separate from CanvasPenMode and is read by
            // its own call.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasPenStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanvasPenStyle;
            }
            // Forwarded unchanged, with no validation of the code.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasPenStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CanvasPenStyle = value;
            }
        }
        
        /// <summary>
        /// Pen width when draw over canvas with image or other canvas. E.g. using Polygon, Rectangle or Ellipse. 
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispIdAttribute(365)]
        public virtual int CanvasPenWidth {
            // Returns the width as an int. Fractional widths cannot be expressed through this
            // property.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasPenWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanvasPenWidth;
            }
            // Zero and negative widths are not rejected by the wrapper; the int reaches ocx as
            // given.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasPenWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CanvasPenWidth = value;
            }
        }
        
        /// <summary>
        /// Sets or gets a value that determines whether TIFFs are saved with a non-LZW compression (3, 4).
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(367)]
        public virtual bool UseNonLZW {
            // Returns the flag from ocx. Saving itself is not done by this property.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UseNonLZW", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UseNonLZW;
            }
            // Forwarded as a single assignment. It affects later saves only through whatever ocx
            // does with it.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UseNonLZW", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.UseNonLZW = value;
            }
        }
        
        /// <summary>
        /// Operation to perform when coping source sizes different from destination. Option is valid for operations Canvas Draw, Copy, Mask, Async Read, Async Through.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(372)]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual int CanvasCopyMode {
            // The copy mode is an integer code. The wrapper returns it without naming the mode.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasCopyMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanvasCopyMode;
            }
            // Forwarded without validation. The same value applies to every operation the summary
            // lists, since the wrapper keeps no per-operation setting.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasCopyMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CanvasCopyMode = value;
            }
        }
        
        /// <summary>
        /// Font color for drawing text on canvas
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(386)]
        [System.ComponentModel.Browsable(false)]
        public virtual string CanvasFontColor {
            // The font colour is a string like the pen and brush colours and comes back unparsed.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasFontColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanvasFontColor;
            }
            // No format or null check happens before the string is handed to ocx.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasFontColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CanvasFontColor = value;
            }
        }
        
        /// <summary>
        /// Font name for drawing text on canvas
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispIdAttribute(387)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual string CanvasFontName {
            // Returns the font name string from ocx. It is not checked against installed fonts.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasFontName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanvasFontName;
            }
            // The name is forwarded as given, including empty or unknown names.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasFontName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CanvasFontName = value;
            }
        }
        
        /// <summary>
        /// Font pitch for drawing text on canvas
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispIdAttribute(388)]
        public virtual int CanvasFontPitch {
            // The pitch is an int returned as ocx reports it. This getter uses the same guard as
            // the rest: it throws before touching ocx when ocx is null.
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasFontPitch", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanvasFontPitch;
            }
            // Forwarded unchanged. Pitch, name and colour are three separate calls, so setting a
            // full font takes three assignments.
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanvasFontPitch", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CanvasFontPitch = value;
            }
        }
    }
}
