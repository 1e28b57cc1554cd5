#pragma warning disable 1591

namespace AxImageEnXLibrary {
    
    
    /// <summary>
    ///AxImageEnX Class
    ///</summary>
    public partial class AxImageEnX : System.Windows.Forms.AxHost {

        /// <summary>
        /// Loads image-processing parameters from the given file. IPParameterSave writes the
        /// matching file.
        /// </summary>
        public virtual void IPParameterLoad(string fileName) {
            // Every wrapper starts with this guard. ocx is null until the hosted control has been
            // created and again after it is released. Calling any member in that window throws
            // InvalidActiveXStateException and never reaches the control.
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IPParameterLoad", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The file name is passed through unchanged. Path resolution and the error for a
            // missing or unreadable file come from the control.
            this.ocx.IPParameterLoad(fileName);
        }
        
        /// <summary>
        ///This method saves IP parameter file
        ///</summary>
        public virtual void IPParameterSave(string fileName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IPParameterSave", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Writes the current image-processing parameters so that IPParameterLoad can restore
            // them later.
            this.ocx.IPParameterSave(fileName);
        }
        
        /// <summary>
        ///This method removes fileformat from list given in parameter above
        ///</summary>
        public virtual void FileFormatRemove(int fileFormat) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileFormatRemove", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Takes a format code such as the one returned by FileFormatGetType or AddExtIOPlugin.
            this.ocx.FileFormatRemove(fileFormat);
        }
        
        /// <summary>
        ///Lib adds libPath to the list of supported extio libs, types are negative
        ///</summary>
        public virtual int AddExtIOPlugin(string libPath) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddExtIOPlugin", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The return value identifies the added plugin's format. Per the summary these
            // identifiers are negative, which keeps them apart from the built-in formats.
            return this.ocx.AddExtIOPlugin(libPath);
        }
        
        /// <summary>
        ///This method retrieves file format corresponding to given file extension
        ///</summary>
        public virtual int FileFormatGetType(string extension) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileFormatGetType", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Maps an extension to the control's format code. The result can be passed to
            // FileFormatRemove or other format-based calls.
            return this.ocx.FileFormatGetType(extension);
        }
        
        /// <summary>
        ///Sets focus to ImageEnX component
        ///</summary>
        public virtual void SetFocus() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetFocus", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetFocus();
        }
        
        /// <summary>
        ///Call this method when the current active bitmap is "bmp"
        ///</summary>
        public virtual void SetExternalBitmapAlpha(ImageEnXLibrary.ImageEnX bmp) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetExternalBitmapAlpha", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Like SetExternalBitmap, but for the alpha channel of the bitmap now being edited.
            this.ocx.SetExternalBitmapAlpha(bmp);
        }
        
        /// <summary>
        ///Save the undo the "current" object
        ///</summary>
        public virtual void ObjSaveUndo() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjSaveUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Saves undo data for the current object only. Call it before changing the object so
            // that ObjUndo can restore it.
            this.ocx.ObjSaveUndo();
        }
        
        /// <summary>
        /// Clears undo data; ObjClearAllUndo empties the whole list.
        /// </summary>
        public virtual void ObjClearUndo() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjClearUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObjClearUndo();
        }
        
        /// <summary>
        ///Clear Undo list
        ///</summary>
        public virtual void ObjClearAllUndo() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjClearAllUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObjClearAllUndo();
        }
        
        /// <summary>
        ///Immediately perform undo at given position
        ///</summary>
        public virtual void ObjUndoAt(int position) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjUndoAt", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Performs the undo stored at position straight away rather than the most recent one.
            this.ocx.ObjUndoAt(position);
        }
        
        /// <summary>
        ///This method simply does follow: this IPP := dest IPP
        ///</summary>
        public virtual void ObjBitmapCopyFrom(int index, ImageEnXLibrary.ImageEnX source) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjBitmapCopyFrom", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Copies the parameters of source into this object at index (this := source).
            this.ocx.ObjBitmapCopyFrom(index, source);
        }
        
        /// <summary>
        ///Call this method to copy dest IPP := this IPP
        ///</summary>
        public virtual void ObjBitmapCopyTo(int index, ImageEnXLibrary.ImageEnX destination) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjBitmapCopyTo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The reverse of ObjBitmapCopyFrom: destination := this.
            this.ocx.ObjBitmapCopyTo(index, destination);
        }
        
        /// <summary>
        ///Call this method when the current active bitmap is changed to "bmp"
        ///</summary>
        public virtual void SetExternalBitmap(ImageEnXLibrary.ImageEnX bmp) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetExternalBitmap", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Must be called whenever the active bitmap changes to bmp, so that the control works
            // on the right image.
            this.ocx.SetExternalBitmap(bmp);
        }
        
        /// <summary>
        ///Load RAW files
        ///</summary>
        public virtual void LoadFromFileRAW(string fileName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFileRAW", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromFileRAW(fileName);
        }
        
        /// <summary>
        ///This method lets you crop the image clipping outside the given rectangle
        ///</summary>
        public virtual void Crop(int x1, int y1, int x2, int y2) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Crop", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Keeps only the rectangle given by its corners x1,y1 and x2,y2; everything outside it
            // is removed.
            this.ocx.Crop(x1, y1, x2, y2);
        }
        
        /// <summary>
        ///Crops the image removing the surrounding area of constant color
        ///</summary>
        public virtual void AutoCrop(int tolerance, string background) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoCrop", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Removes borders of the background colour; tolerance sets how far a pixel may differ
            // and still count as background.
            this.ocx.AutoCrop(tolerance, background);
        }
        
        /// <summary>
        ///Remove all hidden text
        ///</summary>
        public virtual void ClearHiddenText() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ClearHiddenText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ClearHiddenText();
        }
        
        /// <summary>
        ///same as SelPasteFromClip(true)
        ///</summary>
        public virtual void SelPasteFromClip() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelPasteFromClip", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The parameterless overload always merges the pasted data into the alpha channel,
            // because it forwards true as mergeAlpha.
            this.ocx.SelPasteFromClip(true);
        }
        
        /// <summary>
        ///This method pastes the object contained in the clipboard, the insertion obj ends selection state.  Mergealpha boolean value (TRUE by default), is used to determine if the pasted data must be included in the alpha channel
        ///</summary>
        public virtual void SelPasteFromClip(bool mergeAlpha) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelPasteFromClip", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelPasteFromClip(mergeAlpha);
        }
        
        /// <summary>
        ///This method is like SelectRoundRect but lets specify the left,top,right,bottom coords instead of a width height rect
        ///</summary>
        public virtual void SelectRoundRect(int left, int top, int right, int bottom, int roundWidth, int roundHeight, int op) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectRoundRect", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Takes left, top, right and bottom edges rather than a width and height. op selects
            // how the new area combines with the current selection.
            this.ocx.SelectRoundRect(left, top, right, bottom, roundWidth, roundHeight, op);
        }
        
        /// <summary>
        ///This method can be used to give round corners to the image. WARNING you muse set the image alpha channel first
        ///</summary>
        public virtual void RoundImage(int roundWidth, int roundHeight) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RoundImage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The image alpha channel must exist before this call, because the rounded corners are
            // produced through alpha.
            this.ocx.RoundImage(roundWidth, roundHeight);
        }
        
        /// <summary>
        ///this method rotates the given obj of the given angle (i.e. change ip parameters for this object enventually setting ation to ioaRotate).
        ///</summary>
        public virtual void RotateObject(int hobj, double angle, int center) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RotateObject", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Rotates only the object hobj. RotateAllObjects applies the same to every object.
            this.ocx.RotateObject(hobj, angle, center);
        }
        
        /// <summary>
        ///Converts the image to black and white by using Floyd-Steinberg error diffusion algorithm
        ///</summary>
        public virtual void ConvertToBW_FloydSteinberg() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConvertToBW_FloydSteinberg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ConvertToBW_FloydSteinberg();
        }
        
        /// <summary>
        ///Save the image encoded as text data
        ///</summary>
        public virtual void SaveToText(string fileName, int imageFormat, int textFormat) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // imageFormat picks the image encoding and textFormat the text wrapping of the output
            // file.
            this.ocx.SaveToText(fileName, imageFormat, textFormat);
        }
        
        /// <summary>
        ///Set a translated word
        ///</summary>
        public virtual void SetTranslationWord(int language, int wordIndex, string translated) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetTranslationWord", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetTranslationWord(language, wordIndex, translated);
        }
        
        /// <summary>
        ///This method loads an image from file by guessing the file format from file signature. Static/animated, single/multipage files are automatically recognized. For multipage files is retrieved the first page.
        ///</summary>
        public virtual void LoadFromFileAuto(string fileName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFileAuto", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The format is worked out from the file signature, not the extension. For a multipage
            // file only the first page is loaded.
            this.ocx.LoadFromFileAuto(fileName);
        }
        
        /// <summary>
        ///White balancing algorithm (this algorithm assumes that the object the image represent is without color dominant
        ///</summary>
        public virtual void WhiteBalance_GrayWorld() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("WhiteBalance_GrayWorld", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.WhiteBalance_GrayWorld();
        }
        
        /// <summary>
        ///Adjust brightness/contrast interpreting actual parameters as gain and offset
        ///</summary>
        public virtual void AdjustGainOffset() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AdjustGainOffset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Uses the current brightness and contrast settings as gain and offset; it takes no
            // arguments of its own.
            this.ocx.AdjustGainOffset();
        }
        
        /// <summary>
        ///This method saves all layers as a .PSD file (format widely employed by Photoshop(R), for details see LayersSaveToFile
        ///</summary>
        public virtual void LayersSaveToFile(string fileName, int compression) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersSaveToFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Writes all layers into a single PSD file using the given compression setting.
            this.ocx.LayersSaveToFile(fileName, compression);
        }
        
        /// <summary>
        /// Returns the horizontal measurement coefficient held by the control.
        /// </summary>
        public virtual double GetMeasureCoefX() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetMeasureCoefX", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetMeasureCoefX();
        }
        
        /// <summary>
        /// Returns the vertical measurement coefficient held by the control. It is kept apart from
        /// X so that pixels need not be square.
        /// </summary>
        public virtual double GetMeasureCoefY() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetMeasureCoefY", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetMeasureCoefY();
        }
        
        /// <summary>
        ///Returns the length of the obj's diagonal
        ///</summary>
        public virtual double GetObjDiagLen(int hobj) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetObjDiagLen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns the length of the diagonal of object hobj.
            return this.ocx.GetObjDiagLen(hobj);
        }
        
        /// <summary>
        ///Enumerates images contained in a .ICO file (returns 1 for standard not animated files)
        ///</summary>
        public virtual int EnumICOIm(string fileName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnumICOIm", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns the number of images in the icon file, 1 for an ordinary icon.
            return this.ocx.EnumICOIm(fileName);
        }
        
        /// <summary>
        ///this method is like CenterImageHorz followed by CenterImageVert
        ///</summary>
        public virtual void CenterImage() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CenterImage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CenterImage();
        }
        
        /// <summary>
        ///this method retrieves the angle property of the given hobj.
        ///</summary>
        public virtual double GetAngleValue(int hobj) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetAngleValue", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns the angle property of object hobj.
            return this.ocx.GetAngleValue(hobj);
        }
        
        /// <summary>
        ///This method reks corrections to red eyes previously detected.
        ///</summary>
        public virtual void RemoveRedEyes() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RemoveRedEyes", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Acts only on red eyes that were detected earlier; with none detected there is
            // nothing to correct.
            this.ocx.RemoveRedEyes();
        }
        
        /// <summary>
        ///Useful to set the way how layers are mixed when rendered for screen
        ///</summary>
        public virtual void LayersSetOperation(int layer, int operation) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersSetOperation", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // operation decides how this layer is blended with the ones below when drawn on
            // screen.
            this.ocx.LayersSetOperation(layer, operation);
        }
        
        /// <summary>
        ///This method is provided for backward compatibility only. The prefer way to set the default resolution is through DefaultResolution parameter).
        ///</summary>
        public virtual void SetDefaultDPI(int value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetDefaultDPI", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Kept for compatibility. The DefaultResolution parameter is the preferred way to set
            // resolution.
            this.ocx.SetDefaultDPI(value);
        }
        
        /// <summary>
        ///This method is a faster way to determine the quality of the saved jpeg file, without loading data into memory. Return value is 101 for lossless, a value between 1..100 is jpeg quality, 0 indicates an error or unknown.
        ///</summary>
        public virtual int CalcJpegFileQuality(string fileName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcJpegFileQuality", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The result is 101 for lossless, 1 to 100 for the JPEG quality, and 0 for an error or
            // unknown. Treat 0 as "no answer", not as the lowest quality.
            return this.ocx.CalcJpegFileQuality(fileName);
        }
        
        /// <summary>
        ///this method copies all properties of layer "sourceIndex" into layer "destIndex" (i.e. position offset, width height, operation, bitmaps...
        ///</summary>
        public virtual void LayersCopy(int sourceIndex, int destIndex) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersCopy", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Copies every property of the source layer, including position, size, operation and
            // bitmap, over the destination layer.
            this.ocx.LayersCopy(sourceIndex, destIndex);
        }
        
        /// <summary>
        ///This method can be used to properly set unicode values to object's properties
        ///</summary>
        public virtual void SetUnicodeObjText(int obj, string value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetUnicodeObjText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Sets the object text as Unicode so that characters outside the ANSI code page are
            // kept.
            this.ocx.SetUnicodeObjText(obj, value);
        }
        
        /// <summary>
        ///This method retrieves the current buffer address of the row "row"
        ///</summary>
        public virtual int BitmapScanline(int row) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BitmapScanline", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The value is a buffer address returned as a 32-bit int. It is only meaningful while
            // the bitmap stays unchanged, because edits can move the buffer.
            return this.ocx.BitmapScanline(row);
        }
        
        /// <summary>
        ///this method saves the page currently active in to a DCX or UDC file. It can be used to create and append pages to an existing file.
        ///</summary>
        public virtual void InsertToFileDCX(string fileName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertToFileDCX", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Appends the current page to the DCX or UDC file, so repeated calls build up a
            // multipage file.
            this.ocx.InsertToFileDCX(fileName);
        }
        
        /// <summary>
        ///Enumerates images contained in a .DCX or .UDC file (returns 1 for standard not animated files)
        ///</summary>
        public virtual int EnumDCXIm(string fileName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnumDCXIm", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns the page count. A plain single-image file gives 1.
            return this.ocx.EnumDCXIm(fileName);
        }
        
        /// <summary>
        ///Removes the page "index" from the given .DCX or .UDC file.
        ///</summary>
        public virtual void DeleteDCXIm(string fileName, int index) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeleteDCXIm", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Removes the page at index from the file on disk; the image in the control is not
            // changed.
            this.ocx.DeleteDCXIm(fileName, index);
        }
        
        /// <summary>
        ///This method rotates all objs in the image by the given angle (i.e. change ip parameter for each object enventually setting Action to ioaRotate on each one). Other than visually changing the orientation of the image, objs coords are also adapted, resulting in real rotation oby the specified angle.
        ///</summary>
        public virtual void RotateAllObjects(double angle, int center) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RotateAllObjects", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Changes the coordinates of every object as well as how they look, so the rotation
            // really takes effect.
            this.ocx.RotateAllObjects(angle, center);
        }
        
        /// <summary>
        ///Sets the target ImageEnX component to synchronize
        ///</summary>
        public virtual void SetNavigator(ImageEnXLibrary.ImageEnX nav) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetNavigator", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Links nav to this control so the two stay in step.
            this.ocx.SetNavigator(nav);
        }
        
        /// <summary>
        ///this method sets the layer's OffsetX property. OffsetX can be used to move a layer horizontally, measurement is in pixels and can also be negative.
        ///</summary>
        public virtual void LayersSetPosX(int layer, int value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersSetPosX", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The offset is in pixels and may be negative, which places the layer left of the
            // origin.
            this.ocx.LayersSetPosX(layer, value);
        }
        
        /// <summary>
        ///this method retrieves the layer's OffsetX property. OffsetX can be used to move a layer horizontally, measurement is in pixels and can also be negative.
        ///</summary>
        public virtual int LayersGetPosX(int layer) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersGetPosX", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LayersGetPosX(layer);
        }
        
        /// <summary>
        ///this method sets the layer's OffsetY property. OffsetY can be used to move a layer vertically, measurement is in pixels and can also be negative.
        ///</summary>
        public virtual void LayersSetPosY(int layer, int value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersSetPosY", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The offset is in pixels and may be negative, which places the layer above the
            // origin.
            this.ocx.LayersSetPosY(layer, value);
        }
        
        /// <summary>
        ///this method retrieves the layer's OffsetY property. OffsetY can be used to move a layer vertically, measurement is in pixels and can also be negative.
        ///</summary>
        public virtual int LayersGetPosY(int layer) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersGetPosY", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LayersGetPosY(layer);
        }
        
        /// <summary>
        ///this method sets the layer's width measured in pixels.
        ///</summary>
        public virtual void LayersSetWidth(int layer, int value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersSetWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersSetWidth(layer, value);
        }
        
        /// <summary>
        ///this method retrieves the current width in pixels of the given layer
        ///</summary>
        public virtual int LayersGetWidth(int layer) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersGetWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LayersGetWidth(layer);
        }
        
        /// <summary>
        ///this method sets the layer's height measured in pixels.
        ///</summary>
        public virtual void LayersSetHeight(int layer, int value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersSetHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersSetHeight(layer, value);
        }
        
        /// <summary>
        ///this method retrieves the current height in pixels of the given layer.
        ///</summary>
        public virtual int LayersGetHeight(int layer) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersGetHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LayersGetHeight(layer);
        }
        
        /// <summary>
        ///With this method you can enable the layer crop opration. In this case Width and Height property of the layer will be relative to the remaining area and independent from OffsetX OffsetY
        ///</summary>
        public virtual void LayersSetCropped(int layer, bool value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersSetCropped", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // While cropping is on, the layer's width and height describe the remaining area and
            // do not depend on OffsetX or OffsetY.
            this.ocx.LayersSetCropped(layer, value);
        }
        
        /// <summary>
        ///this method lets you lock a layer, so that it cant be moved or resized with the mouse or by changing its properties.
        ///</summary>
        public virtual void LayersSetLocked(int layer, bool value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersSetLocked", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // A locked layer cannot be moved or resized with the mouse or through its properties.
            this.ocx.LayersSetLocked(layer, value);
        }
        
        /// <summary>
        ///this method lets you enable/disable the magnifier effect on the given layer.
        ///</summary>
        public virtual void LayersMagnifySetEnabled(int layer, bool value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersMagnifySetEnabled", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersMagnifySetEnabled(layer, value);
        }
        
        /// <summary>
        ///this method sets the zoom rate for magnifier effect on the given layer.
        ///</summary>
        public virtual void LayersMagnifySetRate(int layer, double rate) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersMagnifySetRate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The rate is the zoom factor used by the magnifier on this layer.
            this.ocx.LayersMagnifySetRate(layer, rate);
        }
        
        /// <summary>
        ///this method lets you change the style of the magnifier effect on the given layer.
        ///</summary>
        public virtual void LayersMagnifySetStyle(int layer, int style) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersMagnifySetStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LayersMagnifySetStyle(layer, style);
        }
        
        /// <summary>
        /// Returns the layer found at point x, y.
        /// </summary>
        public virtual int FindLayerAt(int x, int y) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FindLayerAt", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.FindLayerAt(x, y);
        }
        
        /// <summary>
        ///this method creates a postscript file and prepares for layer acquisition.
        ///</summary>
        public virtual void CreatePSFile(string fileName) {
            // Opens the PostScript output. Pages are added with SaveToPS and the file is finished
            // with ClosePSFile, so the three calls must happen in that order.
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreatePSFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CreatePSFile(fileName);
        }
        
        /// <summary>
        ///this method acquires page
        ///</summary>
        public virtual void SaveToPS() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToPS", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Each call adds the current image as one more page to the file opened by
            // CreatePSFile.
            this.ocx.SaveToPS();
        }
        
        /// <summary>
        ///this method closes the postscript file.
        ///</summary>
        public virtual void ClosePSFile() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ClosePSFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Ends the PostScript sequence. Call it once after the last SaveToPS.
            this.ocx.ClosePSFile();
        }
        
        /// <summary>
        ///this method creates a PDF file and prepares for page acquisition.
        ///</summary>
        public virtual void CreatePDFFile(string fileName) {
            // Opens the PDF output. Pages are added with SaveToPDF and the file is finished with
            // ClosePDFFile, in that order.
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreatePDFFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CreatePDFFile(fileName);
        }
        
        /// <summary>
        ///this method acquires a page in PDF format.
        ///</summary>
        public virtual void SaveToPDF() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToPDF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Each call adds the current image as one page to the file opened by CreatePDFFile.
            this.ocx.SaveToPDF();
        }
        
        /// <summary>
        ///this method closes the PDF file and freed resources.
        ///</summary>
        public virtual void ClosePDFFile() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ClosePDFFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Ends the PDF sequence and frees the resources held since CreatePDFFile.
            this.ocx.ClosePDFFile();
        }
        
        /// <summary>
        /// Returns the dominant colour found by the control. Pair it with
        /// GetDominantColorPercentage to judge whether the colour is actually dominant.
        /// </summary>
        public virtual System.Drawing.Color GetDominantColorValue() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetDominantColorValue", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The control returns the colour as an OLE colour value, not as a .NET ARGB value.
            uint color = this.ocx.GetDominantColorValue();
            // GetColorFromOleColor turns the OLE colour into a System.Drawing.Color. Using
            // Color.FromArgb on the raw value would swap the red and blue channels.
            return System.Windows.Forms.AxHost.GetColorFromOleColor(color);
        }
        
        /// <summary>
        ///this method retrieves the auto dominant color percentage. A value greater than 50% indicates presence of a dominant color.
        ///</summary>
        public virtual double GetDominantColorPercentage() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetDominantColorPercentage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // A value above 50 means a dominant colour is present.
            return this.ocx.GetDominantColorPercentage();
        }
        
        /// <summary>
        ///this method retrieves the alpha value of the given point
        ///</summary>
        public virtual int GetAlphaValue(int x, int y) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetAlphaValue", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns the alpha value of the pixel at x, y.
            return this.ocx.GetAlphaValue(x, y);
        }
        
        /// <summary>
        ///This method determines the image orientation. Besides, IPP.OrientationTolerance is used to determine the right offset to apply on the input image
        ///</summary>
        public virtual int CalcOrientation() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcOrientation", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Uses IPP.OrientationTolerance to work out the offset for the input image.
            return this.ocx.CalcOrientation();
        }
        
        /// <summary>
        ///this method prepares the AVI file to be written. The rate parameter of AVI file is set to FPS instead and the value of the avistreamheader which specifies the playback rate is conditioned by the actual value of fpsmode and framecount properties. Be sure to set these value before proceding by inserting frame
        ///</summary>
        public virtual void CreateAVIFile(string fileName, int rate, string codec) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreateAVIFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Any properties that shape the stream header, such as the fps mode and frame count,
            // must be set before this call. Frames are added afterwards with SaveToAVI.
            this.ocx.CreateAVIFile(fileName, rate, codec);
        }
        
        /// <summary>
        ///this method acquires a frame from the current bitmap and append to the avi file
        ///</summary>
        public virtual void SaveToAVI() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToAVI", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Adds the current bitmap as one frame to the file opened by CreateAVIFile.
            this.ocx.SaveToAVI();
        }
        
        /// <summary>
        ///This method is provided to attribute some convenient values to Text curve. These values are concerned to the following pairs of properties: 
        ///
        ///When a text is assigned to the property, the component defaults the text render against the baseline see attribute at Height += Descent + 0.5*(Height-Ascent). This means that the baseline is not at the bottom of the area given to the text, whenever Decent > 0 (this is true for most fonts). Besides, this value of Height += Decent implies extra space at the top of the area for texts without accent (Ascent < Height). To correct these problems you can use TextCurveBaseAlign or TextBaseLineAlignment, then besides to optimize the vertical space you can try AutoSizeByText, e.g. 
        ///
        ///
        ///
        ///
        ///
        ///
        ///SetObjTextCurve(ip.CurrentIndex, -0.5, 0.0);
        ///IPP.ObjSetText.Items.Clear();
        ///IPP.ObjSetText.Items.Add("TEXT CURVE");
        ///IPP.ObjText.TextCurveBaseAlign = ioaTCBACenter;
        ///IPP.ObjText.TextBaseLineAlignment = ioaTLACenter;
        ///IPP.ObjPosition.Height = IPP.ObjPosition.AutoSizeByText().Height;
        ///IPP.ObjText.TextCurveShape = ioTCSShapeDegree;
        ///IPP.ObjText.TextCurveShapeAngle = -55;
        ///IPP.ObjText.TextCurvePhase = ioTCPTop;
        ///IPP.ObjText.TextCurveDirectionForward = False
        ///
        ///
        /// 
        ///</summary>
        public virtual void SetObjTextCurve(int hobj, double x, double y) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetObjTextCurve", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Fills in preset values for the text-curve properties of object hobj. The baseline
            // and auto-size settings may still need adjusting afterwards.
            this.ocx.SetObjTextCurve(hobj, x, y);
        }
        
        /// <summary>
        ///This method attributes properties for a given text curve shape: ioTCSShapeDegree, ioTCSShapeCircle, ioTCSShapeEllipse, ioTCSShapePolygon
        ///</summary>
        public virtual void SetObjTextCurveShape(int hobj, int shape, int phase, bool dforward) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetObjTextCurveShape", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // shape is one of ioTCSShapeDegree, ioTCSShapeCircle, ioTCSShapeEllipse or
            // ioTCSShapePolygon. dforward sets the direction of the text along the curve.
            this.ocx.SetObjTextCurveShape(hobj, shape, phase, dforward);
        }
        
        /// <summary>
        ///This method config the text to follow the curve of the given polyline
        ///</summary>
        public virtual void SetObjTextCurveFromPolyline(int hobj, int source) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetObjTextCurveFromPolyline", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The text in hobj follows the path of the polyline object source.
            this.ocx.SetObjTextCurveFromPolyline(hobj, source);
        }
        
        public virtual void ImagingAnnotClear() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImagingAnnotClear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Removes the imaging annotations held by the control.
            this.ocx.ImagingAnnotClear();
        }
        
        public virtual void ImagingAnnotExportObjects() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImagingAnnotExportObjects", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImagingAnnotExportObjects();
        }
        
        public virtual void ImagingAnnotImportObjects() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImagingAnnotImportObjects", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImagingAnnotImportObjects();
        }
        
        public virtual void ImagingAnnotDrawObjects(bool antialias) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImagingAnnotDrawObjects", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Draws the annotation objects onto the image; antialias turns smoothed edges on or
            // off.
            this.ocx.ImagingAnnotDrawObjects(antialias);
        }
        
        public virtual void SetChannelOffset(int channel, double offset) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetChannelOffset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Sets the offset for one channel; GetChannelOffset reads it back.
            this.ocx.SetChannelOffset(channel, offset);
        }
        
        public virtual double GetChannelOffset(int channel) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetChannelOffset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetChannelOffset(channel);
        }
        
        /// <summary>
        /// Convenience overload of Sharpen with the neighbourhood fixed to 3.
        /// </summary>
        public virtual void Sharpen(int intensity) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Sharpen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // This overload always passes 3 as the neighbourhood, so Sharpen(x) behaves the same
            // as Sharpen(x, 3).
            this.ocx.Sharpen(intensity, 3);
        }
        
        public virtual void Sharpen(int intensity, int neighbourhood) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Sharpen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Sharpen(intensity, neighbourhood);
        }
        
        public virtual bool WIAShowDialog() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("WIAShowDialog", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns the result of the WIA dialog as a bool.
            return this.ocx.WIAShowDialog();
        }
        
        /// <summary>
        /// Reverts the last saved object undo.
        /// </summary>
        public virtual void ObjUndo() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObjUndo();
        }

        public virtual void MakeSelectionFeather(double radius) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MakeSelectionFeather", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Softens the selection edge over the given radius.
            this.ocx.MakeSelectionFeather(radius);
        }
        
        public virtual void InjectJpegEXIF(string fileName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InjectJpegEXIF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Writes the current EXIF data into the JPEG file on disk.
            this.ocx.InjectJpegEXIF(fileName);
        }

        public virtual void Blur(double radius) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Blur", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Blurs the image using the given radius.
            this.ocx.Blur(radius);
        }

        public virtual void AddSoftShadow() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddSoftShadow", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The shadow parameters are fixed here: blur range 3.0, size 3, intensity 3, neg_image
            // true and an empty cliparound_bitmap string. Callers cannot change them through this
            // overload, so any other shadow needs a different call path.
            object[] paramaters = new object[] {
                3.0,                    /*blur_range*/
                3,                      /*size*/
                3,                      /*intensity*/
                true,                   /*neg_image*/
                ""                      /*cliparound_bitmap*/
            };
            // The call goes through reflection on the IImageEnX interface instead of a direct
            // ocx.AddSoftShadow call. The array order must match the interface method's parameter
            // order exactly, and each element must convert to the declared parameter type, or
            // Invoke throws an ArgumentException.
            // Invoke wraps any exception thrown inside the control in a TargetInvocationException.
            // Callers that catch COM errors from this method must unwrap InnerException, unlike
            // every other method in this class.
            typeof(ImageEnXLibrary.IImageEnX).GetMethod("AddSoftShadow").Invoke(ocx, paramaters);
        }
    }
}
#pragma warning restore 1591
