/*
 * Forwards callbacks from the IImageEnXEvents interface to the AxImageEnX control supplied at
 * construction. Each callback packs its arguments into either a plain System.EventArgs or a
 * matching per-event arguments object, then calls the parent's Raise method for that event,
 * passing the parent itself as sender. Callbacks with ref parameters read the value back from the
 * arguments object after the Raise call returns, so handlers can alter what the caller receives.
 * The parent reference is the only state, and it is assigned only in the constructor.
 */
namespace AxImageEnXLibrary
{
    using ImageEnXLibrary;
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterfaceType.None stops interop from generating a class interface, so COM clients
    /// reach this object only through the interfaces it implements, here IImageEnXEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxImageEnXEventMulticaster : IImageEnXEvents
    {
        /// <summary>
        /// Target of every forwarded event and the sender reported with it; a null value here makes
        /// each callback throw NullReferenceException when it dereferences it.
        /// </summary>
        private AxImageEnX parent;

        /// <summary>
        /// Must receive the control whose Raise methods should fire; the multicaster keeps no other
        /// state.
        /// </summary>
        public AxImageEnXEventMulticaster(AxImageEnX parent)
        {
            this.parent = parent;
        }

        public virtual void OnActivateTextEdit()
        {
            // Callbacks without arguments still allocate a fresh EventArgs rather than sharing one
            // instance.
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnActivateTextEdit(this.parent, e);
        }

        public virtual void OnBeforeVectorialChanged()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnBeforeVectorialChanged(this.parent, e);
        }

        public virtual void OnClick()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnClick(this.parent, e);
        }

        public virtual void OnDblClick()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnDblClick(this.parent, e);
        }

        public virtual void OnDeactivateTextEdit()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnDeactivateTextEdit(this.parent, e);
        }

        /// <summary>
        /// The value is passed by value, so nothing a handler does to the arguments object reaches
        /// the caller.
        /// </summary>
        public virtual void OnDragLenEnd(double value)
        {
            IImageEnXEvents_OnDragLenEndEvent e = new IImageEnXEvents_OnDragLenEndEvent(value);
            this.parent.RaiseOnOnDragLenEnd(this.parent, e);
        }

        public virtual void OnDShowEvent()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnDShowEvent(this.parent, e);
        }

        public virtual void OnDShowNewFrame()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnDShowNewFrame(this.parent, e);
        }

        public virtual void OnFinishWork()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnFinishWork(this.parent, e);
        }

        public virtual void OnImageChange()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnImageChange(this.parent, e);
        }

        public virtual void OnKeyDown(ref int key, string shift)
        {
            // The key goes in by value; the caller's variable changes only through the copy-back
            // after the Raise call.
            IImageEnXEvents_OnKeyDownEvent e = new IImageEnXEvents_OnKeyDownEvent(key, shift);
            this.parent.RaiseOnOnKeyDown(this.parent, e);
            // Must follow the Raise call; reading e.key earlier would discard any handler change.
            // If the caller passes 65 and e.key holds 0 when Raise returns, the caller's key
            // becomes 0.
            key = e.key;
        }

        public virtual void OnKeyPress(ref short key)
        {
            // Same copy-back pattern as OnKeyDown, with a short key instead of an int.
            IImageEnXEvents_OnKeyPressEvent e = new IImageEnXEvents_OnKeyPressEvent(key);
            this.parent.RaiseOnOnKeyPress(this.parent, e);
            key = e.key;
        }

        public virtual void OnKeyUp(ref int key, string shift)
        {
            IImageEnXEvents_OnKeyUpEvent e = new IImageEnXEvents_OnKeyUpEvent(key, shift);
            this.parent.RaiseOnOnKeyUp(this.parent, e);
            // Copied back after the handlers run, as in OnKeyDown; shift is not returned.
            key = e.key;
        }

        public virtual void OnLayerNotify(int layer, int @event)
        {
            // @event is the escaped form of the C# keyword event used as a parameter name.
            IImageEnXEvents_OnLayerNotifyEvent e = new IImageEnXEvents_OnLayerNotifyEvent(layer, @event);
            this.parent.RaiseOnOnLayerNotify(this.parent, e);
        }

        public virtual void OnMeasureHint(ref string text, double value)
        {
            IImageEnXEvents_OnMeasureHintEvent e = new IImageEnXEvents_OnMeasureHintEvent(text, value);
            this.parent.RaiseOnOnMeasureHint(this.parent, e);
            // Only text is written back to the caller; value is one-way.
            text = e.text;
        }

        public virtual void OnMouseDown(int button, string shift, int x, int y)
        {
            // Button, shift and coordinates are one-way; handlers cannot alter them for the
            // caller.
            IImageEnXEvents_OnMouseDownEvent e = new IImageEnXEvents_OnMouseDownEvent(button, shift, x, y);
            this.parent.RaiseOnOnMouseDown(this.parent, e);
        }

        public virtual void OnMouseInSel()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnMouseInSel(this.parent, e);
        }

        public virtual void OnMouseMove(string shift, int x, int y)
        {
            IImageEnXEvents_OnMouseMoveEvent e = new IImageEnXEvents_OnMouseMoveEvent(shift, x, y);
            this.parent.RaiseOnOnMouseMove(this.parent, e);
        }

        public virtual void OnMouseUp(int button, string shift, int x, int y)
        {
            IImageEnXEvents_OnMouseUpEvent e = new IImageEnXEvents_OnMouseUpEvent(button, shift, x, y);
            this.parent.RaiseOnOnMouseUp(this.parent, e);
        }

        public virtual void OnMouseWheel(string shift, int wheelDelta, int mouseX, int mouseY)
        {
            // wheelDelta and the mouse position are forwarded without being returned.
            IImageEnXEvents_OnMouseWheelEvent e = new IImageEnXEvents_OnMouseWheelEvent(shift, wheelDelta, mouseX, mouseY);
            this.parent.RaiseOnOnMouseWheel(this.parent, e);
        }

        public virtual void OnNewObject(int hobj)
        {
            // The hobj integer is passed through unchanged to the arguments object.
            IImageEnXEvents_OnNewObjectEvent e = new IImageEnXEvents_OnNewObjectEvent(hobj);
            this.parent.RaiseOnOnNewObject(this.parent, e);
        }

        public virtual void OnProgress(int per)
        {
            // per is forwarded as received; no range check is made here.
            IImageEnXEvents_OnProgressEvent e = new IImageEnXEvents_OnProgressEvent(per);
            this.parent.RaiseOnOnProgress(this.parent, e);
        }

        public virtual void OnSelectionChange()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnSelectionChange(this.parent, e);
        }

        public virtual void OnSelectionChanging()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnSelectionChanging(this.parent, e);
        }

        public virtual void OnSelectObject()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnSelectObject(this.parent, e);
        }

        public virtual void OnSpecialKey(int charCode, ref bool handled)
        {
            // handled enters with the caller's current value, so handlers see whether it was
            // already set.
            IImageEnXEvents_OnSpecialKeyEvent e = new IImageEnXEvents_OnSpecialKeyEvent(charCode, handled);
            this.parent.RaiseOnOnSpecialKey(this.parent, e);
            // Lets handlers report the key as handled: if the caller passes false and e.handled is
            // true after Raise returns, the caller sees true.
            handled = e.handled;
        }

        public virtual void OnTextKeyDown(ref int key, string shift)
        {
            // Mirrors OnKeyDown, including the copy-back of key after the handlers run.
            IImageEnXEvents_OnTextKeyDownEvent e = new IImageEnXEvents_OnTextKeyDownEvent(key, shift);
            this.parent.RaiseOnOnTextKeyDown(this.parent, e);
            key = e.key;
        }

        public virtual void OnUserDeselectObject(int hobj)
        {
            IImageEnXEvents_OnUserDeselectObjectEvent e = new IImageEnXEvents_OnUserDeselectObjectEvent(hobj);
            this.parent.RaiseOnOnUserDeselectObject(this.parent, e);
        }

        public virtual void OnUserSelectObject(int hobj)
        {
            IImageEnXEvents_OnUserSelectObjectEvent e = new IImageEnXEvents_OnUserSelectObjectEvent(hobj);
            this.parent.RaiseOnOnUserSelectObject(this.parent, e);
        }

        public virtual void OnVectorialChanged()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnVectorialChanged(this.parent, e);
        }

        public virtual void OnViewChange(int change)
        {
            // change is forwarded one-way; no value returns to the caller.
            IImageEnXEvents_OnViewChangeEvent e = new IImageEnXEvents_OnViewChangeEvent(change);
            this.parent.RaiseOnOnViewChange(this.parent, e);
        }

        public virtual void OnVirtualKey(int virtualKey, int keyData, bool keyDown)
        {
            // All three values are one-way; unlike the other key callbacks, nothing is copied back
            // here.
            IImageEnXEvents_OnVirtualKeyEvent e = new IImageEnXEvents_OnVirtualKeyEvent(virtualKey, keyData, keyDown);
            this.parent.RaiseOnOnVirtualKey(this.parent, e);
        }
    }
}
