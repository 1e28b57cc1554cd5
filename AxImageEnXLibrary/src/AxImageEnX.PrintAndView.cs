namespace AxImageEnXLibrary
{
    using System;
    using System.Drawing;
    using System.Windows.Forms;
    
    
    /// <summary>
    /// ImageEnX Control -  The ImageEnX control displays images with zoom, 
    ///																scroll, magnifier capabilities. USAGE: choose the image to be 
    ///																loaded with the file open dialog, call the this.Open() function; 
    ///															the whole image should now be visible; move the mouse onto the image, 
    ///															pressing CTRL a magnifier window will be displayed; press SHIFT, the 
    ///															image will be shrunk; position the mouse on the image, clicking and 
    ///															moving will select a region; a selected region can be resized and 
    ///															repositioned; after a region has been selected call the Rotate function 
    ///															to rotate the selected region. The image can be saved with the this.Save() 
    ///														function.
    /// </summary>
    public partial class AxImageEnX : AxHost
    {
        
        /// <summary>
        ///		Releases the TWAIN entry point allowing the execution of other TWAIN operations without closing existing TWAIN datasources.
        /// </summary>
        public virtual void FreeTWainResources() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FreeTWainResources", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.FreeTWainResources();
        }
        
        /// <summary>
        ///		Performs a lossless jpeg transform.
        /// </summary>
        /// <param name="sourceFile">Source file name.</param>
        /// <param name="destFile">Destination file name.</param>
        /// <param name="transform">A value of type TImageEnLosslessTransform that represent the transformation to be applied. Set this to -1 if you want the same as the jpeg meta data.</param>
        /// <param name="grayScale">True to convert to true gray scale (this option is experimental).</param>
        /// <param name="copyMarkers">One or more TImageEnCopyMarkerType used to specify if copying markers from source to dest files (when ImageEnCopyMarkers.All is used) or what markers are required for destination file. Set to ImageEnCopyMarkers.All to have exact copy.</param>
        public virtual bool JpegLosslessTransform(string sourceFile, string destFile, int transform, bool grayScale, int copyMarkers) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("JpegLosslessTransform", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.JpegLosslessTransform(sourceFile, destFile, transform, grayScale, copyMarkers);
        }
        
        /// <summary>
        ///		Gets the handle of the vector object given the index.
        /// </summary>
        /// <param name="idx">Object index (a zero value specify the first index).</param>
        public virtual int GetObjFromIndex(int idx) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetObjFromIndex", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetObjFromIndex(idx);
        }
        
        /// <summary>
        ///		Ends the selection by removing it if the user pressed the Double-Click. This operation cannot be undone!
        /// </summary>
        public virtual void EndSelect() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EndSelect", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EndSelect();
        }
        
        /// <summary>
        ///		Copies the selected image object to the Clipboard. The object is the object under the user mouse cursor, or selected object, if any.
        /// </summary>
        public virtual void ObjCopyToClipboard() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjCopyToClipboard", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObjCopyToClipboard();
        }
        
        /// <summary>
        ///		Copies the selected image object to the Clipboard then removes it. The object is the object under the user mouse cursor, or selected object, if any.
        /// </summary>
        public virtual void ObjCutToClipboard() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjCutToClipboard", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObjCutToClipboard();
        }
        
        /// <summary>
        ///		Pastes an image from the Clipboard. The object is inserted into the object under the cursor (if any), selected object (if any) or in the top-left corner of visible area (if ObjCanvas was found).
        ///		<para>SequenceCurrentContainer if true then the object is inserted inside the sequence that contains ObjCanvas object.</para>
        /// </summary>
        /// <param name="offsetX">Horizontal offset, added to paste position.</param>
        /// <param name="offsetY">Vertical offset, added to paste position.</param>
        public virtual void ObjPasteFromClipboard(int offsetX, int offsetY) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjPasteFromClipboard", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObjPasteFromClipboard(offsetX, offsetY);
        }
        
        /// <summary>
        ///		Set alpha value for selected area.
        /// </summary>
        public virtual void SetSelectedAreaAlpha(int alpha) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetSelectedAreaAlpha", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetSelectedAreaAlpha(alpha);
        }
        
        /// <summary>
        ///		Use this method as default file saving parameters for specified format.
        /// </summary>
        /// <param name="fileName">File name to save.</param>
        /// <param name="format">File format: Please see ioXXX constants.</param>
        public virtual void ParamsFromFileFormat(string fileName, int format) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParamsFromFileFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ParamsFromFileFormat(fileName, format);
        }
        
        /// <summary>
        ///		Sets an image object bitmap given the source file name.
        /// </summary>
        /// <param name="hobj">Object handle (you can get a valid handle from GetObjFromIndex/GetObjFrom* functions).</param>
        /// <param name="fileName">New bitmap source file name.</param>
        public virtual bool SetObjBitmapFromFile(int hobj, string fileName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetObjBitmapFromFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SetObjBitmapFromFile(hobj, fileName);
        }
        
        /// <summary>
        ///		Returns the handle of vector object at the coordinate.
        /// </summary>
        /// <param name="x">Coordinate x, in bitmap coordinates.</param>
        /// <param name="y">Coordinate y Coordinate y, in bitmap coordinates.</param>
        public virtual int FindObjectAt(int x, int y) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FindObjectAt", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.FindObjectAt(x, y);
        }
        
        /// <summary>
        ///		Performs a lossless jpeg cut.
        /// </summary>
        /// <param name="sourceFile">Source file name.</param>
        /// <param name="destFile">Destination file name.</param>
        /// <param name="left">Left coordinate of cut region. Currently negative coordinates (extend) cannot be specified.</param>
        /// <param name="top">Top coordinate of cut region. Currently negative coordinates (extend) cannot be specified.</param>
        /// <param name="right">Right coordinate of cut region.</param>
        /// <param name="bottom">Bottom coordinate of cut region.</param>
        public virtual bool JpegLosslessCut(string sourceFile, string destFile, int left, int top, int right, int bottom) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("JpegLosslessCut", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.JpegLosslessCut(sourceFile, destFile, left, top, right, bottom);
        }
        
        /// <summary>
        ///		Call this before calling any PrintImage*/PrintImagePos function.
        ///	<para>This function calls a Print job in the operating system (just opens it, not start), so after that a "Printing: page 1" should appear in the Windows print list. If there is an error (device not available) an exception is thrown.</para>
        /// </summary>
        public virtual void BeginPrint() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BeginPrint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.BeginPrint();
        }
        
        /// <summary>
        ///		Closes the print job opened with BeginPrint.
        /// </summary>
        public virtual void EndPrint() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EndPrint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EndPrint();
        }
        
        /// <summary>
        ///		Open an Audio Video Interleaved file (avi animations).
        /// </summary>
        /// <param name="fileName">The file name, please note that Windows 95/98 does only support short file names (ie. c:\tests\longfilename.avi, instead of c:\tests\very long file name.avi).</param>
        public virtual int OpenAVIFile(string fileName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("OpenAVIFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.OpenAVIFile(fileName);
        }
        
        /// <summary>
        ///		Close an Audio Video Interleaved file previously open with OpenAVIFile function.
        /// </summary>
        public virtual void CloseAVIFile() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CloseAVIFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CloseAVIFile();
        }
        
        /// <summary>
        ///		Returns Control bitmap given AVI frame index.
        /// </summary>
        /// <param name="frameIndex">Frame number.</param>
        public virtual void LoadFromAVI(int frameIndex) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromAVI", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromAVI(frameIndex);
        }
        
        /// <summary>
        ///		Signals the printer to advance the paper to the new page.
        /// </summary>
        public virtual void PrintNewPage() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintNewPage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PrintNewPage();
        }
        
        /// <summary>
        ///		Aborts the print job. This method deletes all spool files (for the current print job) from the spooler.
        ///	<para>It can be called only after the print session has began with BeginPrint and a PrintImage* has been called.Allowing the user to abort print job.</para>
        /// </summary>
        public virtual void PrintAbort() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintAbort", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PrintAbort();
        }
        
        /// <summary>
        ///		Sets the title of the print job.
        ///	<para>If the title requires international characters, please use the Unicode version.</para>
        /// </summary>
        /// <param name="title">Title of print job.</param>
        public virtual void SetPrintTitle(string title) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetPrintTitle", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetPrintTitle(title);
        }
        
        /// <summary>
        ///		Copies entire Control bitmap to a DIB object.
        /// </summary>
        /// <returns>The operation is successfull when return value is a non null value in the form of 0x00xxxxxx value. If return value is 0 then the operation failed.</returns>
        public virtual int GetImageDIB() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetImageDIB", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetImageDIB();
        }
        
        /// <summary>
        ///		Deletes a DIB returned by GetImageDIB or GetSelectionDIB functions.
        /// </summary>
        /// <param name="dib">The dib handle, a valid DIB handle value is in the form of 0x00xxxxxx.</param>
        public virtual void FreeImageDIB(int dib) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FreeImageDIB", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.FreeImageDIB(dib);
        }
        
        /// <summary>
        ///		Sets Control native bitmap from DIB.
        /// </summary>
        /// <param name="dib">A dib handle returned by GetImageDIB/GetSelectionDIB functions or returned from Windows GlobalAlloc function.</param>
        public virtual void SetImageDIB(int dib) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetImageDIB", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetImageDIB(dib);
        }
        
        /// <summary>
        ///		Injects IPTC information into a file.
        /// </summary>
        /// <param name="nf">Destination file name.</param>
        public virtual bool InjectJpegIPTC(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InjectJpegIPTC", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.InjectJpegIPTC(nf);
        }
        
        /// <summary>
        ///		Read TWAIN property values and create the TWAIN sources list (call this function after changing the datasource).
        /// </summary>
        public virtual void UpdateTWainProperties() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UpdateTWainProperties", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.UpdateTWainProperties();
        }
        
        /// <summary>
        ///		Returns if specified point is inside a selection.
        /// </summary>
        /// <param name="x">Horizontal coordinate to check (in bitmap coordinates).</param>
        /// <param name="y">Vertical coordinate to check (in bitmap coordinates).</param>
        /// <returns>True if the point is inside the selection.</returns>
        public virtual bool IsPointInsideSelection(int x, int y) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsPointInsideSelection", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IsPointInsideSelection(x, y);
        }
        
        /// <summary>
        ///		Shows the Print dialog that allows printer configuration and initializes printing to reflect the specified property values for the control and the new printer settings.
        ///		<para>If a printer error is detected an ocx exception is generated.</para>
        /// </summary>
        /// <returns>True if the OK button on the Print dialog box is pressed (the dialog is accepted); otherwise false (the dialog is cancelled).</returns>
        public virtual bool DoPrintPreviewDialog() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoPrintPreviewDialog", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramArray = new object[4];
            paramArray[0] = 0;
            paramArray[1] = "";
            paramArray[2] = false;
            paramArray[3] = "";
            return ((bool)(typeof(ImageEnXLibrary.IImageEnX).GetMethod("DoPrintPreviewDialog").Invoke(this.ocx, paramArray)));
        }
        
        /// <summary>
        ///		Shows the Print dialog that allows printer configuration and initializes printing to reflect the specified property values for the control and the new printer settings.
        ///		<para>If a printer error is detected an ocx exception is generated.</para>
        /// </summary>
        /// <param name="dialogType">Specify what kind of dialog to show: pdPrintPreview shows preview window, pdPageSetup shows only Print Setup dialog, poNoPrintDialog ShowModal ImageEnPrint printing dialog.</param>
        /// <param name="taskName">The title to be shown in the print dialog.</param>
        /// <param name="printAnnotations">Render annotations in print preview and printing?</param>
        /// <param name="caption">Specify text to be printed on preview dialog or printer at bottom of the page. Use empty string ('') to hide the caption.</param>
        /// <returns>True if the OK button on the Print dialog box is pressed (the dialog is accepted); otherwise false (the dialog is cancelled).</returns>
        public virtual bool DoPrintPreviewDialog(int dialogType, string taskName, bool printAnnotations, string caption) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoPrintPreviewDialog", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DoPrintPreviewDialog(dialogType, taskName, printAnnotations, caption);
        }
        
        /// <summary>
        ///		Sets size of printed picture in millimeters.
        /// </summary>
        public virtual void PrintImagePos(double x, double y, double width, double height, double gammaCorrection) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintImagePos", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PrintImagePos(x, y, width, height, gammaCorrection);
        }
        
        /// <summary>
        ///		Opens the printer setup dialog to let the user specify the way the output will look like.
        /// </summary>
        public virtual bool PrinterSetup() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrinterSetup", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrinterSetup();
        }
        
        /// <summary>
        ///		Print the Control bitmap into the device context printer.
        /// </summary>
        public virtual void PrintImage() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintImage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PrintImage(1, 1, 1, 1, 1, 1, 1, 0, 0, 1);
        }
        
        /// <summary>
        ///		Prints the Control bitmap into the device context printer including specification of print position and size.
        /// </summary>
        /// <param name="marginLeft">Left margin in millimeters starting from the page border.</param>
        /// <param name="marginTop">Top margin in millimeters starting from the page border.</param>
        /// <param name="marginRight">Right margin in millimeters starting from the page border.</param>
        /// <param name="marginBottom">Bottom margin in millimeters starting from the page border.</param>
        /// <param name="verticalPos">Please note: this parameter has no meaning when specWidth and specHeight are specified. When the image doesn't fit fully in page specify the page area that will be filled with image, 1=top, 2=middle, 3=bottom. When image vertical resolution is smaller than printer's vertical resolution, use this parameter to specify where to place the image, 1=top, 2=middle, 3=bottom.</param>
        /// <param name="horizontalPos">Please note: this parameter has no meaning when specWidth and specHeight are specified. When the image doesn't fit fully in page specify the page area that will be filled with image, 1=left, 2=center, 3=right. When image horizontal resolution is smaller than printer's horizontal resolution, use this parameter to specify where to place the image, 1=left, 2=center, 3=right.</param>
        /// <param name="size">Specify resize options for print area. 1=fill entire area, 2=preserve aspect ratio. When the image doesn't fit fully in page specify the page area that will be filled with image. The size is resized by ImageEnKeepRatio property. This parameter has no meaning when specWidth and specHeight are specified.</param>
        /// <param name="specWidth">Specified Width in millimeters of printed image. When the value is 0 (default) the image width is calculated using image horizontal resolution in bitmap or using the resample property and size of paper. If one or more EXIF resolution units are used, specWidth must be set to 0 to have exact size. When MarginLeft + MarginRight space is larger than desired size then it will be shrinked.</param>
        /// <param name="specHeight">Specified Height in millimeters of printed image. See specWidth parameter.</param>
        /// <param name="gammaCorrection">Specify gamma correction level. Value ranges from 0.0 to 1.0, higher values lighten the image.</param>
        public virtual void PrintImage(double marginLeft, double marginTop, double marginRight, double marginBottom, int verticalPos, int horizontalPos, int size, double specWidth, double specHeight, double gammaCorrection) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintImage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PrintImage(marginLeft, marginTop, marginRight, marginBottom, verticalPos, horizontalPos, size, specWidth, specHeight, gammaCorrection);
        }
        
        /// <summary>
        ///		Reads all TWAIN properties and update TSource properties.
        /// </summary>
        public virtual bool LoadTWainProperties() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadTWainProperties", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LoadTWainProperties();
        }
        
        /// <summary>
        ///		Sets pixel color at specified position.
        /// </summary>
        /// <param name="x">Horizontal position.</param>
        /// <param name="y">Vertical position.</param>
        /// <param name="color">Color specified as with web colors, i.e. 0xBBGGRR.</param>
        public virtual void SetPixel(int x, int y, string color) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetPixel", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetPixel(x, y, color);
        }
        
        /// <summary>
        ///		Returns pixel color (BGR not BGRA) at specified position.
        /// </summary>
        /// <param name="x">Horizontal position.</param>
        /// <param name="y">Vertical position.</param>
        /// <returns>Color specified as with web colors, i.e. 0xBBGGRR.</returns>
        public virtual string GetPixel(int x, int y) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPixel", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetPixel(x, y);
        }
        
        /// <summary>
        ///		Returns default TWAIN source.
        /// </summary>
        /// <returns>0 is failed, 1 is ok.</returns>
        public virtual int GetDefaultTWainSource() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetDefaultTWainSource", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetDefaultTWainSource();
        }
        
        /// <summary>
        /// Fills entire bitmap with specified color.
        /// </summary>
        /// <param name="color">Color specified as with web colors, i.e. 0xBBGGRR.</param>
        public virtual void Fill(string color) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Fill", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Fill(color);
        }
        
        /// <summary>
        ///		Calculate the skew angle from a text image using a statistical analysis.
        /// </summary>
        public virtual double SkewDetection() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SkewDetection", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.SkewDetection(0, 15, 0.1, false);
        }
        
        /// <summary>
        ///		Calculate the skew angle from a text image using a statistical analysis.
        /// </summary>
        /// <param name="resampleWidth">When the image width is larger than specified width the skew is detected on the resampled image but the returned skew angle apply on the original image.</param>
        /// <param name="angleRange">Maximum search angle +/-. You can specify 0 to calculate skew from the whole range.</param>
        /// <param name="precision">Specify an angle to accurate the detection when using an image with spacing.</param>
        /// <param name="edgeDetect">Pre-process image with edge detection, we suggest to use True for images with a lot of salt and pepper noise.</param>
        public virtual double SkewDetection(int resampleWidth, int angleRange, double precision, bool edgeDetect) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SkewDetection", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.SkewDetection(resampleWidth, angleRange, precision, edgeDetect);
        }
        
        /// <summary>
        ///		Prepares the control to be used for a transition the transition effect is not applied until the RunTransition is called.
        /// </summary>
        public virtual void PrepareTransition() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrepareTransition", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PrepareTransition();
        }
        
        /// <summary>
        ///		Performs a graphical transitional effect on the control. The image on the control is updated after the effect is terminated.
        /// </summary>
        /// <param name="effect">Effect id (see IEN_TRANSITION_EFFECT constants below).</param>
        /// <param name="duration">Duration in milliseconds.</param>
        public virtual void RunTransition(int effect, int duration) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RunTransition", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RunTransition(effect, duration);
        }
        
        /// <summary>
        ///		Captures whole Desktop image.
        /// </summary>
        public virtual void CaptureFromScreen() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CaptureFromScreen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CaptureFromScreen(0, -1);
        }
        
        /// <summary>
        ///		Captures selected area of Desktop image.
        /// </summary>
        /// <param name="source">0=Current desktop, 1=Desktop selected area (you have to specify it before calling thi method with PixelSelectTop, PixelSelectLeft, PixelSelectWidth, PixelSelectHeight properties).</param>
        /// <param name="mouseCursor">Specify if include mouse cursor in captured image. 0 don't include, 1 include.</param>
        public virtual void CaptureFromScreen(int source, int mouseCursor) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CaptureFromScreen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CaptureFromScreen(source, mouseCursor);
        }
        
        /// <summary>
        ///		Detects the edges of the image using the Shen-Castan algorithm.
        /// </summary>
        public virtual void EdgeDetect_ShenCastan(double ratio, double smooth, int windowSize, int thinFactor, bool doHysteresis) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EdgeDetect_ShenCastan", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EdgeDetect_ShenCastan(ratio, smooth, windowSize, thinFactor, doHysteresis);
        }
        
        /// <summary>
        ///		Returns the bidirectional text drawing flags for the reading order.
        /// </summary>
        public virtual int DrawTextBiDiModeFlagsReadingOnly() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DrawTextBiDiModeFlagsReadingOnly", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DrawTextBiDiModeFlagsReadingOnly();
        }
        
        /// <summary>
        ///		Simulate a double click on this.To be used from HTML.
        /// </summary>
        public virtual void InitiateAction() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InitiateAction", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.InitiateAction();
        }
        
        /// <summary>
        ///		Returns true if the RTL (right to left) property is active. This function works properly only on winnt.
        /// </summary>
        public virtual bool IsRightToLeft() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsRightToLeft", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IsRightToLeft();
        }
        
        /// <summary>
        ///		Returns true if UIR2L and the operating system supports right to left.
        /// </summary>
        public virtual bool UseRightToLeftReading() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UseRightToLeftReading", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.UseRightToLeftReading();
        }
        
        /// <summary>
        ///		Returns true if vertical scroll position (Y) is also AI-BiDi-ed.
        /// </summary>
        public virtual bool UseRightToLeftScrollBar() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UseRightToLeftScrollBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.UseRightToLeftScrollBar();
        }
        
        /// <summary>
        ///		Shows the about box.
        /// </summary>
        public virtual void AboutBox() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AboutBox", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }
        
        /// <summary>
        ///		Saves a DirectShow frame image.
        /// </summary>
        public virtual void SaveFrame() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveFrame", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveFrame();
        }
        
        /// <summary>
        ///		Extracts the red component from a given color.
        /// </summary>
        /// <param name="rgb">Color value.</param>
        public virtual int ExtractRed(string rgb) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExtractRed", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ExtractRed(rgb);
        }
        
        /// <summary>
        ///		Extracts the green component from a given color.
        /// </summary>
        /// <param name="rgb">Color value.</param>
        public virtual int ExtractGreen(string rgb) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExtractGreen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ExtractGreen(rgb);
        }
        
        /// <summary>
        ///		Extracts the blue component from a given color.
        /// </summary>
        /// <param name="rgb">Color value.</param>
        public virtual int ExtractBlue(string rgb) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExtractBlue", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ExtractBlue(rgb);
        }
        
        /// <summary>
        ///		Assigns a value of the given property to the selected object.
        /// </summary>
        /// <param name="prop">Property to be changed</param>
        /// <param name="value">Property new value.</param>
        public virtual void SetSelectedObjectProperty(string prop, string value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetSelectedObjectProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetSelectedObjectProperty(prop, value);
        }
        
        /// <summary>
        ///		Get a property return value of the selected object.
        /// </summary>
        public virtual string GetSelectedObjectProperty(string prop) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSelectedObjectProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetSelectedObjectProperty(prop);
        }
        
        /// <summary>
        ///	Reads IPTC information from image and return it as text.
        /// </summary>
        /// <param name="idx">Entry index.</param>
        /// <returns>Returns IPTC record, tag and value.</returns>
        public virtual string IOPropertyIPTCGet(int idx) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyIPTCGet", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IOPropertyIPTCGet(idx);
        }
        
        /// <summary>
        ///	Reads IPTC record from image.
        /// </summary>
        /// <param name="idx">Entry index.</param>
        /// <returns>Returns IPTC record.</returns>
        public virtual int IOPropertyIPTCGetRecordNumber(int idx) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyIPTCGetRecordNumber", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IOPropertyIPTCGetRecordNumber(idx);
        }
        
        /// <summary>
        ///	Reads IPTC value from image (see ImageEnIO.IOPropertyIPTCValue).
        /// </summary>
        /// <param name="idx">Entry index.</param>
        /// <returns>Returns IPTC value.</returns>
        public virtual int IOPropertyIPTCGetDataSet(int idx) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyIPTCGetDataSet", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IOPropertyIPTCGetDataSet(idx);
        }
        
        /// <summary>
        ///		Sets an object Bitmap.
        /// </summary>
        /// <param name="obj">Object handle (you can get a valid handle from GetObjFromIndex/GetObjFrom* functions).</param>
        /// <param name="pic">Picture object (can be a System.Drawing.Image or ImageEnXLibrary.ImageEnXView.ImageEnDisplay allocated objects).</param>
        public virtual void ObjectBitmapSetPicture(int obj, object pic) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjectBitmapSetPicture", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObjectBitmapSetPicture(obj, pic);
        }
        
        /// <summary>
        ///		Converts from bitmap coordinate to screen coordinate.
        /// </summary>
        /// <param name="y">Bitmap position, an y value (in image coordinates).</param>
        public virtual int YBmp2Scr(int y) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("YBmp2Scr", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.YBmp2Scr(y);
        }
        
        /// <summary>
        ///		Converts from bitmap coordinate to screen coordinate.
        /// </summary>
        /// <param name="x">Bitmap position, an x value (in image coordinates).</param>
        public virtual int XBmp2Scr(int x) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XBmp2Scr", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.XBmp2Scr(x);
        }
        
        /// <summary>
        ///		Clears the Control bitmap.
        /// </summary>
        /// <remarks>The control will display a plain white image.</remarks>
        public virtual void Blank() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Blank", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Blank();
        }
        
        /// <summary>
        /// 		Setups dpiX and dpiY properties from a new IEBitmap control instance
        /// </summary>
        /// <param name="dpiX">Horizontal resolution.</param>
        /// <param name="dpiY">Vertical resolution.</param>
        public virtual void SetDPI(int dpiX, int dpiY) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetDPI", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetDPI(dpiX, dpiY);
        }
        
        /// <summary>
        ///		Deletes an Animated Polygon object.
        /// </summary>
        /// <param name="ap">A dragable, sizeable or plain Animated Polygon object.</param>
        public virtual void AnimPolygonDel(int ap) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AnimPolygonDel", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AnimPolygonDel(ap);
        }
        
        /// <summary>
        ///		Appends a vertex to an Animated Polygon.
        /// </summary>
        /// <param name="ap">An Animated Polygon object.</param>
        /// <param name="x">Coordinate X of the point to be added.</param>
        /// <param name="y">Coordinate Y of the point to be added.</param>
        public virtual void AnimPolygonAddPt(int ap, int x, int y) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AnimPolygonAddPt", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AnimPolygonAddPt(ap, x, y);
        }
        
        /// <summary>
        ///		Clears an Animated Polygon object.
        /// </summary>
        /// <param name="ap">A dragable, sizeable or plain Animated Polygon object.</param>
        public virtual void AnimPolygonClear(int ap) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AnimPolygonClear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AnimPolygonClear(ap);
        }
        
        /// <summary>
        ///		Fits the Control bitmap to the visible view area.
        /// </summary>
        public virtual void Fit() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Fit", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Fit();
        }
        
        /// <summary>
        ///		Sets view coordinate of the Control.
        /// </summary>
        /// <param name="x">Horizontal view coordinate.</param>
        /// <param name="y">Vertical view coordinate.</param>
        public virtual void SetViewXY(int x, int y) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetViewXY", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetViewXY(x, y);
        }
        
        /// <summary>
        ///		Zooms the Control bitmap to fit the selection.
        /// </summary>
        /// <remarks>If no selection is present then the bitmap will be reset to normal size.</remarks>
        public virtual void ZoomSelection() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ZoomSelection", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ZoomSelection(true);
        }
        
        /// <summary>
        ///		Zooms the Control bitmap to fit the selection.
        /// </summary>
        /// <param name="aspectRatio">True will keep the aspect ratio otherwise will stretch the image.</param>
        public virtual void ZoomSelection(bool aspectRatio) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ZoomSelection", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ZoomSelection(aspectRatio);
        }
        
        /// <summary>
        ///		Zooms to the specified Control bitmap point.
        /// </summary>
        /// <param name="x">Point X value (bitmap coordinates).</param>
        /// <param name="y">Point Y value (bitmap coordinates).</param>
        /// <param name="zoomVal">New zoom value.</param>
        /// <param name="center">True then the point given will be placed at center of the control visible area.</param>
        public virtual void ZoomAt(int x, int y, double zoomVal, bool center) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ZoomAt", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ZoomAt(x, y, zoomVal, center);
        }
        
        /// <summary>
        ///		Locks the Control painting.
        ///	<para>You can call this function immediately before using operations which require time (like Image.Open when image is large) to give a continuous visual update of Control.</para>
        /// </summary>
        public virtual void LockPaint() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LockPaint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LockPaint();
        }
        
        /// <summary>
        ///		Unlocks the Control painting.
        ///	<para>You can call this function immediately before using operations which require time (like Image.Open when image is large) to display the real image in Control after LockPaint call (see LockPaint function).</para>
        /// </summary>
        public virtual int UnLockPaint() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UnLockPaint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.UnLockPaint();
        }
        
        /// <summary>
        ///		Converts from screen coordinate to bitmap coordinate.
        /// </summary>
        /// <param name="y">Screen position, an y value.</param>
        public virtual int YScr2Bmp(int y) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("YScr2Bmp", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.YScr2Bmp(y);
        }
        
        /// <summary>
        ///		Converts from screen coordinate to bitmap coordinate.
        /// </summary>
        /// <param name="x">Screen position, an x value (in image coordinates).</param>
        public virtual int XScr2Bmp(int x) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XScr2Bmp", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.XScr2Bmp(x);
        }
        
        /// <summary>
        ///		Gets the handle of a vector object given the object name.
        /// </summary>
        /// <param name="oName">Object name.</param>
        public virtual int GetObjFromName(string oName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetObjFromName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetObjFromName(oName);
        }
        
        /// <summary>
        ///		Gets the handle of a vector object given the object ID.
        /// </summary>
        /// <param name="oID">Object ID.</param>
        public virtual int GetObjFromID(int oID) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetObjFromID", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetObjFromID(oID);
        }
        
        /// <summary>
        ///		Imports a DXF of DWG file. The loaded objects are appended into Vector container in the Control bitmap.
        /// </summary>
        /// <param name="nf">Name of the file to load.</param>
        /// <returns>Return true for success, false for failure.</returns>
        public virtual bool ImportDXF(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImportDXF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ImportDXF(nf);
        }
        
        /// <summary>
        ///		Saves Control image to ImageEnView's native file format.
        /// </summary>
        /// <param name="nf">File name to save.</param>
        public virtual void SaveToFileIEV(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToFileIEV", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveToFileIEV(nf);
        }
        
        /// <summary>
        ///		Loads an IEV file to Control image.
        /// </summary>
        /// <param name="nf">File name of IEV file.</param>
        public virtual bool LoadFromFileIEV(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFileIEV", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LoadFromFileIEV(nf);
        }
        
        /// <summary>
        ///		Delete current selection and restore the background.
        /// </summary>
        public virtual void DeSelect() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeSelect", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DeSelect();
        }
        
        /// <summary>
        ///		Add a segment to the current selection.
        ///	<para>At least 2 points must be added before calling AddSelBreak.</para>
        /// </summary>
        public virtual void AddSelBreak() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddSelBreak", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AddSelBreak();
        }
        
        /// <summary>
        ///		Creates a new Animated Polygon.
        /// </summary>
        /// <param name="vColor1">Main color of object in 0xRRGGBB format.</param>
        /// <param name="vColor2">Secondary color of object in 0xRRGGBB format.</param>
        /// <param name="vAnimated">When true the vertices are animated to make it more visible, for sizeable or dragable objects this value is set to false.</param>
        /// <param name="vSizeable">When true, allow user to change object size using mouse when in edit mode.</param>
        public virtual int AnimPolygonNew(uint vColor1, uint vColor2, bool vAnimated, bool vSizeable) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AnimPolygonNew", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.AnimPolygonNew(vColor1, vColor2, vAnimated, vSizeable);
        }
        
        /// <summary>
        ///		Returns are of current selection.
        ///	<para>A selection must be present to use this function.</para>
        /// </summary>
        public virtual double GetSelectionArea() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSelectionArea", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetSelectionArea();
        }
        
        /// <summary>
        ///		Returns length of perimeter of current selection.
        ///	<para>A selection must be present to use this function.</para>
        /// </summary>
        public virtual double GetSelectionLen() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSelectionLen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetSelectionLen();
        }
        
        /// <summary>
        ///		Setups ResolutionUnit property using a custom scale value.
        /// </summary>
        /// <param name="px">Pixels in image.</param>
        /// <param name="mm">Real measure in millimeters.</param>
        public virtual void SetScaleFromPixels(int px, double mm) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetScaleFromPixels", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetScaleFromPixels(px, mm);
        }
        
        /// <summary>
        ///		Setups ResolutionUnit property using a custom scale value.
        /// </summary>
        /// <param name="mm">Real measure in millimeters of selection length ( perimeter).</param>
        public virtual void SetScaleFromSelectionLen(double mm) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetScaleFromSelectionLen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetScaleFromSelectionLen(mm);
        }
        
        /// <summary>
        ///		Add a new point to the selection.
        /// </summary>
        /// <param name="x">Point X value (bitmap coordinates).</param>
        /// <param name="y">Point Y value (bitmap coordinates).</param>
        public virtual void AddSelPoint(int x, int y) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddSelPoint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AddSelPoint(x, y);
        }
        
        /// <summary>
        ///		Cancel active mouse selection.
        /// </summary>
        public virtual void CancelInteracts() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CancelInteracts", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CancelInteracts();
        }
    }
}
