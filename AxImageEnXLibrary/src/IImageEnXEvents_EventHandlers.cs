namespace AxImageEnXLibrary
{
    /// <summary>
    ///Represents the method that will handle the 
    ///OnDragLenEnd event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnDragLenEndEventHandler(object sender, IImageEnXEvents_OnDragLenEndEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnKeyDown event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnKeyDownEventHandler(object sender, IImageEnXEvents_OnKeyDownEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnKeyPress event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnKeyPressEventHandler(object sender, IImageEnXEvents_OnKeyPressEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnKeyUp event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnKeyUpEventHandler(object sender, IImageEnXEvents_OnKeyUpEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnLayerNotify event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnLayerNotifyEventHandler(object sender, IImageEnXEvents_OnLayerNotifyEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnMeasureHint event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnMeasureHintEventHandler(object sender, IImageEnXEvents_OnMeasureHintEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnMouseDown event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnMouseDownEventHandler(object sender, IImageEnXEvents_OnMouseDownEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnMouseMove event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnMouseMoveEventHandler(object sender, IImageEnXEvents_OnMouseMoveEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnMouseUp event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnMouseUpEventHandler(object sender, IImageEnXEvents_OnMouseUpEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnMouseWheel event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnMouseWheelEventHandler(object sender, IImageEnXEvents_OnMouseWheelEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnNewObject event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnNewObjectEventHandler(object sender, IImageEnXEvents_OnNewObjectEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnProgress event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnProgressEventHandler(object sender, IImageEnXEvents_OnProgressEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnSpecialKey event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnSpecialKeyEventHandler(object sender, IImageEnXEvents_OnSpecialKeyEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnTextKeyDown event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnTextKeyDownEventHandler(object sender, IImageEnXEvents_OnTextKeyDownEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnUserDeselectObject event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnUserDeselectObjectEventHandler(object sender, IImageEnXEvents_OnUserDeselectObjectEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnUserSelectObject event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnUserSelectObjectEventHandler(object sender, IImageEnXEvents_OnUserSelectObjectEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnViewChange event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnViewChangeEventHandler(object sender, IImageEnXEvents_OnViewChangeEvent e);

    /// <summary>
    ///Represents the method that will handle the 
    ///OnVirtualKey event of a AxImageEnX.
    ///</summary> 
    public delegate void IImageEnXEvents_OnVirtualKeyEventHandler(object sender, IImageEnXEvents_OnVirtualKeyEvent e);
}
