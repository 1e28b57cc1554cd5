/*
 * Defines the argument objects for the control's events that carry data, with one class per event.
 * Each class is a plain class, not derived from System.EventArgs, and holds public fields that its
 * constructor copies from its parameters without checks, so null strings and any numbers are kept
 * as given. Events without data use System.EventArgs instead, as the RaiseOnOn method signatures
 * show.
 */
using System;
using System.Windows.Forms;

namespace AxImageEnXLibrary
{
    //
    // Summary:
    //     Arguments of the OnMouseWheel event.
    public class IImageEnXEvents_OnMouseWheelEvent
    {
        /// <summary>
        /// shift is a String, not a flags enum, so any test on modifier keys must work on this
        /// text; the class does not parse it.
        /// </summary>
        public String shift;
        public int wheelDelta;
        /// <summary>
        /// mouseX and mouseY are stored as given, with no conversion between coordinate systems
        /// here.
        /// </summary>
        public int mouseX;
        public int mouseY;

        public IImageEnXEvents_OnMouseWheelEvent(String shift, int wheelDelta, int mouseX, int mouseY)
        {
            this.shift = shift;
            this.wheelDelta = wheelDelta;
            this.mouseX = mouseX;
            this.mouseY = mouseY;
        }
    }

    //
    // Summary:
    //     Arguments of the OnKeyDown event.
    public class IImageEnXEvents_OnKeyDownEvent
    {
        /// <summary>
        /// key is an int and shift is a String, the same layout as the KeyUp and TextKeyDown
        /// arguments. The three are still separate types and cannot be used in place of one
        /// another.
        /// </summary>
        public int key;
        public String shift;

        public IImageEnXEvents_OnKeyDownEvent(int key, String shift)
        {
            this.key = key;
            this.shift = shift;
        }
    }

    //
    // Summary:
    //     Arguments of the OnVirtualKey event.
    public class IImageEnXEvents_OnVirtualKeyEvent
    {
        public int virtualKey;
        public int keyData;
        /// <summary>
        /// keyDown is a plain bool copied in; the class does not derive it from keyData.
        /// </summary>
        public bool keyDown;

        public IImageEnXEvents_OnVirtualKeyEvent(int virtualKey, int keyData, bool keyDown)
        {
            this.virtualKey = virtualKey;
            this.keyData = keyData;
            this.keyDown = keyDown;
        }
    }

    //
    // Summary:
    //     Arguments of the OnLayerNotify event.
    public class IImageEnXEvents_OnLayerNotifyEvent
    {
        public int layer;
        /// <summary>
        /// The @ prefix lets the field use the C# keyword event as its name, so code reads it as
        /// e.@event.
        /// </summary>
        public int @event;

        public IImageEnXEvents_OnLayerNotifyEvent(int layer, int @event)
        {
            this.layer = layer;
            this.@event = @event;
        }
    }

    //
    // Summary:
    //     Arguments of the OnProgress event.
    public class IImageEnXEvents_OnProgressEvent
    {
        /// <summary>
        /// per is stored without clamping or any range check.
        /// </summary>
        public int per;

        public IImageEnXEvents_OnProgressEvent(int per)
        {
            this.per = per;
        }
    }

    //
    // Summary:
    //     Arguments of the OnMeasureHint event.
    public class IImageEnXEvents_OnMeasureHintEvent
    {
        public String text;
        /// <summary>
        /// value is a double stored next to text. The class keeps the two independent and does not
        /// format one from the other.
        /// </summary>
        public double value;

        public IImageEnXEvents_OnMeasureHintEvent(String text, double value)
        {
            this.text = text;
            this.value = value;
        }
    }

    //
    // Summary:
    //     Arguments of the OnDragLenEnd event.
    public class IImageEnXEvents_OnDragLenEndEvent
    {
        public double value;

        public IImageEnXEvents_OnDragLenEndEvent(double value)
        {
            this.value = value;
        }
    }

    //
    // Summary:
    //     Arguments of the OnViewChange event.
    public class IImageEnXEvents_OnViewChangeEvent
    {
        public int change;

        public IImageEnXEvents_OnViewChangeEvent(int change)
        {
            this.change = change;
        }
    }

    //
    // Summary:
    //     Arguments of the OnKeyPress event.
    public class IImageEnXEvents_OnKeyPressEvent
    {
        /// <summary>
        /// key is a short here, unlike the int keys in the key down and key up arguments, so logic
        /// shared between them needs a conversion.
        /// </summary>
        public short key;

        public IImageEnXEvents_OnKeyPressEvent(short key)
        {
            this.key = key;
        }
    }

    //
    // Summary:
    //     Arguments of the OnNewObject event.
    public class IImageEnXEvents_OnNewObjectEvent
    {
        /// <summary>
        /// hobj is an int copied unchanged; the user select and deselect arguments use the same
        /// field name and type.
        /// </summary>
        public int hobj;

        public IImageEnXEvents_OnNewObjectEvent(int hobj)
        {
            this.hobj = hobj;
        }
    }

    //
    // Summary:
    //     Arguments of the OnMouseMove event.
    public class IImageEnXEvents_OnMouseMoveEvent
    {
        public String shift;
        public int x;
        public int y;

        public IImageEnXEvents_OnMouseMoveEvent(String shift, int x, int y)
        {
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    //
    // Summary:
    //     Arguments of the OnMouseDown event.
    public class IImageEnXEvents_OnMouseDownEvent
    {
        /// <summary>
        /// button is present in the down and up arguments but not in the move arguments.
        /// </summary>
        public int button;
        public String shift;
        public int x;
        public int y;

        public IImageEnXEvents_OnMouseDownEvent(int button, String shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    //
    // Summary:
    //     Arguments of the OnMouseUp event.
    public class IImageEnXEvents_OnMouseUpEvent
    {
        public int button;
        public String shift;
        public int x;
        public int y;

        public IImageEnXEvents_OnMouseUpEvent(int button, String shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    //
    // Summary:
    //     Arguments of the OnKeyUp event.
    public class IImageEnXEvents_OnKeyUpEvent
    {
        public int key;
        public String shift;

        public IImageEnXEvents_OnKeyUpEvent(int key, String shift)
        {
            this.key = key;
            this.shift = shift;
        }
    }

    //
    // Summary:
    //     Arguments of the OnSpecialKey event.
    public class IImageEnXEvents_OnSpecialKeyEvent
    {
        public int charCode;
        /// <summary>
        /// handled is a public writable field set by the constructor. Handlers receive the same
        /// instance, so a value written by one handler is visible to the next.
        /// </summary>
        public bool handled;

        public IImageEnXEvents_OnSpecialKeyEvent(int charCode, bool handled)
        {
            this.charCode = charCode;
            this.handled = handled;
        }
    }

    //
    // Summary:
    //     Arguments of the OnTextKeyDown event.
    public class IImageEnXEvents_OnTextKeyDownEvent
    {
        public int key;
        public String shift;

        public IImageEnXEvents_OnTextKeyDownEvent(int key, String shift)
        {
            this.key = key;
            this.shift = shift;
        }
    }

    //
    // Summary:
    //     Arguments of the OnUserSelectObject event.
    public class IImageEnXEvents_OnUserSelectObjectEvent
    {
        public int hobj;

        public IImageEnXEvents_OnUserSelectObjectEvent(int hobj)
        {
            this.hobj = hobj;
        }
    }

    //
    // Summary:
    //     Arguments of the OnUserDeselectObject event.
    public class IImageEnXEvents_OnUserDeselectObjectEvent
    {
        public int hobj;

        public IImageEnXEvents_OnUserDeselectObjectEvent(int hobj)
        {
            this.hobj = hobj;
        }
    }

    
}
