/*
 * Receives callbacks from the native multi-image component's event interface, wraps each call's
 * arguments in a small argument object, and passes it to the owning AxImageEnMultiX through the
 * matching RaiseOn method, with that parent as sender. The multicaster's only state is the parent
 * reference set at construction. The argument classes are plain public-field holders, and the
 * delegates give the handler signature for each event. OnKeyPress is the one callback whose data
 * flows back: the key, possibly changed by handlers, is returned to the native caller through its
 * ref parameter.
 */
namespace AxImageEnXLibrary
{
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    ///Event multicaster that forwards the events 
    ///from native object.
    ///</summary> 
    [ClassInterface(ClassInterfaceType.None)]
    public class AxImageEnMultiXEventMulticaster :
        ImageEnXLibrary.IImageEnMultiXEvents
    {
        /// <summary>
        /// Set once by the constructor and dereferenced by every callback, so a multicaster built
        /// with a null parent throws NullReferenceException on the first event it receives.
        /// </summary>
        private AxImageEnMultiX parent;

        /// <summary>
        /// The parent must expose every RaiseOn method called below; the multicaster only forwards
        /// and never filters or reorders events.
        /// </summary>
        public AxImageEnMultiXEventMulticaster(AxImageEnMultiX parent)  
        {
            this.parent = parent;
        }

        public virtual void OnProgress(int per)
        {
            // The percentage is forwarded as received; no clamping or range check happens here.
            IImageEnMultiXEvents_OnProgressEvent e = new IImageEnMultiXEvents_OnProgressEvent(per);
            parent.RaiseOnOnProgress(parent, e);
        }

        public virtual void OnViewChange(int change)
        {
            // The change code is passed through untouched; its meaning is left to handlers.
            IImageEnMultiXEvents_OnViewChangeEvent e = new IImageEnMultiXEvents_OnViewChangeEvent(change);
            parent.RaiseOnOnViewChange(parent, e);
        }

        public virtual void OnImageSelect(int idx)
        {
            // The index is forwarded as received, with no check against the number of images.
            IImageEnMultiXEvents_OnImageSelectEvent e = new IImageEnMultiXEvents_OnImageSelectEvent(idx);
            parent.RaiseOnOnImageSelect(parent, e);
        }

        public virtual void OnDrawProgress(int per,
                                           int idx)
        {
            // Both the percentage and the image index are copied in the same order the native side
            // supplied them.
            IImageEnMultiXEvents_OnDrawProgressEvent e = new IImageEnMultiXEvents_OnDrawProgressEvent(per, idx);
            parent.RaiseOnOnDrawProgress(parent, e);
        }

        public virtual void OnClick()
        {
            // Events without data get a fresh EventArgs, so handlers receive only the sender.
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnClick(parent, e);
        }

        public virtual void OnDblClick()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnDblClick(parent, e);
        }

        public virtual void OnKeyPress(ref short key)
        {
            // The key is copied into a mutable object because handlers cannot reach the ref
            // parameter itself; e.key is the channel through which they can change the key.
            IImageEnMultiXEvents_OnKeyPressEvent e = new IImageEnMultiXEvents_OnKeyPressEvent(key);
            parent.RaiseOnOnKeyPress(parent, e);
            // The write-back must come after the raise so handler edits are kept. For example, if
            // the native side sends 97 and a handler sets e.key to 0, the caller sees 0; if no
            // handler changes it, the original 97 goes back.
            key = e.key;
        }

        public virtual void OnMouseDown(int button,
                                        String shift,
                                        int x,
                                        int y)
        {
            // The shift state arrives as a string and is stored as is, including null; x and y are
            // passed without any coordinate conversion.
            IImageEnMultiXEvents_OnMouseDownEvent e = new IImageEnMultiXEvents_OnMouseDownEvent(button, shift, x, y);
            parent.RaiseOnOnMouseDown(parent, e);
        }

        public virtual void OnMouseMove(String shift,
                                        int x,
                                        int y)
        {
            // Same pattern as mouse down but without a button value.
            IImageEnMultiXEvents_OnMouseMoveEvent e = new IImageEnMultiXEvents_OnMouseMoveEvent(shift, x, y);
            parent.RaiseOnOnMouseMove(parent, e);
        }

        public virtual void OnMouseUp(int button,
                                      String shift,
                                      int x,
                                      int y)
        {
            // Mirrors OnMouseDown; handlers receive the same field layout.
            IImageEnMultiXEvents_OnMouseUpEvent e = new IImageEnMultiXEvents_OnMouseUpEvent(button, shift, x, y);
            parent.RaiseOnOnMouseUp(parent, e);
        }

        public virtual void OnImageDeselect(int idx)
        {
            // The deselected index is forwarded as received, with no check that it was selected
            // before.
            IImageEnMultiXEvents_OnImageDeselectEvent e = new IImageEnMultiXEvents_OnImageDeselectEvent(idx);
            parent.RaiseOnOnImageDeselect(parent, e);
        }

        public virtual void OnFinishWork()
        {
            // Like OnClick, this event carries no data beyond the sender.
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnFinishWork(parent, e);
        }

        public virtual void OnImageDraw(int idx,
                                        int left,
                                        int top,
                                        int imageLeft,
                                        int imageTop,
                                        int imageRight,
                                        int imageBottom,
                                        int hDC)
        {
            // All eight values are copied in order; the image rectangle is not validated, so right
            // may be less than left if the native side sends it that way. The device context
            // handle stays a raw int.
            IImageEnMultiXEvents_OnImageDrawEvent e = new IImageEnMultiXEvents_OnImageDrawEvent(idx, left, top, imageLeft, imageTop, imageRight, imageBottom, hDC);
            parent.RaiseOnOnImageDraw(parent, e);
        }

        public virtual void OnBeforeImageDraw(int idx)
        {
            IImageEnMultiXEvents_OnBeforeImageDrawEvent e = new IImageEnMultiXEvents_OnBeforeImageDrawEvent(idx);
            // Only the index is passed; handlers learn nothing about drawing coordinates until
            // OnImageDraw.
            parent.RaiseOnOnBeforeImageDraw(parent, e);
        }
    }

    /// <summary>
    /// Fields are public and mutable, but the multicaster never reads them back, so handler changes
    /// here do not reach the native side.
    /// </summary>
    public class IImageEnMultiXEvents_OnProgressEvent
    {
        public int per;
        public IImageEnMultiXEvents_OnProgressEvent(int per)
        {
            this.per = per;
        }
    }

    /// <summary>
    /// Holds the raw change code forwarded by OnViewChange.
    /// </summary>
    public class IImageEnMultiXEvents_OnViewChangeEvent
    {
        public int change;
        public IImageEnMultiXEvents_OnViewChangeEvent(int change)
        {
            this.change = change;
        }
    }

    /// <summary>
    /// Holds the selected index; edits by handlers are discarded.
    /// </summary>
    public class IImageEnMultiXEvents_OnImageSelectEvent
    {
        public int idx;
        public IImageEnMultiXEvents_OnImageSelectEvent(int idx)
        {
            this.idx = idx;
        }
    }

    /// <summary>
    /// Field order matches the constructor's parameter order, per then idx.
    /// </summary>
    public class IImageEnMultiXEvents_OnDrawProgressEvent
    {
        public int per;
        public int idx;
        public IImageEnMultiXEvents_OnDrawProgressEvent(int per,
                                                        int idx)
        {
            this.per = per;
            this.idx = idx;
        }
    }

    public class IImageEnMultiXEvents_OnKeyPressEvent
    {
        /// <summary>
        /// The only argument field read back after handlers run; OnKeyPress copies it into the
        /// native caller's ref parameter.
        /// </summary>
        public short key;
        public IImageEnMultiXEvents_OnKeyPressEvent(short key)
        {
            this.key = key;
        }
    }

    /// <summary>
    /// Button, shift, x and y keep the native values unchanged.
    /// </summary>
    public class IImageEnMultiXEvents_OnMouseDownEvent
    {
        public int button;
        /// <summary>
        /// May be null if the native side passed null; it is not normalized.
        /// </summary>
        public String shift;
        public int x;
        public int y;
        public IImageEnMultiXEvents_OnMouseDownEvent(int button,
                                                     String shift,
                                                     int x,
                                                     int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// Has no button field, unlike the down and up argument classes.
    /// </summary>
    public class IImageEnMultiXEvents_OnMouseMoveEvent
    {
        public String shift;
        public int x;
        public int y;
        public IImageEnMultiXEvents_OnMouseMoveEvent(String shift,
                                                     int x,
                                                     int y)
        {
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// Same layout as the mouse down arguments, so handlers can share code across both.
    /// </summary>
    public class IImageEnMultiXEvents_OnMouseUpEvent
    {
        public int button;
        public String shift;
        public int x;
        public int y;
        public IImageEnMultiXEvents_OnMouseUpEvent(int button,
                                                   String shift,
                                                   int x,
                                                   int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// Holds the deselected index; handler changes are not copied back.
    /// </summary>
    public class IImageEnMultiXEvents_OnImageDeselectEvent
    {
        public int idx;
        public IImageEnMultiXEvents_OnImageDeselectEvent(int idx)
        {
            this.idx = idx;
        }
    }

    /// <summary>
    /// Carries the drawing position of the item plus the image bounds within it, all as the native
    /// side reported them.
    /// </summary>
    public class IImageEnMultiXEvents_OnImageDrawEvent
    {
        public int idx;
        public int left;
        public int top;
        public int imageLeft;
        public int imageTop;
        public int imageRight;
        public int imageBottom;
        /// <summary>
        /// The device context handle is kept as an int, so it is the handler's job to convert it
        /// before use.
        /// </summary>
        public int hDC;
        public IImageEnMultiXEvents_OnImageDrawEvent(int idx,
                                                     int left,
                                                     int top,
                                                     int imageLeft,
                                                     int imageTop,
                                                     int imageRight,
                                                     int imageBottom,
                                                     int hDC)
        {
            this.idx = idx;
            this.left = left;
            this.top = top;
            this.imageLeft = imageLeft;
            this.imageTop = imageTop;
            this.imageRight = imageRight;
            this.imageBottom = imageBottom;
            this.hDC = hDC;
        }
    }

    /// <summary>
    /// Holds the index of the image about to be drawn; handler changes are not returned.
    /// </summary>
    public class IImageEnMultiXEvents_OnBeforeImageDrawEvent
    {
        public int idx;
        public IImageEnMultiXEvents_OnBeforeImageDrawEvent(int idx)
        {
            this.idx = idx;
        }
    }

    /// <summary>
    ///Represents the method that will handle the 
    ///OnProgress event of a AxImageEnMultiX.
    ///</summary> 
    public delegate void IImageEnMultiXEvents_OnProgressEventHandler(object sender, IImageEnMultiXEvents_OnProgressEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnViewChange event of a AxImageEnMultiX.
    ///</summary> 
    public delegate void IImageEnMultiXEvents_OnViewChangeEventHandler(object sender, IImageEnMultiXEvents_OnViewChangeEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnImageSelect event of a AxImageEnMultiX.
    ///</summary> 
    public delegate void IImageEnMultiXEvents_OnImageSelectEventHandler(object sender, IImageEnMultiXEvents_OnImageSelectEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnDrawProgress event of a AxImageEnMultiX.
    ///</summary> 
    public delegate void IImageEnMultiXEvents_OnDrawProgressEventHandler(object sender, IImageEnMultiXEvents_OnDrawProgressEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnKeyPress event of a AxImageEnMultiX.
    ///</summary> 
    public delegate void IImageEnMultiXEvents_OnKeyPressEventHandler(object sender, IImageEnMultiXEvents_OnKeyPressEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnMouseDown event of a AxImageEnMultiX.
    ///</summary> 
    public delegate void IImageEnMultiXEvents_OnMouseDownEventHandler(object sender, IImageEnMultiXEvents_OnMouseDownEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnMouseMove event of a AxImageEnMultiX.
    ///</summary> 
    public delegate void IImageEnMultiXEvents_OnMouseMoveEventHandler(object sender, IImageEnMultiXEvents_OnMouseMoveEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnMouseUp event of a AxImageEnMultiX.
    ///</summary> 
    public delegate void IImageEnMultiXEvents_OnMouseUpEventHandler(object sender, IImageEnMultiXEvents_OnMouseUpEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnImageDeselect event of a AxImageEnMultiX.
    ///</summary> 
    public delegate void IImageEnMultiXEvents_OnImageDeselectEventHandler(object sender, IImageEnMultiXEvents_OnImageDeselectEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnImageDraw event of a AxImageEnMultiX.
    ///</summary> 
    public delegate void IImageEnMultiXEvents_OnImageDrawEventHandler(object sender, IImageEnMultiXEvents_OnImageDrawEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnBeforeImageDraw event of a AxImageEnMultiX.
    ///</summary> 
    public delegate void IImageEnMultiXEvents_OnBeforeImageDrawEventHandler(object sender, IImageEnMultiXEvents_OnBeforeImageDrawEvent e);
}
