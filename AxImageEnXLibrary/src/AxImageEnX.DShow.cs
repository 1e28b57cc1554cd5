/*
 * Exposes ImageEnX ActiveX operations on the WinForms host as ordinary .NET methods: layer fixes,
 * DICOM tag access, AVI codec lists, image effects, copying objects between controls, and
 * DirectShow capture or playback. Every method first checks the shared ocx field and, when it is
 * null, throws AxHost.InvalidActiveXStateException carrying its own name and MethodInvoke.
 * Otherwise it forwards its arguments to the same-named member of the control's interface and
 * returns that result unchanged. Shorter overloads supply fixed default arguments, either directly
 * or through an object array passed to reflection. No state is kept here besides ocx, and no call
 * order is enforced, so any sequence the control needs is up to the caller.
 */
namespace AxImageEnXLibrary
{
    using System;
    using System.Drawing.Design;
    using System.Runtime.InteropServices.CustomMarshalers;
    using System.Runtime.Versioning;
    using System.Windows.Forms;
    using System.Windows.Forms.Design;

    public partial class AxImageEnX : AxHost
    {
        /// <summary>
        /// The layer index is forwarded without a range check, so the control alone decides what an
        /// out-of-range or negative index does.
        /// </summary>
        public virtual void LayersFixRotations(int layer)
        {
            if (ocx == null)
            {
                // Every method repeats this guard. A method added to this class should copy it, so
                // that a call made while ocx is null raises InvalidActiveXStateException naming
                // the method instead of a NullReferenceException from the forwarding line.
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersFixRotations", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.LayersFixRotations(layer);
        }
        /// <summary>
        /// Parameterless form of LayersFixBorders, identical to calling LayersFixBorders(-1).
        /// </summary>
        public virtual void LayersFixBorders()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersFixBorders", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // -1 is passed through as the layer argument. The wrapper gives it no meaning of its
            // own.
            ocx.LayersFixBorders(-1);
        }
        public virtual void LayersFixBorders(int layer)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersFixBorders", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.LayersFixBorders(layer);
        }
        /// <summary>
        /// The file name is forwarded exactly as given, so a null, empty or missing path is
        /// handled, or rejected, by the control.
        /// </summary>
        public virtual void LoadDefaultICCProfile(string fileName)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadDefaultICCProfile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.LoadDefaultICCProfile(fileName);
        }
        /// <summary>
        /// Takes no layer argument, unlike LayersFixRotations and LayersFixBorders(int), so nothing
        /// here selects which layers are affected.
        /// </summary>
        public virtual void LayersFixSizes()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersFixSizes", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.LayersFixSizes();
        }
        /// <summary>
        /// Use this count with AVIGetCodecs and AVIGetCodecsDescription: read the count, then ask
        /// for each index in turn. Nothing is cached in this class, so every call queries the
        /// control again.
        /// </summary>
        public virtual int AVIGetCodecsCount()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AVIGetCodecsCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.AVIGetCodecsCount();
        }
        /// <summary>
        /// The index is not range-checked here. An index outside the count read from
        /// AVIGetCodecsCount is passed straight to the control.
        /// </summary>
        public virtual string AVIGetCodecs(int index)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AVIGetCodecs", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.AVIGetCodecs(index);
        }
        /// <summary>
        /// Takes the same index as AVIGetCodecs, so one loop over the count can read a codec entry
        /// and its description side by side.
        /// </summary>
        public virtual string AVIGetCodecsDescription(int index)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AVIGetCodecsDescription", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.AVIGetCodecsDescription(index);
        }
        public virtual void Deinterlace(int mode)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Deinterlace", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.Deinterlace(mode);
        }
        public virtual void EdgeDetect_Sobel()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EdgeDetect_Sobel", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.EdgeDetect_Sobel();
        }
        /// <summary>
        /// Parameterless form of AutoCrop2, identical to calling AutoCrop2(6).
        /// </summary>
        public virtual void AutoCrop2()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoCrop2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // 6 is the fixed borderRate used when the caller supplies none.
            ocx.AutoCrop2(6);
        }
        public virtual void AutoCrop2(int borderRate)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoCrop2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AutoCrop2(borderRate);
        }
        /// <summary>
        /// The defaults are radius 3.0, offsets 3 and 3, adaptSize true, intensity 100, and the
        /// shadow color shown in the array. They go through reflection rather than a direct call on
        /// ocx.
        /// </summary>
        public virtual void AddSoftShadow2()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddSoftShadow2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The other overload shows that the interface takes all six arguments by ref, so
            // literals cannot be passed straight in. The array holds boxed values that Invoke
            // passes by reference. Element order must match the interface's parameter order, and
            // the length must be six, or Invoke throws TargetParameterCountException.
            object[] paramsArray = new object[6];
            // The d suffix makes this a double, the same type as the radius parameter of the full
            // overload.
            paramsArray[0] = 3d;
            paramsArray[1] = 3;
            paramsArray[2] = 3;
            paramsArray[3] = true;
            paramsArray[4] = "";
            paramsArray[5] = 100;
            // GetMethod looks the method up by name only. If IImageEnX ever gained a second
            // overload with this name, GetMethod would throw AmbiguousMatchException. If the name
            // did not match, it would return null and Invoke would throw a
            // NullReferenceException.
            // Any exception raised by the control reaches the caller wrapped in a
            // TargetInvocationException. The other overload, which calls ocx directly, does not
            // wrap it, so callers that catch specific COM errors must handle both forms. Values
            // written back to ref parameters end up only in the local array and are discarded.
            typeof(ImageEnXLibrary.IImageEnX).GetMethod("AddSoftShadow2").Invoke(ocx, paramsArray);
        }
        /// <summary>
        /// Only shadowColor is ref to the caller. radius, offsetX, offsetY, adaptSize and intensity
        /// are local copies, so if the control writes to them through ref the changes stay inside
        /// this method. A new value written to shadowColor does reach the caller's variable.
        /// </summary>
        public virtual void AddSoftShadow2(double radius, int offsetX, int offsetY, bool adaptSize, ref string shadowColor, int intensity)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddSoftShadow2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AddSoftShadow2(ref radius, ref offsetX, ref offsetY, ref adaptSize, ref shadowColor, ref intensity);
        }
        /// <summary>
        /// The defaults are effects "\"ALL\"", isResizeable true, and -1 for formWidth, formHeight,
        /// formLeft and formTop, all passed through reflection.
        /// </summary>
        public virtual bool DoIPPreviews3()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoIPPreviews3", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[6];
            // The escapes put the double quotes inside the string itself. The value is five
            // characters long (quote, A, L, L, quote), not the three letters ALL, so a caller who
            // wants the same result from the full overload must include the quotes.
            paramsArray[0] = "\"ALL\"";
            paramsArray[1] = true;
            paramsArray[2] = -1;
            paramsArray[3] = -1;
            paramsArray[4] = -1;
            paramsArray[5] = -1;
            // Invoke returns the result boxed as object, and the (bool) cast unboxes it. The cast
            // throws NullReferenceException if the result is null and InvalidCastException if it
            // is any other type.
            return (bool)typeof(ImageEnXLibrary.IImageEnX).GetMethod("DoIPPreviews3").Invoke(ocx, paramsArray);
        }
        /// <summary>
        /// None of the four form values is checked here. The parameterless overload fills all of
        /// them with -1, and any other numbers are forwarded just as they are.
        /// </summary>
        public virtual bool DoIPPreviews3(string effects, bool isResizeable, int formWidth, int formHeight, int formLeft, int formTop)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoIPPreviews3", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DoIPPreviews3(effects, isResizeable, formWidth, formHeight, formLeft, formTop);
        }
        /// <summary>
        /// Parameterless form of AutoImageEnhance3, identical to calling AutoImageEnhance3(0.35,
        /// 80).
        /// </summary>
        public virtual void AutoImageEnhance3()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoImageEnhance3", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AutoImageEnhance3(0.35, 80);
        }
        public virtual void AutoImageEnhance3(double gamma, int saturation)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoImageEnhance3", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AutoImageEnhance3(gamma, saturation);
        }
        /// <summary>
        /// The int from the control is returned as received. Nothing here checks it for a failure
        /// value, so the caller must interpret it.
        /// </summary>
        public virtual int LayersCreateFromClipboard()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersCreateFromClipboard", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.LayersCreateFromClipboard();
        }
        /// <summary>
        /// The DICOM members share one tag list held by the control. IOPropertyDICOMCount gives its
        /// size, IOPropertyDICOMIndexOf maps a group and element pair to an index, and that index
        /// feeds IOPropertyDICOMGetTagString and IOPropertyDICOMDeleteTag. This method clears the
        /// list.
        /// </summary>
        public virtual void IOPropertyDICOMClear()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyDICOMClear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.IOPropertyDICOMClear();
        }
        /// <summary>
        /// The result comes back unchanged, and no not-found value is tested here. Check it before
        /// passing it to IOPropertyDICOMGetTagString or IOPropertyDICOMDeleteTag.
        /// </summary>
        public virtual int IOPropertyDICOMIndexOf(int group, int element)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyDICOMIndexOf", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.IOPropertyDICOMIndexOf(group, element);
        }
        /// <summary>
        /// The index is forwarded unchecked. Bound loops by IOPropertyDICOMCount rather than by a
        /// value cached earlier.
        /// </summary>
        public virtual string IOPropertyDICOMGetTagString(int index)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyDICOMGetTagString", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.IOPropertyDICOMGetTagString(index);
        }
        /// <summary>
        /// No copy of the tag list is kept in this class. After a delete, ask
        /// IOPropertyDICOMIndexOf again instead of reusing an index read before the delete.
        /// </summary>
        public virtual void IOPropertyDICOMDeleteTag(int index)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyDICOMDeleteTag", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.IOPropertyDICOMDeleteTag(index);
        }
        /// <summary>
        /// The count is read from the control on every call, so it reflects deletes and clears made
        /// through the other DICOM methods.
        /// </summary>
        public virtual int IOPropertyDICOMCount()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyDICOMCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.IOPropertyDICOMCount();
        }
        /// <summary>
        /// The file name is forwarded unchanged, and failures to open or decode are left to the
        /// control.
        /// </summary>
        public virtual void LoadFromFileDICOM(string fileName)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFileDICOM", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.LoadFromFileDICOM(fileName);
        }
        /// <summary>
        /// The bool is forwarded unchanged. This wrapper decides nothing about which way the data
        /// flows.
        /// </summary>
        public virtual void SynchronizeRGBA(bool rGBAtoAlpha)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SynchronizeRGBA", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.SynchronizeRGBA(rGBAtoAlpha);
        }
        /// <summary>
        /// IOPropertyResetInfo and IOPropertySetDefaults both forward with no arguments and no
        /// return value. Any difference between them lies entirely in the control.
        /// </summary>
        public virtual void IOPropertyResetInfo()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyResetInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.IOPropertyResetInfo();
        }
        public virtual void IOPropertySetDefaults()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertySetDefaults", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.IOPropertySetDefaults();
        }
        /// <summary>
        /// Works on the named file rather than on the image currently loaded. The int result is
        /// returned as the control gives it.
        /// </summary>
        public virtual int GetFileFrameCount(string fileName)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFileFrameCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.GetFileFrameCount(fileName);
        }
        /// <summary>
        /// The extension string is forwarded as given, so whether a leading dot is accepted is up
        /// to the control. The int result is not checked here.
        /// </summary>
        public virtual int ExtToFileFormat(string extension)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExtToFileFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.ExtToFileFormat(extension);
        }
        /// <summary>
        /// Returns whatever string the control gives back. Nothing here tests it for an empty or
        /// cancelled selection.
        /// </summary>
        public virtual string AVISelectCodec()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AVISelectCodec", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.AVISelectCodec();
        }
        /// <summary>
        /// buffer is a plain int, not a .NET array. It is forwarded with bufferSize and format, and
        /// this wrapper never reads the memory, so both values must describe memory the control can
        /// read for the whole call.
        /// </summary>
        public virtual void LoadFromBuffer(int buffer, int bufferSize, int format)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromBuffer", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.LoadFromBuffer(buffer, bufferSize, format);
        }
        /// <summary>
        /// The int result is returned unchanged. Its meaning, such as a count or a status, is not
        /// interpreted here.
        /// </summary>
        public virtual int ReplaceFileGIF(string fileName)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReplaceFileGIF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.ReplaceFileGIF(fileName);
        }
        public virtual double SkewDetectionFine()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SkewDetectionFine", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Defaults: starting angle 0, resolution 0.1, range 10, maxQuality true.
            return ocx.SkewDetectionFine(0d, 0.1d, 10, true);
        }
        /// <summary>
        /// All four arguments and the double result pass through unchanged. Neither range nor
        /// resolution is checked in this method.
        /// </summary>
        public virtual double SkewDetectionFine(double startingAngle, double resolution, int range, bool maxQuality)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SkewDetectionFine", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.SkewDetectionFine(startingAngle, resolution, range, maxQuality);
        }
        /// <summary>
        /// dest has the COM interface type ImageEnX, not this AxImageEnX wrapper, so a caller
        /// copying between two hosts must pass the other host's underlying interface object. hobj
        /// is forwarded unchecked, and the int result is returned as received.
        /// </summary>
        public virtual int CopyObjectTo(int hobj, ImageEnXLibrary.ImageEnX dest)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CopyObjectTo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.CopyObjectTo(hobj, dest);
        }
        /// <summary>
        /// Like CopyObjectTo, the target is the interface type ImageEnX rather than an AxImageEnX
        /// host.
        /// </summary>
        public virtual void CopyAllObjectsTo(ImageEnXLibrary.ImageEnX dest)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CopyAllObjectsTo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.CopyAllObjectsTo(dest);
        }
        /// <summary>
        /// Same target type as CopyAllObjectsTo. Which objects count as selected is decided inside
        /// the control.
        /// </summary>
        public virtual void CopySelectedObjectsTo(ImageEnXLibrary.ImageEnX dest)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CopySelectedObjectsTo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.CopySelectedObjectsTo(dest);
        }
        /// <summary>
        /// The colors are strings whose format is parsed by the control. Nothing here validates
        /// them.
        /// </summary>
        public virtual void SetGripStyle2(string penColor, string brushColor)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetGripStyle2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.SetGripStyle2(penColor, brushColor);
        }
        /// <summary>
        /// Unlike DShowGetSample, which takes no argument, this overload names a destination of
        /// interface type ImageEnX to receive the sample.
        /// </summary>
        public virtual void DShowGetSample2(ImageEnXLibrary.ImageEnX destination)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowGetSample2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DShowGetSample2(destination);
        }
        /// <summary>
        /// The double score is returned unchanged. The second image is an ImageEnX interface, not
        /// an AxImageEnX host.
        /// </summary>
        public virtual double CompareWith(ImageEnXLibrary.ImageEnX secondImage)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CompareWith", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.CompareWith(secondImage);
        }
        /// <summary>
        /// secondImage and diffBitmap are both interface objects forwarded as given. The double
        /// result passes through unchanged.
        /// </summary>
        public virtual double CompareWith2(ImageEnXLibrary.ImageEnX secondImage, ImageEnXLibrary.ImageEnX diffBitmap)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CompareWith2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.CompareWith2(secondImage, diffBitmap);
        }
        /// <summary>
        /// The destination is the interface type ImageEnX. Which region counts as selected is
        /// decided by the control.
        /// </summary>
        public virtual void CopySelectedRegionTo(ImageEnXLibrary.ImageEnX destination)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CopySelectedRegionTo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.CopySelectedRegionTo(destination);
        }
        /// <summary>
        /// Pairs with SetObjPolylinePoints: both take the same hobj and carry the points as one
        /// string. Neither method parses the string, so its format is whatever the control uses.
        /// </summary>
        public virtual string GetObjPolylinePoints(int hobj)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetObjPolylinePoints", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.GetObjPolylinePoints(hobj);
        }
        /// <summary>
        /// Single-argument form of RotateAndCrop, identical to calling RotateAndCrop(angle, false,
        /// 0).
        /// </summary>
        public virtual void RotateAndCrop(double angle)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RotateAndCrop", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.RotateAndCrop(angle, false, 0);
        }
        public virtual void RotateAndCrop(double angle, bool antialias, int antialiasMode)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RotateAndCrop", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.RotateAndCrop(angle, antialias, antialiasMode);
        }
        /// <summary>
        /// Three-argument form with checkOnly fixed to false.
        /// </summary>
        public virtual bool DShowDisplayPropertyPages(int proppages, int proptype)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowDisplayPropertyPages", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowDisplayPropertyPages(proppages, proptype, false);
        }
        public virtual bool DShowDisplayPropertyPages(int proppages, int proptype, bool checkOnly)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowDisplayPropertyPages", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowDisplayPropertyPages(proppages, proptype, checkOnly);
        }
        /// <summary>
        /// Width, height and the format string are forwarded unchecked. The values available can be
        /// read through DShowGetVideoFormatCount and DShowGetVideoFormatProp.
        /// </summary>
        public virtual void DShowSetCurrentVideoFormat(int width, int height, string format)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowSetCurrentVideoFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DShowSetCurrentVideoFormat(width, height, format);
        }
        /// <summary>
        /// Reads one named property of the current video format. The prop string is forwarded
        /// unchanged and not validated here.
        /// </summary>
        public virtual string DShowGetCurrentVideoFormatProp(string prop)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowGetCurrentVideoFormatProp", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowGetCurrentVideoFormatProp(prop);
        }
        /// <summary>
        /// Takes an index below DShowGetVideoFormatCount and a property name. Both go to the
        /// control unchecked.
        /// </summary>
        public virtual string DShowGetVideoFormatProp(int index, string prop)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowGetVideoFormatProp", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowGetVideoFormatProp(index, prop);
        }
        /// <summary>
        /// Gives the bound for the index argument of DShowGetVideoFormatProp.
        /// </summary>
        public virtual int DShowGetVideoFormatCount()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowGetVideoFormatCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowGetVideoFormatCount();
        }
        /// <summary>
        /// Pairs with DShowGetVideoInputSourcesCount, which gives the bound for this index. Nothing
        /// here checks the index against it.
        /// </summary>
        public virtual string DShowGetVideoInputSources(int index)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowGetVideoInputSources", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowGetVideoInputSources(index);
        }
        public virtual int DShowGetVideoInputSourcesCount()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowGetVideoInputSourcesCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowGetVideoInputSourcesCount();
        }
        /// <summary>
        /// The bool result is returned unchanged. This wrapper does not retry the call.
        /// </summary>
        public virtual bool DShowTunerFindSignal()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowTunerFindSignal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowTunerFindSignal();
        }
        /// <summary>
        /// The frame count is forwarded unchecked, and the bool from the control is returned as is.
        /// </summary>
        public virtual bool DShowStep(int frames)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowStep", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowStep(frames);
        }
        /// <summary>
        /// Integer form of time conversion. DShowConvertTimeFormat2 is the double form, and neither
        /// wrapper converts anything itself. sourceFormat and targetFormat are passed through as
        /// ints.
        /// </summary>
        public virtual ulong DShowConvertTimeFormat(ulong source, int sourceFormat, int targetFormat)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowConvertTimeFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowConvertTimeFormat(source, sourceFormat, targetFormat);
        }
        public virtual double DShowConvertTimeFormat2(double source, int sourceFormat, int targetFormat)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowConvertTimeFormat2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowConvertTimeFormat2(source, sourceFormat, targetFormat);
        }
        /// <summary>
        /// Returns the ulong from the control. DShowGetAverageTimePerFrame2 gives the double form
        /// of the same query.
        /// </summary>
        public virtual ulong DShowGetAverageTimePerFrame()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowGetAverageTimePerFrame", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowGetAverageTimePerFrame();
        }
        public virtual double DShowGetAverageTimePerFrame2()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowGetAverageTimePerFrame2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowGetAverageTimePerFrame2();
        }
        /// <summary>
        /// Each call forwards to the control. Nothing is queued or buffered here, so events are
        /// read only as fast as the caller polls.
        /// </summary>
        public virtual string DShowGetNextEvent()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowGetNextEvent", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowGetNextEvent();
        }
        public virtual void SetObjPolylinePoints(int hobj, string points)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetObjPolylinePoints", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.SetObjPolylinePoints(hobj, points);
        }
        /// <summary>
        /// Works on files rather than on the loaded image. The short form passes grayScale false,
        /// copyMarkers 2 and updateEXIF true.
        /// </summary>
        public virtual bool JpegLosslessTransform2(string sourceFile, string destFile, int transform)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("JpegLosslessTransform2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.JpegLosslessTransform2(sourceFile, destFile, transform, false, 2, true);
        }
        public virtual bool JpegLosslessTransform2(string sourceFile, string destFile, int transform, bool grayScale, int copyMarkers, bool updateEXIF)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("JpegLosslessTransform2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.JpegLosslessTransform2(sourceFile, destFile, transform, grayScale, copyMarkers, updateEXIF);
        }
        /// <summary>
        /// Same defaults as DoIPPreviews3 minus the left and top values, so the array has four
        /// elements to match the four parameters.
        /// </summary>
        public virtual bool DoIPPreviews2()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoIPPreviews2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[4];
            paramsArray[0] = "\"ALL\"";
            paramsArray[1] = true;
            paramsArray[2] = -1;
            paramsArray[3] = -1;
            // The (bool) cast unboxes the result returned by Invoke. A null result throws
            // NullReferenceException, and a non-bool result throws InvalidCastException.
            return (bool)typeof(ImageEnXLibrary.IImageEnX).GetMethod("DoIPPreviews2").Invoke(ocx, paramsArray);
        }
        public virtual bool DoIPPreviews2(string effects, bool isResizeable, int formWidth, int formHeight)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoIPPreviews2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DoIPPreviews2(effects, isResizeable, formWidth, formHeight);
        }
        /// <summary>
        /// Single-argument form, identical to calling SetImageDIB2(bitmapInfo, 0).
        /// </summary>
        public virtual void SetImageDIB2(int bitmapInfo)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetImageDIB2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.SetImageDIB2(bitmapInfo, 0);
        }
        /// <summary>
        /// bitmapInfo and pixels are plain ints forwarded unchanged. This wrapper neither reads nor
        /// frees the memory they refer to.
        /// </summary>
        public virtual void SetImageDIB2(int bitmapInfo, int pixels)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetImageDIB2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.SetImageDIB2(bitmapInfo, pixels);
        }
        public virtual void WallPaperLoad(string fileName)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("WallPaperLoad", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.WallPaperLoad(fileName);
        }
        public virtual void ResetEXIF()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ResetEXIF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.ResetEXIF();
        }
        /// <summary>
        /// The audio codec index is forwarded without a range check.
        /// </summary>
        public virtual void DShowSetAudioCodec(int index)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowSetAudioCodec", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DShowSetAudioCodec(index);
        }
        /// <summary>
        /// DShowConnect, DShowDisconnect, DShowIsConnected, DShowRun, DShowPause, DShowStop and
        /// DShowGetState each forward directly. No connection or run state is tracked in this
        /// class, so a call made out of order, such as DShowRun before DShowConnect, still reaches
        /// the control.
        /// </summary>
        public virtual void DShowConnect()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowConnect", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DShowConnect();
        }
        public virtual void DShowDisconnect()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowDisconnect", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DShowDisconnect();
        }
        public virtual bool DShowIsConnected()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowIsConnected", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowIsConnected();
        }
        public virtual void DShowRun()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowRun", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DShowRun();
        }
        public virtual void DShowStop()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowStop", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DShowStop();
        }
        public virtual void DShowPause()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowPause", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DShowPause();
        }
        /// <summary>
        /// The int state is returned unchanged and is not mapped to any .NET enum here.
        /// </summary>
        public virtual int DShowGetState()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowGetState", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowGetState();
        }
        /// <summary>
        /// Integer duration. DShowGetDuration2 returns the double form, and both come straight from
        /// the control.
        /// </summary>
        public virtual ulong DShowGetDuration()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowGetDuration", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowGetDuration();
        }
        public virtual double DShowGetDuration2()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowGetDuration2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowGetDuration2();
        }
        public virtual bool DShowIsEOF()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowIsEOF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DShowIsEOF();
        }
        public virtual void DShowGetSample()
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DShowGetSample", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DShowGetSample();
        }
        /// <summary>
        /// The amount is forwarded without a range check, so any limits are applied by the control.
        /// </summary>
        public virtual void AdjustTint(int amount)
        {
            if (ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AdjustTint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AdjustTint(amount);
        }
    }
}
