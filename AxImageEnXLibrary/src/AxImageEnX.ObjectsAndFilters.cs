/*
 * Forwards calls from a WinForms AxHost wrapper to the control interface held in ocx, covering
 * object handles and their selection, clipboard transfers, dialogs, recording and acquisition,
 * hidden text, undo and many image operations. Every method first tests ocx and throws
 * InvalidActiveXStateException when it is null; otherwise it passes its arguments straight through
 * and returns the control's result unchanged. Where methods come in overload pairs, the shorter
 * one supplies fixed default values and the longer one forwards caller values. Three short
 * overloads (ExecuteOpenDialog, ExecuteSaveDialog and DoIPPreviews) call the IImageEnX interface
 * through reflection instead of a typed call. The only shared state is ocx, so the one ordering
 * rule is that it must be set before any of these methods is called.
 */
namespace AxImageEnXLibrary
{
    public partial class AxImageEnX : System.Windows.Forms.AxHost
    {
        /// <summary>
        /// Forwards hobj, ico, iwidth and iheight to the control unchanged; this wrapper neither
        /// checks that the handle exists nor range-checks the size, so a bad value shows up only in
        /// how the control responds.
        /// </summary>
        public virtual void SetObjBitmapICO(int hobj, int ico, int iwidth, int iheight)
        {
            // The null test on ocx comes before any use of the interface, so a call on a wrapper
            // with no control fails with a descriptive AxHost exception instead of a
            // NullReferenceException.
            if (this.ocx == null)
            {
                // The exception carries the method name and MethodInvoke so the caller can see
                // which member was called without a control; the same guard repeats in every
                // method below.
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetObjBitmapICO", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetObjBitmapICO(hobj, ico, iwidth, iheight);
        }
        /// <summary>
        /// Argument order matters here: hobj goes first and refobj second, exactly as received, so
        /// swapping them at the call site changes the meaning of the call and nothing in the
        /// wrapper would catch it.
        /// </summary>
        public virtual void SetObjFrontOf(int hobj, int refobj)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetObjFrontOf", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetObjFrontOf(hobj, refobj);
        }
        /// <summary>
        /// Mirrors SetObjFrontOf, with the same hobj-then-refobj order and no checks on either
        /// handle.
        /// </summary>
        public virtual void SetObjBackTo(int hobj, int refobj)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetObjBackTo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetObjBackTo(hobj, refobj);
        }
        /// <summary>
        /// Returns the control's boolean directly; nothing is cached, so each call makes a fresh
        /// trip through the interface and reflects the control's current state.
        /// </summary>
        public virtual bool IsSelObject(int hobj)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsSelObject", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IsSelObject(hobj);
        }
        /// <summary>
        /// UnSelObject and AddSelObject each take one handle and leave all selection bookkeeping to
        /// the control; the wrapper keeps no selection list of its own that could drift out of
        /// step.
        /// </summary>
        public virtual void UnSelObject(int hobj)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UnSelObject", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.UnSelObject(hobj);
        }
        public virtual void AddSelObject(int hobj)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddSelObject", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AddSelObject(hobj);
        }
        /// <summary>
        /// UnSelAllObjects and SelAllObjects take no arguments and act on whatever the control
        /// currently holds; the wrapper forwards them even when no objects exist.
        /// </summary>
        public virtual void UnSelAllObjects()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UnSelAllObjects", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.UnSelAllObjects();
        }
        public virtual void SelAllObjects()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelAllObjects", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelAllObjects();
        }
        /// <summary>
        /// Has no arguments and no return value, so the caller cannot learn from this wrapper how
        /// many objects were removed.
        /// </summary>
        public virtual void RemoveAllObjects()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RemoveAllObjects", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RemoveAllObjects();
        }
        /// <summary>
        /// Passes hobj through; nothing here checks that the value came from AddNewObject or that
        /// it is still live.
        /// </summary>
        public virtual void RemoveObject(int hobj)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RemoveObject", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RemoveObject(hobj);
        }
        /// <summary>
        /// Returns the control's int result as is, with no mapping or range check.
        /// </summary>
        public virtual int AddNewObject()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddNewObject", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.AddNewObject();
        }
        /// <summary>
        /// The parameterless overload always sends antialias as false. Both overloads put the same
        /// name in their exception, so the message does not show which overload was called.
        /// </summary>
        public virtual void CopyObjectsToBack()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CopyObjectsToBack", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CopyObjectsToBack(false);
        }
        /// <summary>
        /// Forwards the caller's antialias flag; this is the only way to request true.
        /// </summary>
        public virtual void CopyObjectsToBack(bool antialias)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CopyObjectsToBack", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CopyObjectsToBack(antialias);
        }
        /// <summary>
        /// Calls the control's own Paint directly with no arguments; it does not invalidate this
        /// host or go through the WinForms paint cycle.
        /// </summary>
        public virtual void Paint()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Paint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Paint();
        }
        /// <summary>
        /// The four DoConfigure methods take no arguments and return the control's bool unchanged,
        /// so nothing the caller passes can influence them.
        /// </summary>
        public virtual bool DoConfigureSource()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoConfigureSource", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DoConfigureSource();
        }
        public virtual bool DoConfigureFormat()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoConfigureFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DoConfigureFormat();
        }
        public virtual bool DoConfigureDisplay()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoConfigureDisplay", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DoConfigureDisplay();
        }
        public virtual bool DoConfigureCompression()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoConfigureCompression", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DoConfigureCompression();
        }
        /// <summary>
        /// Returns the control's bool; since StopRecord returns nothing, this result is the only
        /// feedback a caller gets on whether recording began.
        /// </summary>
        public virtual bool StartRecord()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StartRecord", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.StartRecord();
        }
        /// <summary>
        /// Forwarded whether or not StartRecord succeeded; the wrapper keeps no flag that pairs the
        /// two calls.
        /// </summary>
        public virtual void StopRecord()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StopRecord", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.StopRecord();
        }
        /// <summary>
        /// The parameterless overload fixes mergeAlpha at true, which is the opposite of the
        /// default CopyObjectsToBack uses for its own short form.
        /// </summary>
        public virtual void SelPasteFromClipStretch()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelPasteFromClipStretch", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelPasteFromClipStretch(true);
        }
        /// <summary>
        /// Forwards the caller's mergeAlpha, the only way to send false.
        /// </summary>
        public virtual void SelPasteFromClipStretch(bool mergeAlpha)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelPasteFromClipStretch", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelPasteFromClipStretch(mergeAlpha);
        }
        public virtual void PasteFromClipboard()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PasteFromClipboard", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PasteFromClipboard();
        }
        /// <summary>
        /// The short overload passes x1 and y1 and fixes mergeAlpha at true, the same default
        /// SelPasteFromClipStretch uses.
        /// </summary>
        public virtual void PointPasteFromClip(int x1, int y1)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PointPasteFromClip", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PointPasteFromClip(x1, y1, true);
        }
        /// <summary>
        /// All three values go through unchanged; the coordinates get no bounds check here.
        /// </summary>
        public virtual void PointPasteFromClip(int x1, int y1, bool mergeAlpha)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PointPasteFromClip", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PointPasteFromClip(x1, y1, mergeAlpha);
        }
        public virtual void SelCutToClip()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelCutToClip", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelCutToClip();
        }
        /// <summary>
        /// Unlike most short overloads, this one does not call the typed interface method; it
        /// builds the five arguments in an object array and invokes the IImageEnX method through
        /// reflection.
        /// </summary>
        public virtual string ExecuteOpenDialog()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExecuteOpenDialog", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The array must hold exactly five entries in the order the typed overload below names
            // them; a different count or an element of the wrong type makes MethodInfo.Invoke
            // throw before the control is reached.
            object[] paramsArray = new object[5];
            // Defaults: initialDir and initialFileName empty, alwaysAnimate true, filterIndex 1
            // and extendedFilters empty.
            paramsArray[0] = "";
            paramsArray[1] = "";
            paramsArray[2] = true;
            paramsArray[3] = 1;
            paramsArray[4] = "";
            // Through reflection, an exception raised by the control arrives wrapped in
            // TargetInvocationException, unlike the typed overload; the boxed result is cast to
            // string, so a null result stays null.
            return (string)typeof(ImageEnXLibrary.IImageEnX).GetMethod("ExecuteOpenDialog").Invoke(this.ocx, paramsArray);
        }
        /// <summary>
        /// Forwards all five values unchanged, including null or empty strings.
        /// </summary>
        public virtual string ExecuteOpenDialog(string initialDir, string initialFileName, bool alwaysAnimate, int filterIndex, string extendedFilters)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExecuteOpenDialog", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ExecuteOpenDialog(initialDir, initialFileName, alwaysAnimate, filterIndex, extendedFilters);
        }
        /// <summary>
        /// Uses the same five default values and the same reflection path as ExecuteOpenDialog;
        /// only the method name looked up differs.
        /// </summary>
        public virtual string ExecuteSaveDialog()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExecuteSaveDialog", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same entry order as the open dialog: two strings, a bool, an int, then a string.
            object[] paramsArray = new object[5];
            paramsArray[0] = "";
            paramsArray[1] = "";
            paramsArray[2] = true;
            paramsArray[3] = 1;
            paramsArray[4] = "";
            // GetMethod finds the member by a string at run time, so renaming the interface member
            // would still compile; GetMethod would then return null and this line would throw
            // NullReferenceException.
            return (string)typeof(ImageEnXLibrary.IImageEnX).GetMethod("ExecuteSaveDialog").Invoke(this.ocx, paramsArray);
        }
        public virtual string ExecuteSaveDialog(string initialDir, string initialFileName, bool alwaysAnimate, int filterIndex, string extendedFilters)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExecuteSaveDialog", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ExecuteSaveDialog(initialDir, initialFileName, alwaysAnimate, filterIndex, extendedFilters);
        }
        /// <summary>
        /// idx is forwarded with no range check; any out-of-range handling belongs to the control.
        /// </summary>
        public virtual string GetVideoSourceName(int idx)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetVideoSourceName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetVideoSourceName(idx);
        }
        /// <summary>
        /// GetClientWidth and GetClientHeight ask the control each time and do not read this host's
        /// Width, Height or ClientSize.
        /// </summary>
        public virtual int GetClientWidth()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetClientWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetClientWidth();
        }
        public virtual int GetClientHeight()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetClientHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetClientHeight();
        }
        /// <summary>
        /// Takes no arguments; the wrapper does not invalidate the host itself after the call.
        /// </summary>
        public virtual void UpdateImage()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UpdateImage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.UpdateImage();
        }
        /// <summary>
        /// Like the parameterless dialog overloads, this one reaches the control through reflection
        /// rather than the typed DoIPPreviews.
        /// </summary>
        public virtual bool DoIPPreviews()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoIPPreviews", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[1];
            // The default string carries its own double-quote characters, so the control receives
            // five characters: a quote, A, L, L and a quote; passing plain ALL would be a
            // different argument.
            paramsArray[0] = "\"ALL\"";
            // The boxed result is unboxed with a bool cast, so a null result would throw
            // NullReferenceException here, and control exceptions arrive wrapped in
            // TargetInvocationException.
            return (bool)typeof(ImageEnXLibrary.IImageEnX).GetMethod("DoIPPreviews").Invoke(this.ocx, paramsArray);
        }
        /// <summary>
        /// Passes effects exactly as given, including null or an empty string.
        /// </summary>
        public virtual bool DoIPPreviews(string effects)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoIPPreviews", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DoIPPreviews(effects);
        }
        /// <summary>
        /// Clear and ClearSel are separate calls with no arguments; the wrapper adds no link
        /// between them or to the undo methods.
        /// </summary>
        public virtual void Clear()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Clear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Clear();
        }
        public virtual void ClearSel()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ClearSel", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ClearSel();
        }
        /// <summary>
        /// All four limits are strings that go through unparsed, so a mistyped value reaches the
        /// control as is and any format checking happens there.
        /// </summary>
        public virtual void Threshold(string downLimit, string upLimit, string downVal, string upVal)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Threshold", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Threshold(downLimit, upLimit, downVal, upVal);
        }
        /// <summary>
        /// loThresh and hiThresh are likewise strings forwarded unparsed; their order is low first,
        /// high second.
        /// </summary>
        public virtual void HistEqualize(string loThresh, string hiThresh)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HistEqualize", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.HistEqualize(loThresh, hiThresh);
        }
        /// <summary>
        /// The automatic variant takes no thresholds at all, so the caller has no say in the limits
        /// it uses.
        /// </summary>
        public virtual void HistAutoEqualize()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HistAutoEqualize", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.HistAutoEqualize();
        }
        /// <summary>
        /// Takes no coordinates; it acts on whatever selection the control currently holds.
        /// </summary>
        public virtual void CropSel()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CropSel", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CropSel();
        }
        /// <summary>
        /// The six values go through in declared order; color is a string like the other colour
        /// parameters in this file, not a System.Drawing.Color.
        /// </summary>
        public virtual void BumpMapping(int lightX, int lightY, int lampX, int lampY, int pcf, string color)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BumpMapping", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.BumpMapping(lightX, lightY, lampX, lampY, pcf, color);
        }
        /// <summary>
        /// refraction is the only double; the int centre and size are forwarded with no check that
        /// they fall inside the image.
        /// </summary>
        public virtual void Lens(int cx, int cy, int width, int height, double refraction)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Lens", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Lens(cx, cy, width, height, refraction);
        }
        /// <summary>
        /// amplitude, wavelength and phase go through as ints and reflective as a bool, in that
        /// order.
        /// </summary>
        public virtual void Wave(int amplitude, int wavelength, int phase, bool reflective)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Wave", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Wave(amplitude, wavelength, phase, reflective);
        }
        /// <summary>
        /// The ordered variant takes no parameters, while ConvertToBWThreshold below forwards a
        /// caller threshold unchecked.
        /// </summary>
        public virtual void ConvertToBWOrdered()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConvertToBWOrdered", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ConvertToBWOrdered();
        }
        public virtual void ConvertToBWThreshold(int threshold)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConvertToBWThreshold", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ConvertToBWThreshold(threshold);
        }
        /// <summary>
        /// Takes no arguments and returns nothing, so the caller cannot tell from here whether a
        /// conversion took place.
        /// </summary>
        public virtual void ConvertTo24Bit()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConvertTo24Bit", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ConvertTo24Bit();
        }
        /// <summary>
        /// The one-argument overload fixes ditherMethod at 0; callers who need another value must
        /// use the two-argument overload.
        /// </summary>
        public virtual void ConvertTo(int numColors)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConvertTo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ConvertTo(numColors, 0);
        }
        public virtual void ConvertTo(int numColors, int ditherMethod)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConvertTo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ConvertTo(numColors, ditherMethod);
        }
        /// <summary>
        /// Returns the control's int unchanged; the wrapper does not compare the text length with
        /// GetHiddenDataSpace before writing.
        /// </summary>
        public virtual int WriteHiddenText(string text)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("WriteHiddenText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.WriteHiddenText(text);
        }
        /// <summary>
        /// Maximum, Minimum, Opening and Closing each forward a single windowSize unchecked, so
        /// zero or negative values reach the control unchanged.
        /// </summary>
        public virtual void Maximum(int windowSize)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Maximum", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Maximum(windowSize);
        }
        public virtual void Minimum(int windowSize)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Minimum", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Minimum(windowSize);
        }
        public virtual void Opening(int windowSize)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Opening", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Opening(windowSize);
        }
        public virtual void Closing(int windowSize)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Closing", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Closing(windowSize);
        }
        /// <summary>
        /// Returns the control's count directly; it is recomputed by the control on every call
        /// rather than stored here.
        /// </summary>
        public virtual int CalcImageNumColors()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcImageNumColors", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.CalcImageNumColors();
        }
        /// <summary>
        /// ReadHiddenText and GetHiddenDataSpace return the control's values unchanged; null
        /// handling is left to the caller.
        /// </summary>
        public virtual string ReadHiddenText()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReadHiddenText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ReadHiddenText();
        }
        public virtual int GetHiddenDataSpace()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetHiddenDataSpace", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetHiddenDataSpace();
        }
        /// <summary>
        /// SaveUndo, ClearUndo and Undo are independent calls; the wrapper does not track whether
        /// an undo state was saved, so Undo without a prior SaveUndo is not blocked here.
        /// </summary>
        public virtual void SaveUndo()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveUndo();
        }
        public virtual void ClearUndo()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ClearUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ClearUndo();
        }
        public virtual void Undo()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Undo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Undo();
        }
        /// <summary>
        /// SelCopyToClip and CopyToClipboard are distinct control calls; neither takes arguments
        /// nor reports success.
        /// </summary>
        public virtual void SelCopyToClip()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelCopyToClip", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelCopyToClip();
        }
        public virtual void CopyToClipboard()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CopyToClipboard", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CopyToClipboard();
        }
        /// <summary>
        /// nf is passed as is; this wrapper does not check that the path exists or is readable.
        /// </summary>
        public virtual void ParamsFromFile(string nf)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParamsFromFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ParamsFromFile(nf);
        }
        /// <summary>
        /// The short overload fixes api at 0; SelectAcquireSource's short form uses the same 0, so
        /// pairing the two short forms keeps them on one api value.
        /// </summary>
        public virtual bool Acquire()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Acquire", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.Acquire(0);
        }
        /// <summary>
        /// Forwards the caller's api value unchecked and returns the control's bool.
        /// </summary>
        public virtual bool Acquire(int api)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Acquire", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.Acquire(api);
        }
        public virtual bool SelectAcquireSource()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectAcquireSource", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SelectAcquireSource(0);
        }
        public virtual bool SelectAcquireSource(int api)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectAcquireSource", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SelectAcquireSource(api);
        }
        /// <summary>
        /// GetTWainProperty and SetTWainProperty exchange property names and values purely as
        /// strings; the wrapper does no conversion or validation.
        /// </summary>
        public virtual string GetTWainProperty(string prop)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTWainProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetTWainProperty(prop);
        }
        public virtual void SetTWainProperty(string prop, string value)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetTWainProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetTWainProperty(prop, value);
        }
        /// <summary>
        /// verifyExtension is forwarded as given, and the int result comes back with no mapping to
        /// an enum.
        /// </summary>
        public virtual int FindFileFormat(string nf, bool verifyExtension)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FindFileFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.FindFileFormat(nf, verifyExtension);
        }
        /// <summary>
        /// DeleteGifIm and DeleteTIFFIm both take a file name and idx, forward them unchanged and
        /// return the control's int result.
        /// </summary>
        public virtual int DeleteGifIm(string nf, int idx)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeleteGifIm", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DeleteGifIm(nf, idx);
        }
        public virtual int DeleteTIFFIm(string nf, int idx)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeleteTIFFIm", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DeleteTIFFIm(nf, idx);
        }
        /// <summary>
        /// EnumGifIm and EnumTIFFIm take only the file name and hand back the control's int
        /// untouched.
        /// </summary>
        public virtual int EnumGifIm(string nf)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnumGifIm", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EnumGifIm(nf);
        }
        public virtual int EnumTIFFIm(string nf)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnumTIFFIm", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EnumTIFFIm(nf);
        }
        /// <summary>
        /// Returns the control's bool for nf; the file is not opened or checked by the wrapper.
        /// </summary>
        public virtual bool CheckAniGif(string nf)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CheckAniGif", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.CheckAniGif(nf);
        }
        public virtual void Negative()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Negative", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Negative();
        }
        /// <summary>
        /// HSLvar and HSVvar each forward three ints in hue, saturation, then luminance or value
        /// order, as their parameter names list them.
        /// </summary>
        public virtual void HSLvar(int oHue, int oSat, int oLum)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HSLvar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.HSLvar(oHue, oSat, oLum);
        }
        public virtual void HSVvar(int oHue, int oSat, int oVal)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HSVvar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.HSVvar(oHue, oSat, oVal);
        }
        /// <summary>
        /// r, g and b go through in that order with no clamping.
        /// </summary>
        public virtual void IntensityRGBall(int r, int g, int b)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IntensityRGBall", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.IntensityRGBall(r, g, b);
        }
        public virtual void Contrast(int vv)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Contrast", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Contrast(vv);
        }
        /// <summary>
        /// ApplyFilter takes the filter as a string, while ApplyFilterPreset below takes an int;
        /// neither is checked here.
        /// </summary>
        public virtual void ApplyFilter(string filter)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ApplyFilter", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ApplyFilter(filter);
        }
        public virtual void ApplyFilterPreset(int filter)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ApplyFilterPreset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ApplyFilterPreset(filter);
        }
        public virtual void ConvertToGray()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConvertToGray", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ConvertToGray();
        }
        /// <summary>
        /// All three colours are strings, forwarded unparsed in begin, end, cast order.
        /// </summary>
        public virtual void CastColorRange(string beginColor, string endColor, string castColor)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CastColorRange", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CastColorRange(beginColor, endColor, castColor);
        }
        /// <summary>
        /// The short overload sends antialias false and antialiasMode 0, so rotation through it
        /// never asks the control for antialiasing.
        /// </summary>
        public virtual void Rotate(double fangle)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Rotate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Rotate(fangle, false, 0);
        }
        public virtual void Rotate(double fangle, bool antialias, int antialiasMode)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Rotate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Rotate(fangle, antialias, antialiasMode);
        }
        /// <summary>
        /// dir is forwarded as an int with no check against any set of allowed values.
        /// </summary>
        public virtual void Flip(int dir)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Flip", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Flip(dir);
        }
        /// <summary>
        /// The short overload fixes horizAlign and vertAlign at 0; other alignments need the
        /// four-argument overload.
        /// </summary>
        public virtual void ImageResize(int newWidth, int newHeight)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImageResize", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImageResize(newWidth, newHeight, 0, 0);
        }
        public virtual void ImageResize(int newWidth, int newHeight, int horizAlign, int vertAlign)
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImageResize", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImageResize(newWidth, newHeight, horizAlign, vertAlign);
        }
        /// <summary>
        /// Takes no arguments and always sends -1, -1 and 0 to the control.
        /// </summary>
        public virtual void Resample()
        {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Resample", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Resample(-1, -1, 0);
        }
    }
}
