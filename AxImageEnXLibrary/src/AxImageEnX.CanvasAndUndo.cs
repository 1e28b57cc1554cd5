/*
 * Exposes operations of the hosted ActiveX image control through the AxImageEnX wrapper:
 * selection, transparency and alpha, canvas drawing and text, layers, TIFF and JPEG 2000 files,
 * acquisition, printers, and undo and redo. Every public virtual method works the same way. It
 * checks the ocx field, which holds the control's IImageEnX interface, and then forwards its
 * arguments to the method of the same name on that interface. Any result is returned unchanged.
 * The shorter overloads supply fixed default arguments, either through a direct call or by looking
 * up the interface method by reflection. The only state this code uses is ocx, and the only order
 * it requires is that ocx is non-null before any call.
 */
namespace AxImageEnXLibrary
{
    using ImageEnXLibrary;
    using System;
    using System.ComponentModel.Design;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    public partial class AxImageEnX : AxHost
    {
        /// <summary>
        /// Forwards to the control's AddSoftShadow. Because shadowColor is passed by ref, whatever
        /// string the control leaves in that parameter replaces the caller's variable after the
        /// call. The radius, offsets and adaptSize values go through unchanged, and none of them is
        /// checked here.
        /// </summary>
        public virtual void AddSoftShadow(double radius, int offsetX, int offsetY, bool adaptSize, ref string shadowColor)
        {
            // Every method in this class starts with this guard. While ocx is null, the call
            // throws InvalidActiveXStateException carrying the method's own name and MethodInvoke.
            // The caller therefore learns which call was refused, instead of getting a
            // NullReferenceException from the line below.
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("AddSoftShadow", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AddSoftShadow(radius, offsetX, offsetY, adaptSize, ref shadowColor);
        }

        /// <summary>
        /// This class stores nothing itself. Any saved selection is held by the control, and the
        /// RestoreSelection overloads below can reach it only through ocx.
        /// </summary>
        public virtual void SaveSelection()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SaveSelection", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveSelection();
        }

        /// <summary>
        /// The parameterless overload fixes remove to true and options to 1 and returns the
        /// control's bool unchanged. RestoreSelection() therefore behaves exactly like
        /// RestoreSelection(true, 1).
        /// </summary>
        public virtual bool RestoreSelection()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("RestoreSelection", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.RestoreSelection(true, 1);
        }

        /// <summary>
        /// Passes both arguments straight through. The @ prefix only lets the parameter be named
        /// remove; it does not change the call.
        /// </summary>
        public virtual bool RestoreSelection(bool @remove, int options)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("RestoreSelection", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.RestoreSelection(@remove, options);
        }


        /// <summary>
        /// Unlike the other default overloads in this file, this one reaches the control through
        /// reflection rather than a direct interface call.
        /// </summary>
        public virtual void SetTransparentColors()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SetTransparentColors", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Arguments are in interface order: the same literal string for minColor and maxColor,
            // then 0 for alpha. This string itself contains leading and trailing double-quote
            // characters. In the three-argument overload, the caller's strings go through as
            // given.
            object[] argv = new object[] { "\"255,255,255\"", "\"255,255,255\"", 0 };
            // GetMethod finds the method by name on IImageEnX, so exactly one method of that name
            // must exist there. If there were more than one, it would throw
            // AmbiguousMatchException. Invoke boxes the argv values, and any exception raised by
            // the control arrives wrapped in TargetInvocationException rather than as thrown.
            typeof(IImageEnX).GetMethod("SetTransparentColors").Invoke(this.ocx, argv);
        }

        /// <summary>
        /// Direct call with the caller's color bounds and alpha. The color strings are not parsed
        /// or validated here.
        /// </summary>
        public virtual void SetTransparentColors(string minColor, string maxColor, int alpha)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SetTransparentColors", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetTransparentColors(minColor, maxColor, alpha);
        }

        /// <summary>
        /// The file name goes through as received. This wrapper neither opens nor checks the file,
        /// and the same holds for LoadSelectionFromFile below.
        /// </summary>
        public virtual void SaveSelectionToFile(string fileName)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SaveSelectionToFile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveSelectionToFile(fileName);
        }

        public virtual void LoadSelectionFromFile(string fileName)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("LoadSelectionFromFile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadSelectionFromFile(fileName);
        }

        public virtual void ResetPrinterSettings()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("ResetPrinterSettings", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ResetPrinterSettings();
        }

        /// <summary>
        /// Returns the int the control reports without converting it to an IntPtr or releasing
        /// anything.
        /// </summary>
        public virtual int GetHBitmap()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("GetHBitmap", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetHBitmap();
        }

        /// <summary>
        /// Coordinates and value are forwarded unchecked, and no range is enforced in this wrapper.
        /// </summary>
        public virtual void SetAlphaValue(int x, int y, int value)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SetAlphaValue", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetAlphaValue(x, y, value);
        }

        /// <summary>
        /// The style string is forwarded as is. This class keeps no font state, so any effect on
        /// later CanvasTextOut, CanvasTextHeight or CanvasTextWidth calls comes from the control
        /// alone.
        /// </summary>
        public virtual void CanvasSetFontStyle(string style)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasSetFontStyle", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasSetFontStyle(style);
        }

        /// <summary>
        /// Returns the control's measurement directly. An empty or null text is handed over like
        /// any other string.
        /// </summary>
        public virtual int CanvasTextHeight(string text)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasTextHeight", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.CanvasTextHeight(text);
        }

        public virtual void CanvasTextOut(int x, int y, string text)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasTextOut", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasTextOut(x, y, text);
        }

        public virtual int CanvasTextWidth(string text)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasTextWidth", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.CanvasTextWidth(text);
        }

        /// <summary>
        /// obj is an int identifier passed unchanged. The returned object is whatever the control
        /// gives back, with no cast or conversion.
        /// </summary>
        public virtual object ObjectBitmapGetPicture(int obj)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("ObjectBitmapGetPicture", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ObjectBitmapGetPicture(obj);
        }

        public virtual void ObjectBitmapSave(int obj, string fileName)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("ObjectBitmapSave", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObjectBitmapSave(obj, fileName);
        }

        /// <summary>
        /// Returns the control's int unchanged. No layer list is kept here, so the indexes given to
        /// LayersInsert, LayersRemove, LayersMove, LayersMerge and the two setters below are
        /// forwarded without any bounds check.
        /// </summary>
        public virtual int LayersAdd()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("LayersAdd", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LayersAdd();
        }

        public virtual void LayersInsert(int position)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("LayersInsert", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersInsert(position);
        }

        public virtual void LayersRemove(int idx)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("LayersRemove", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersRemove(idx);
        }

        /// <summary>
        /// Both indexes reach the control in the order received, with no check that they differ or
        /// are in range.
        /// </summary>
        public virtual void LayersMove(int curIndex, int newIndex)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("LayersMove", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersMove(curIndex, newIndex);
        }

        public virtual void LayersMerge(int layer0, int layer1)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("LayersMerge", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersMerge(layer0, layer1);
        }

        public virtual void LayersSetVisible(int layer, bool visible)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("LayersSetVisible", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersSetVisible(layer, visible);
        }

        /// <summary>
        /// transparency goes through as an int with no clamping, so any range limit is left to the
        /// control.
        /// </summary>
        public virtual void LayersSetTransparency(int layer, int transparency)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("LayersSetTransparency", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersSetTransparency(layer, transparency);
        }

        /// <summary>
        /// Loads an image from the web given an url.
        /// </summary>
        /// <param name="uRL">a URL to the source of the image</param>
        public virtual void LoadFromURL(string uRL)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("LoadFromURL", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The URL string is handed to the control untouched. No validation, encoding or
            // download happens in this wrapper.
            this.ocx.LoadFromURL(uRL);
        }

        /// <summary>
        /// Supplies width 20, the two literal color strings, and tolerance 10. PaintPenMarker(x, y)
        /// therefore matches PaintPenMarker(x, y, 20, "255,255,0", "255,255,255", 10), except that
        /// errors from the control come back inside TargetInvocationException.
        /// </summary>
        public virtual void PaintPenMarker(int x, int y)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("PaintPenMarker", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] argv = new object[] { x, y, 20, "255,255,0", "255,255,255", 10 };
            // This uses the same by-name lookup as SetTransparentColors, so IImageEnX must declare
            // exactly one PaintPenMarker. The boxed x and y are unboxed by Invoke into the
            // interface's int parameters.
            typeof(IImageEnX).GetMethod("PaintPenMarker").Invoke(this.ocx, argv);
        }

        public virtual void PaintPenMarker(int x, int y, int width, string color, string backgroundColor, int tolerance)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("PaintPenMarker", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PaintPenMarker(x, y, width, color, backgroundColor, tolerance);
        }

        /// <summary>
        /// The corner coordinates are forwarded unchanged. Nothing here reorders or clips them, so
        /// x2 less than x1 reaches the control as is.
        /// </summary>
        public virtual void UpdateRect(int x1, int y1, int x2, int y2)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("UpdateRect", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.UpdateRect(x1, y1, x2, y2);
        }

        /// <summary>
        /// The eight coordinates go through as four x,y pairs in the order received. CanvasChord
        /// and CanvasPie below take and forward the same shape of arguments.
        /// </summary>
        public virtual void CanvasArc(int x1, int y1, int x2, int y2, int x3, int y3, int x4, int y4)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasArc", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasArc(x1, y1, x2, y2, x3, y3, x4, y4);
        }

        public virtual void CanvasChord(int x1, int y1, int x2, int y2, int x3, int y3, int x4, int y4)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasChord", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasChord(x1, y1, x2, y2, x3, y3, x4, y4);
        }

        /// <summary>
        /// Only this control's ocx is guarded. The source interface and both rectangles are passed
        /// to the control as received, so the source's own state is not examined here.
        /// </summary>
        public virtual void CanvasCopyRect(int dstX1, int dstY1, int dstX2, int dstY2, ImageEnXLibrary.ImageEnX source, int srcX1, int srcY1, int srcX2, int srcY2)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasCopyRect", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasCopyRect(dstX1, dstY1, dstX2, dstY2, source, srcX1, srcY1, srcX2, srcY2);
        }

        /// <summary>
        /// source is forwarded as an interface reference together with the target point. No scaling
        /// or clipping is computed in this wrapper.
        /// </summary>
        public virtual void CanvasDraw(int x, int y, ImageEnXLibrary.ImageEnX source)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasDraw", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasDraw(x, y, source);
        }

        /// <summary>
        /// selector and the returned int pass straight through. This wrapper attaches no meaning to
        /// either value.
        /// </summary>
        public virtual int IEGetInternalObj(int selector)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("IEGetInternalObj", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IEGetInternalObj(selector);
        }

        public virtual void CanvasEllipse(int x1, int y1, int x2, int y2)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasEllipse", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasEllipse(x1, y1, x2, y2);
        }

        public virtual void CanvasFillRect(int x1, int y1, int x2, int y2)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasFillRect", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasFillRect(x1, y1, x2, y2);
        }

        /// <summary>
        /// The three-argument overload fills with fillStyle 0, making it identical to
        /// CanvasFloodFill(x, y, color, 0).
        /// </summary>
        public virtual void CanvasFloodFill(int x, int y, string color)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasFloodFill", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasFloodFill(x, y, color, 0);
        }

        public virtual void CanvasFloodFill(int x, int y, string color, int fillStyle)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasFloodFill", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasFloodFill(x, y, color, fillStyle);
        }

        public virtual void CanvasFrameRect(int x1, int y1, int x2, int y2)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasFrameRect", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasFrameRect(x1, y1, x2, y2);
        }

        /// <summary>
        /// No pen position is stored in this class. Any connection between CanvasMoveTo and a later
        /// CanvasLineTo comes from the control, and this wrapper only forwards the coordinates.
        /// </summary>
        public virtual void CanvasLineTo(int x, int y)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasLineTo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasLineTo(x, y);
        }

        public virtual void CanvasMoveTo(int x, int y)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasMoveTo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasMoveTo(x, y);
        }

        public virtual void CanvasPie(int x1, int y1, int x2, int y2, int x3, int y3, int x4, int y4)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasPie", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasPie(x1, y1, x2, y2, x3, y3, x4, y4);
        }

        public virtual void CanvasRectangle(int x1, int y1, int x2, int y2)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasRectangle", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasRectangle(x1, y1, x2, y2);
        }

        /// <summary>
        /// All six ints reach the control in the order received. The third pair is forwarded like
        /// the corners, with no check of its own.
        /// </summary>
        public virtual void CanvasRoundRect(int x1, int y1, int x2, int y2, int x3, int y3)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasRoundRect", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasRoundRect(x1, y1, x2, y2, x3, y3);
        }

        /// <summary>
        /// Forwards the destination rectangle and source. Any stretching arithmetic is done by the
        /// control, not here.
        /// </summary>
        public virtual void CanvasStretchDraw(int dstX1, int dstY1, int dstX2, int dstY2, ImageEnXLibrary.ImageEnX source)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CanvasStretchDraw", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CanvasStretchDraw(dstX1, dstY1, dstX2, dstY2, source);
        }

        /// <summary>
        /// The file names and index are passed unchanged. This wrapper does not open, create or
        /// check any of the files, and the same applies to InsertTIFFImageFile below.
        /// </summary>
        public virtual void ExtractTIFFImageFile(string sourceFileName, string outFileName, int index)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("ExtractTIFFImageFile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ExtractTIFFImageFile(sourceFileName, outFileName, index);
        }

        public virtual void InsertTIFFImageFile(string sourceFileName, string insertingFileName, string outFileName, int index)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("InsertTIFFImageFile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.InsertTIFFImageFile(sourceFileName, insertingFileName, outFileName, index);
        }

        /// <summary>
        /// Returns the control's int unconverted, the same way GetHBitmap does.
        /// </summary>
        public virtual int GetImageDC()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("GetImageDC", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetImageDC();
        }

        /// <summary>
        /// The bool result is returned untouched. This class does not record whether acquisition is
        /// open, so nothing here enforces a pairing with AcquireClose.
        /// </summary>
        public virtual bool AcquireOpen()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("AcquireOpen", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.AcquireOpen();
        }

        public virtual void AcquireClose()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("AcquireClose", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AcquireClose();
        }

        /// <summary>
        /// gamma is a double forwarded as is. Zero, negative or NaN values are not filtered here.
        /// </summary>
        public virtual void GammaCorrect(double gamma)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("GammaCorrect", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GammaCorrect(gamma);
        }

        /// <summary>
        /// Returns the int the control produces. An empty selection is not detected by this
        /// wrapper.
        /// </summary>
        public virtual int CreateImageFromSelectedArea()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CreateImageFromSelectedArea", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.CreateImageFromSelectedArea();
        }

        /// <summary>
        /// The four-argument overload sends op as 0, so it equals SelectEllipse(centerX, centerY,
        /// width, height, 0).
        /// </summary>
        public virtual void SelectEllipse(int centerX, int centerY, int width, int height)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SelectEllipse", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelectEllipse(centerX, centerY, width, height, 0);
        }

        public virtual void SelectEllipse(int centerX, int centerY, int width, int height, int op)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SelectEllipse", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelectEllipse(centerX, centerY, width, height, op);
        }

        public virtual void MoveSelection(int offsetX, int offsetY)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("MoveSelection", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.MoveSelection(offsetX, offsetY);
        }

        /// <summary>
        /// pos is forwarded without a range check. The same holds for ClearUndoAt and RedoAt below.
        /// </summary>
        public virtual void UndoAt(int pos)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("UndoAt", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.UndoAt(pos);
        }

        public virtual void ClearAllUndo()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("ClearAllUndo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ClearAllUndo();
        }

        public virtual void ClearUndoAt(int pos)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("ClearUndoAt", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ClearUndoAt(pos);
        }

        /// <summary>
        /// The returned int is passed back unchanged. GetPolylineLen and GetPolylineArea take an
        /// int named hobj, and this class does no mapping between the two values.
        /// </summary>
        public virtual int CreatePolygonFromEdge(int x, int y, bool maxfilter, int tolerance)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("CreatePolygonFromEdge", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.CreatePolygonFromEdge(x, y, maxfilter, tolerance);
        }

        public virtual double GetPolylineLen(int hobj)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("GetPolylineLen", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetPolylineLen(hobj);
        }

        public virtual double GetPolylineArea(int hobj)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("GetPolylineArea", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetPolylineArea(hobj);
        }

        public virtual void SetSelectedPixelsColor(string color)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SetSelectedPixelsColor", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetSelectedPixelsColor(color);
        }

        /// <summary>
        /// alphaMin and alphaMax are forwarded in the order given, with no check that the minimum
        /// does not exceed the maximum.
        /// </summary>
        public virtual void SetAlphaRangePixelsColor(int alphaMin, int alphaMax, string color)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SetAlphaRangePixelsColor", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetAlphaRangePixelsColor(alphaMin, alphaMax, color);
        }

        public virtual void PaintMark(int frequency, string color)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("PaintMark", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PaintMark(frequency, color);
        }

        /// <summary>
        /// The parameterless overload uses noiseColor 0 and pixelsCount 2, so it equals
        /// RemoveIsolatedPixels(0, 2).
        /// </summary>
        public virtual void RemoveIsolatedPixels()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("RemoveIsolatedPixels", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RemoveIsolatedPixels(0, 2);
        }

        public virtual void RemoveIsolatedPixels(int noiseColor, int pixelsCount)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("RemoveIsolatedPixels", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RemoveIsolatedPixels(noiseColor, pixelsCount);
        }

        /// <summary>
        /// The parameterless overload uses 5 iterations and invertImage false, so it equals
        /// RemoveNoise(5, false).
        /// </summary>
        public virtual void RemoveNoise()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("RemoveNoise", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RemoveNoise(5, false);
        }

        public virtual void RemoveNoise(int iterations, bool invertImage)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("RemoveNoise", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RemoveNoise(iterations, invertImage);
        }

        /// <summary>
        /// index is passed unchecked, and the control's string is returned as is.
        /// </summary>
        public virtual string PrintersGetName(int index)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("PrintersGetName", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintersGetName(index);
        }

        /// <summary>
        /// The parameterless overload sends merge as false, so it equals RemoveAlphaChannel(false).
        /// </summary>
        public virtual void RemoveAlphaChannel()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("RemoveAlphaChannel", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RemoveAlphaChannel(false);
        }

        public virtual void RemoveAlphaChannel(bool merge)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("RemoveAlphaChannel", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RemoveAlphaChannel(merge);
        }

        /// <summary>
        /// The file name and placement rectangle go through unchanged. This wrapper does not read
        /// the file.
        /// </summary>
        public virtual void MergeMetaFile(string fileName, int x, int y, int width, int height)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("MergeMetaFile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.MergeMetaFile(fileName, x, y, width, height);
        }

        /// <summary>
        /// The file name is handed to the control as received. This class keeps no reference to it.
        /// </summary>
        public virtual void SetLogFile(string fileName)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SetLogFile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetLogFile(fileName);
        }

        /// <summary>
        /// Returns the control's verdict directly. This wrapper does not inspect the file or its
        /// extension.
        /// </summary>
        public virtual bool IsKnownFormat(string fileName)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("IsKnownFormat", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IsKnownFormat(fileName);
        }

        /// <summary>
        /// marker is forwarded as an int, and the bool answer is returned unchanged.
        /// </summary>
        public virtual bool IOPropertyJPEGHasMarker(int marker)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("IOPropertyJPEGHasMarker", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IOPropertyJPEGHasMarker(marker);
        }

        /// <summary>
        /// The four JPEG 2000 methods here and below each forward the nf string and nothing else.
        /// Which of them is called decides the control method used, not any check on the file.
        /// </summary>
        public virtual void LoadFromFileJP2(string nf)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("LoadFromFileJP2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromFileJP2(nf);
        }

        public virtual void LoadFromFileJ2K(string nf)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("LoadFromFileJ2K", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromFileJ2K(nf);
        }

        public virtual void SaveToFileJP2(string nf)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SaveToFileJP2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveToFileJP2(nf);
        }

        public virtual void SaveToFileJ2K(string nf)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SaveToFileJ2K", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveToFileJ2K(nf);
        }

        /// <summary>
        /// Forwards with no arguments. Any change in zoom or view happens in the control, and this
        /// class keeps no view state.
        /// </summary>
        public virtual void FitToWidth()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("FitToWidth", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.FitToWidth();
        }

        public virtual void FitToHeight()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("FitToHeight", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.FitToHeight();
        }

        /// <summary>
        /// This wrapper holds no undo or redo stack. Redo, ClearAllRedo, ClearRedo, SaveRedo and
        /// RedoAt each make one call on ocx, and any order among them matters only to the control.
        /// </summary>
        public virtual void Redo()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("Redo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Redo();
        }

        public virtual void ClearAllRedo()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("ClearAllRedo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ClearAllRedo();
        }

        public virtual void ClearRedo()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("ClearRedo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ClearRedo();
        }

        public virtual void SaveRedo()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SaveRedo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveRedo();
        }

        public virtual void RedoAt(int pos)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("RedoAt", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RedoAt(pos);
        }

        /// <summary>
        /// size, penWidth and penStyle are forwarded as three ints with no range checks.
        /// </summary>
        public virtual void SetGripStyle(int size, int penWidth, int penStyle)
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("SetGripStyle", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetGripStyle(size, penWidth, penStyle);
        }

        /// <summary>
        /// Forwards with no arguments. The selection that gets inverted is the one the control
        /// holds, since this class stores none.
        /// </summary>
        public virtual void InvertSelection()
        {
            if (this.ocx == null)
            {
                throw new InvalidActiveXStateException("InvertSelection", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.InvertSelection();
        }
    }
}
