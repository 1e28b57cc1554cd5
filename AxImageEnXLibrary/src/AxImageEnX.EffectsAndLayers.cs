/*
 * Wraps a hosted ActiveX image control so that .NET code can call its effect, selection, layer,
 * undo, drawing, file and threading operations as public virtual methods. Every method here first
 * checks the ocx field and, when it is non-null, forwards its arguments to the method of the same
 * name on it. Overloads with fewer parameters fill the rest with fixed values and call ocx
 * directly, so they do not go through the fuller virtual overload. Methods that return a count or
 * index convert the control's result to int by rounding, while bool, double and string results
 * pass through unchanged.
 */
namespace AxImageEnXLibrary
{
    using System;
    using System.Windows.Forms;

    public partial class AxImageEnX : AxHost
    {
        // Methods
        public virtual void SetSelectionMarkOuterStyle(int alpha, string color)
        {
            // Every method in this file starts with this null guard on ocx. When the field is null
            // the call throws AxHost.InvalidActiveXStateException, carrying the method name and
            // ActiveXInvokeKind.MethodInvoke, so nothing reaches the control and no default value
            // is returned. The same guard recurs below and is not described again.
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SetSelectionMarkOuterStyle", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The alpha and color values are passed through without checks. The color is a string,
            // so its format is neither parsed nor validated here, and the control receives exactly
            // the text the caller supplied.
            this.ocx.SetSelectionMarkOuterStyle(alpha, color);
        }

        /// <summary>
        /// This shorthand overload sends radius 8 and sigma 7 along with the angle. It calls ocx
        /// itself instead of the three-argument overload, so a derived class that overrides that
        /// overload does not change what this one does.
        /// </summary>
        public virtual void MotionBlur(double angle)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("MotionBlur", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.MotionBlur(angle, 8, 7);
        }

        /// <summary>
        /// This is the full form. Angle, radius and sigma are forwarded without range checks, so
        /// negative or zero values reach the control as given.
        /// </summary>
        public virtual void MotionBlur(double angle, int radius, int sigma)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("MotionBlur", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.MotionBlur(angle, radius, sigma);
        }

        /// <summary>
        /// This overload passes mean 0.5 and stdDev 0.123 directly to the control. Like the other
        /// short overloads, it bypasses the virtual two-argument overload below.
        /// </summary>
        public virtual void Random()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Random", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Random(0.5, 0.123);
        }

        public virtual void Random(double mean, double stdDev)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Random", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Random(mean, stdDev);
        }

        /// <summary>
        /// The file name is forwarded unchanged, with no path or existence check in this wrapper.
        /// How an empty or unknown path is treated is decided by the control alone.
        /// </summary>
        public virtual void LoadState1(string fileName)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LoadState1", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadState1(fileName);
        }

        public virtual int GetThreadsCount()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("GetThreadsCount", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The control's result is cast to double, rounded with Math.Round and cast back to
            // int. For an integral result this changes nothing: 3 becomes 3.0 and then 3.
            // Math.Round rounds midpoints to even, so 2.5 would give 2. The same conversion is
            // used by every int-returning method in this file.
            return (int) Math.Round((double) this.ocx.GetThreadsCount());
        }

        public virtual int CreateImageFromSelectedArea2()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("CreateImageFromSelectedArea2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // This shorthand passes feather 0 and smooth false. The returned value goes through
            // the same rounding to int as GetThreadsCount.
            return (int) Math.Round((double) this.ocx.CreateImageFromSelectedArea2(0, false));
        }

        public virtual int CreateImageFromSelectedArea2(int feather, bool smooth)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("CreateImageFromSelectedArea2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Feather and smooth are forwarded as given. The int result is produced by the double
            // cast and Math.Round described above.
            return (int) Math.Round((double) this.ocx.CreateImageFromSelectedArea2(feather, smooth));
        }

        /// <summary>
        /// The destination is typed ImageEnXLibrary.ImageEnX, the COM control type, not this AxHost
        /// wrapper, so an AxImageEnX instance cannot be passed here directly. The bool from the
        /// control is returned unchanged, which is the only difference from MoveContentTo further
        /// below.
        /// </summary>
        public virtual bool MoveContentTo2(ImageEnXLibrary.ImageEnX destination)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("MoveContentTo2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.MoveContentTo2(destination);
        }

        /// <summary>
        /// This method and EndPostFrames both take a target. The wrapper keeps no record of which
        /// targets have begun, so pairing a begin with its end is entirely up to the caller.
        /// </summary>
        public virtual void BeginPostFrames(ImageEnXLibrary.ImageEnX target, int delay, int interval)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("BeginPostFrames", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.BeginPostFrames(target, delay, interval);
        }

        /// <summary>
        /// The same target object should be used as in the matching BeginPostFrames call. Nothing
        /// here checks that a begin call preceded this one.
        /// </summary>
        public virtual void EndPostFrames(ImageEnXLibrary.ImageEnX target)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("EndPostFrames", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EndPostFrames(target);
        }

        /// <summary>
        /// The source is forwarded as a plain int, and no range or meaning check happens here.
        /// SaveRedo2 below has the same shape.
        /// </summary>
        public virtual void SaveUndo2(int source)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SaveUndo2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveUndo2(source);
        }

        public virtual void SaveRedo2(int source)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SaveRedo2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveRedo2(source);
        }

        /// <summary>
        /// The destination layer index goes to the control unchecked. An index outside the
        /// control's layer range is not caught by this wrapper.
        /// </summary>
        public virtual void LayersCopyToAlpha(int destLayer)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LayersCopyToAlpha", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersCopyToAlpha(destLayer);
        }

        public virtual int LayersCreateFromAlpha()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LayersCreateFromAlpha", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The control's result is rounded to an int and returned. Callers can use it directly
            // with the layer methods that take an int layer.
            return (int) Math.Round((double) this.ocx.LayersCreateFromAlpha());
        }

        /// <summary>
        /// This shorthand forwards all seven geometry arguments and fixes copyAlpha to true. Use
        /// the eight-argument overload to copy without the alpha setting.
        /// </summary>
        public virtual void CopyRectTo(ImageEnXLibrary.ImageEnX dest, int srcX, int srcY, int dstX, int dstY, int rectWidth, int rectHeight)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("CopyRectTo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The argument order matters here. It is source X and Y, then destination X and Y,
            // then width and height, and positions are not checked against image sizes in this
            // wrapper.
            this.ocx.CopyRectTo(dest, srcX, srcY, dstX, dstY, rectWidth, rectHeight, true);
        }

        public virtual void CopyRectTo(ImageEnXLibrary.ImageEnX dest, int srcX, int srcY, int dstX, int dstY, int rectWidth, int rectHeight, bool copyAlpha)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("CopyRectTo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CopyRectTo(dest, srcX, srcY, dstX, dstY, rectWidth, rectHeight, copyAlpha);
        }

        /// <summary>
        /// The two corners are forwarded in the order given, without being swapped or normalized. A
        /// rectangle with x2 less than x1 reaches the control as-is.
        /// </summary>
        public virtual void UndoRect(int x1, int y1, int x2, int y2)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("UndoRect", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.UndoRect(x1, y1, x2, y2);
        }

        /// <summary>
        /// The width, height and pixel format are forwarded raw. The control's return value is
        /// rounded to an int, exactly as in the other count and index getters.
        /// </summary>
        public virtual int LayersAdd1(int width, int height, int pixelFormat)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LayersAdd1", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return (int) Math.Round((double) this.ocx.LayersAdd1(width, height, pixelFormat));
        }

        /// <summary>
        /// This is the file-based counterpart of LayersAdd1. It forwards the file name and returns
        /// the control's result rounded to int.
        /// </summary>
        public virtual int LayersAdd2(string fileName)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LayersAdd2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return (int) Math.Round((double) this.ocx.LayersAdd2(fileName));
        }

        /// <summary>
        /// The load and save methods below mirror each other and forward only the file name. No
        /// file handling happens in .NET code here.
        /// </summary>
        public virtual void TWainSourceSettingsLoad(string fileName)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("TWainSourceSettingsLoad", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.TWainSourceSettingsLoad(fileName);
        }

        public virtual void TWainSourceSettingsSave(string fileName)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("TWainSourceSettingsSave", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.TWainSourceSettingsSave(fileName);
        }

        /// <summary>
        /// The minimum and maximum alpha are forwarded in that order. The wrapper does not ensure
        /// that minAlpha is less than or equal to maxAlpha.
        /// </summary>
        public virtual void Reflection(int minAlpha, int maxAlpha)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Reflection", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Reflection(minAlpha, maxAlpha);
        }

        /// <summary>
        /// The source is drawn onto four corner points given as x0,y0 through x3,y3. The wrapper
        /// keeps their order exactly, so reordering the parameters would change which source corner
        /// maps to which point.
        /// </summary>
        public virtual void PerspectiveDraw(ImageEnXLibrary.ImageEnX source, int x0, int y0, int x1, int y1, int x2, int y2, int x3, int y3, int alphaMin, int alphaMax)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("PerspectiveDraw", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PerspectiveDraw(source, x0, y0, x1, y1, x2, y2, x3, y3, alphaMin, alphaMax);
        }

        /// <summary>
        /// ProjectDraw1 sizes the output with explicit destWidth and destHeight and takes integer
        /// rotations. ProjectDraw2 below instead takes a single scale and double rotations, and
        /// otherwise has the same translate and specular alpha parameters.
        /// </summary>
        public virtual void ProjectDraw1(ImageEnXLibrary.ImageEnX source, int centerDestX, int centerDestY, int destWidth, int destHeight, double depth, int translateX, int translateY, int rotateX, int rotateY, int specularAlphaMin, int specularAlphaMax)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ProjectDraw1", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ProjectDraw1(source, centerDestX, centerDestY, destWidth, destHeight, depth, translateX, translateY, rotateX, rotateY, specularAlphaMin, specularAlphaMax);
        }

        /// <summary>
        /// The rotations here are doubles, unlike ProjectDraw1, so fractional angles are kept
        /// intact all the way to the control.
        /// </summary>
        public virtual void ProjectDraw2(ImageEnXLibrary.ImageEnX source, int centerDestX, int centerDestY, double scale, double depth, int translateX, int translateY, double rotateX, double rotateY, int specularAlphaMin, int specularAlphaMax)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ProjectDraw2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ProjectDraw2(source, centerDestX, centerDestY, scale, depth, translateX, translateY, rotateX, rotateY, specularAlphaMin, specularAlphaMax);
        }

        /// <summary>
        /// A single int temperature is forwarded. No clamping is done in this layer.
        /// </summary>
        public virtual void AdjustTemperature(int temperature)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("AdjustTemperature", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AdjustTemperature(temperature);
        }

        /// <summary>
        /// The control's bool is returned directly, with no conversion.
        /// </summary>
        public virtual bool IsClipboardAvailable()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("IsClipboardAvailable", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IsClipboardAvailable();
        }

        public virtual int SeparateObjects_Action(int objects, string action)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SeparateObjects_Action", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The objects value and the action string are forwarded as given. The numeric result
            // is rounded to int before it is returned.
            return (int) Math.Round((double) this.ocx.SeparateObjects_Action(objects, action));
        }

        /// <summary>
        /// The pixel coordinates go through unchanged, and no bounds check against the image size
        /// happens here.
        /// </summary>
        public virtual void SetHighlightedPixel(int x, int y)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SetHighlightedPixel", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetHighlightedPixel(x, y);
        }

        /// <summary>
        /// The x and y values are forwarded as given. Any smoothing of the view change is left to
        /// the control.
        /// </summary>
        public virtual void SetViewXYSmooth(int x, int y)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SetViewXYSmooth", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetViewXYSmooth(x, y);
        }

        /// <summary>
        /// SelectColors1 takes a start and final color, SelectColors2 one color, and SelectColors3
        /// a color index. Each short overload fills op with 0, while the two-argument or
        /// three-argument forms let the caller choose op.
        /// </summary>
        public virtual void SelectColors1(string startColor, string finalColor)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SelectColors1", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelectColors1(startColor, finalColor, 0);
        }

        /// <summary>
        /// The op value is forwarded unchanged to the control, which interprets it.
        /// </summary>
        public virtual void SelectColors1(string startColor, string finalColor, int op)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SelectColors1", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelectColors1(startColor, finalColor, op);
        }

        public virtual void SelectColors2(string color)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SelectColors2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // This is the single-color shorthand and sends op 0 to the control.
            this.ocx.SelectColors2(color, 0);
        }

        public virtual void SelectColors2(string color, int op)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SelectColors2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelectColors2(color, op);
        }

        public virtual void SelectColors3(int colorIndex)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SelectColors3", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // This is the index-based shorthand and also sends op 0. The wrapper does no range
            // check on colorIndex.
            this.ocx.SelectColors3(colorIndex, 0);
        }

        public virtual void SelectColors3(int colorIndex, int op)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SelectColors3", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelectColors3(colorIndex, op);
        }

        /// <summary>
        /// The double result is returned without rounding, unlike the int-returning methods. Mode
        /// and grayScale are forwarded as given.
        /// </summary>
        public virtual double CompareHistogramWith(ImageEnXLibrary.ImageEnX secondImage, int mode, bool grayScale)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("CompareHistogramWith", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.CompareHistogramWith(secondImage, mode, grayScale);
        }

        /// <summary>
        /// The control's bool is returned unchanged. Any failure it reports by returning false
        /// reaches the caller as false, not as an exception from this wrapper.
        /// </summary>
        public virtual bool MergeSelectionFromFile(string fileName)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("MergeSelectionFromFile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.MergeSelectionFromFile(fileName);
        }

        /// <summary>
        /// This method and SaveToFileBMPRAW forward only the file name. They add no format or path
        /// handling of their own.
        /// </summary>
        public virtual void LoadFromFileBMPRAW(string fileName)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LoadFromFileBMPRAW", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromFileBMPRAW(fileName);
        }

        public virtual void SaveToFileBMPRAW(string fileName)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SaveToFileBMPRAW", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveToFileBMPRAW(fileName);
        }

        /// <summary>
        /// The width, height and pixelFormat go straight to the control, and no size or format
        /// check is done here.
        /// </summary>
        public virtual void BitmapAllocate(int width, int height, int pixelFormat)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("BitmapAllocate", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.BitmapAllocate(width, height, pixelFormat);
        }

        /// <summary>
        /// Two color strings, a brush style, a size and a shape are forwarded in that exact order.
        /// </summary>
        public virtual void SetLayersGripStyle(string gripColor1, string gripColor2, int gripBrushStyle, int gripSize, int shape)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SetLayersGripStyle", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetLayersGripStyle(gripColor1, gripColor2, gripBrushStyle, gripSize, shape);
        }

        /// <summary>
        /// This shorthand passes winSize 4, mode 0 and offset 4, matching the parameter order of
        /// the full overload below.
        /// </summary>
        public virtual void ConvertToBWLocalThreshold()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ConvertToBWLocalThreshold", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ConvertToBWLocalThreshold(4, 0, 4);
        }

        public virtual void ConvertToBWLocalThreshold(int winSize, int mode, int offset)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ConvertToBWLocalThreshold", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ConvertToBWLocalThreshold(winSize, mode, offset);
        }

        /// <summary>
        /// The new size, both alignments and the fill alpha are forwarded as given, and nothing is
        /// clamped.
        /// </summary>
        public virtual void ImageResize2(int newWidth, int newHeight, int horizAlign, int vertAlign, int fillAlpha)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ImageResize2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImageResize2(newWidth, newHeight, horizAlign, vertAlign, fillAlpha);
        }

        /// <summary>
        /// The twelve coefficients are grouped as a, b, c, d for red, then green, then blue. The
        /// wrapper keeps that order, so the argument positions define which channel each
        /// coefficient affects.
        /// </summary>
        public virtual void RadialStretch(double aRed, double bRed, double cRed, double dRed, double aGreen, double bGreen, double cGreen, double dGreen, double aBlue, double bBlue, double cBlue, double dBlue)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("RadialStretch", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RadialStretch(aRed, bRed, cRed, dRed, aGreen, bGreen, cGreen, dGreen, aBlue, bBlue, cBlue, dBlue);
        }

        /// <summary>
        /// The defaults map to windowX 5, windowY 5, brightness 50, contrast 50, multiplier 1,
        /// threshold 50 and medianOp 0.
        /// </summary>
        public virtual void MedianFilter()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("MedianFilter", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.MedianFilter(5, 5, 50, 50, 1, 50, 0);
        }

        public virtual void MedianFilter(int windowX, int windowY, int brightness, int contrast, int multiplier, int threshold, int medianOp)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("MedianFilter", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.MedianFilter(windowX, windowY, brightness, contrast, multiplier, threshold, medianOp);
        }

        /// <summary>
        /// The defaults map to winWidth 2, winHeight 2, mean 50, stDev 50, inGain 50, edge 10,
        /// limit 50 and thresholding false.
        /// </summary>
        public virtual void WallisFilter()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("WallisFilter", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.WallisFilter(2, 2, 50, 50, 50, 10, 50, false);
        }

        public virtual void WallisFilter(int winWidth, int winHeight, int mean, int stDev, int inGain, int edge, int limit, bool thresholding)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("WallisFilter", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.WallisFilter(winWidth, winHeight, mean, stDev, inGain, edge, limit, thresholding);
        }

        /// <summary>
        /// This shorthand sends autoRedo true. Callers needing false must use the overload that
        /// takes the flag.
        /// </summary>
        public virtual void Undo2()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Undo2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Undo2(true);
        }

        public virtual void Undo2(bool autoRedo)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Undo2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Undo2(autoRedo);
        }

        /// <summary>
        /// This method takes no arguments. The operation runs in the control, and this wrapper adds
        /// nothing beyond the guard.
        /// </summary>
        public virtual void CutTransparentBorder()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("CutTransparentBorder", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CutTransparentBorder();
        }

        /// <summary>
        /// This shorthand passes 0xff (255) as transparency, 0 as filter and 0 as renderOperation,
        /// after the nine destination and source rectangle values.
        /// </summary>
        public virtual void DrawToHDC(int destHDC, int xDst, int yDst, int dxDst, int dyDst, int xSrc, int ySrc, int dxSrc, int dySrc)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("DrawToHDC", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The destHDC value is passed as an int, together with the destination rectangle and
            // then the source rectangle, in the same order as the full overload.
            this.ocx.DrawToHDC(destHDC, xDst, yDst, dxDst, dyDst, xSrc, ySrc, dxSrc, dySrc, 0xff, 0, 0);
        }

        public virtual void DrawToHDC(int destHDC, int xDst, int yDst, int dxDst, int dyDst, int xSrc, int ySrc, int dxSrc, int dySrc, int transparency, int filter, int renderOperation)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("DrawToHDC", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DrawToHDC(destHDC, xDst, yDst, dxDst, dyDst, xSrc, ySrc, dxSrc, dySrc, transparency, filter, renderOperation);
        }

        /// <summary>
        /// Left, top, right and bottom are forwarded as given, so the order of the edges is not
        /// checked here.
        /// </summary>
        public virtual void DisplayImageRect(int left, int top, int right, int bottom)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("DisplayImageRect", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DisplayImageRect(left, top, right, bottom);
        }

        public virtual int SeparateObjects()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SeparateObjects", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // This shorthand uses quality 4 and mergeCommonAreas true. The count from the control
            // is rounded to int.
            return (int) Math.Round((double) this.ocx.SeparateObjects(4, true));
        }

        public virtual int SeparateObjects(int quality, bool mergeCommonAreas)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SeparateObjects", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return (int) Math.Round((double) this.ocx.SeparateObjects(quality, mergeCommonAreas));
        }

        /// <summary>
        /// This variant adds a background color range given as two strings. Its result is rounded
        /// to int like the other counts.
        /// </summary>
        public virtual int SeparateObjects2(int quality, bool mergeCommonAreas, string backgroundColorBegin, string backgroundColorEnd)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SeparateObjects2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return (int) Math.Round((double) this.ocx.SeparateObjects2(quality, mergeCommonAreas, backgroundColorBegin, backgroundColorEnd));
        }

        /// <summary>
        /// This method and UnLockUpdate are forwarded independently, and the wrapper keeps no count
        /// of calls. Any pairing the control expects must be kept by the caller, for example with
        /// try/finally so that an exception does not skip the unlock.
        /// </summary>
        public virtual void LockUpdate()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LockUpdate", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LockUpdate();
        }

        public virtual void UnLockUpdate()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("UnLockUpdate", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.UnLockUpdate();
        }

        /// <summary>
        /// This shorthand passes filterType 0 along with the target and its new size.
        /// </summary>
        public virtual void ResampleTo(ImageEnXLibrary.ImageEnX target, int targetWidth, int targetHeight)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ResampleTo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ResampleTo(target, targetWidth, targetHeight, 0);
        }

        public virtual void ResampleTo(ImageEnXLibrary.ImageEnX target, int targetWidth, int targetHeight, int filterType)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ResampleTo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ResampleTo(target, targetWidth, targetHeight, filterType);
        }

        /// <summary>
        /// The options value is forwarded as a bare int, and its meaning is handled by the control.
        /// </summary>
        public virtual void IPShowReset(int options)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("IPShowReset", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.IPShowReset(options);
        }

        public virtual int GetPreviewsLogCount()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("GetPreviewsLogCount", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The count is rounded to int. It is the natural upper bound when iterating
            // GetPreviewsLog.
            return (int) Math.Round((double) this.ocx.GetPreviewsLogCount());
        }

        /// <summary>
        /// The index is not checked against GetPreviewsLogCount here. An out-of-range index is
        /// handled, or rejected, by the control alone.
        /// </summary>
        public virtual string GetPreviewsLog(int index)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("GetPreviewsLog", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetPreviewsLog(index);
        }

        /// <summary>
        /// This method and CopyParamsTo take the COM control type as the destination, not the
        /// wrapper. They only forward the destination object.
        /// </summary>
        public virtual void CopyImageTo(ImageEnXLibrary.ImageEnX destination)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("CopyImageTo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CopyImageTo(destination);
        }

        public virtual void CopyParamsTo(ImageEnXLibrary.ImageEnX destination)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("CopyParamsTo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CopyParamsTo(destination);
        }

        /// <summary>
        /// Unlike MoveContentTo2, this version discards any result and returns nothing.
        /// </summary>
        public virtual void MoveContentTo(ImageEnXLibrary.ImageEnX destination)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("MoveContentTo", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.MoveContentTo(destination);
        }

        /// <summary>
        /// The hobj value is forwarded unchanged, and the control's bool is returned directly.
        /// </summary>
        public virtual bool ObjIsVisible(int hobj)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ObjIsVisible", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ObjIsVisible(hobj);
        }

        /// <summary>
        /// The passkey string is forwarded as given. Decrypt below takes the same kind of argument,
        /// so both calls must receive the same passkey for the data to match.
        /// </summary>
        public virtual void Encrypt(string passkey)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Encrypt", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Encrypt(passkey);
        }

        public virtual void Decrypt(string passkey)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Decrypt", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Decrypt(passkey);
        }

        /// <summary>
        /// This shorthand passes abort false.
        /// </summary>
        public virtual void WaitThreads()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("WaitThreads", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.WaitThreads(false);
        }

        public virtual void WaitThreads(bool abort)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("WaitThreads", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.WaitThreads(abort);
        }

        /// <summary>
        /// This setter and the rotate-center setters each take a layer index and a double. No layer
        /// range check happens in this wrapper.
        /// </summary>
        public virtual void LayersSetRotate(int layer, double value)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LayersSetRotate", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersSetRotate(layer, value);
        }

        public virtual double LayersGetRotate(int layer)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LayersGetRotate", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The rotation getters return exactly what the setter side stores through the control.
            return this.ocx.LayersGetRotate(layer);
        }

        public virtual void LayersSetRotateCenterX(int layer, double value)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LayersSetRotateCenterX", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersSetRotateCenterX(layer, value);
        }

        /// <summary>
        /// The double is returned as given by the control, with no rounding, unlike the
        /// int-returning layer methods.
        /// </summary>
        public virtual double LayersGetRotateCenterX(int layer)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LayersGetRotateCenterX", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LayersGetRotateCenterX(layer);
        }

        public virtual void LayersSetRotateCenterY(int layer, double value)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LayersSetRotateCenterY", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersSetRotateCenterY(layer, value);
        }

        /// <summary>
        /// This getter pairs with LayersSetRotateCenterY above, forwarding the same int layer
        /// argument.
        /// </summary>
        public virtual double LayersGetRotateCenterY(int layer)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LayersGetRotateCenterY", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LayersGetRotateCenterY(layer);
        }

        /// <summary>
        /// This method has no parameters and always passes -1 as the only argument. No overload in
        /// this file lets a caller choose another value.
        /// </summary>
        public virtual void LayersFixRotations()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LayersFixRotations", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersFixRotations(-1);
        }
    }
}
