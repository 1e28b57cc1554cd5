/*
 * Wraps an ActiveX image control in a Windows Forms AxHost so that .NET code can call it and
 * receive its events. Each public method first checks that the interface field ocx has been
 * filled. If it has not, the method throws InvalidActiveXStateException naming itself; otherwise
 * it forwards its arguments to the control and returns any result unchanged. AttachInterfaces
 * fills ocx from the hosted object, CreateSink then builds an event multicaster and connects it to
 * the control's event interface through ocx, and DetachSink undoes that connection. The RaiseOnOn
 * methods pass each incoming event to the matching delegate field when a handler is subscribed.
 */
namespace AxImageEnXLibrary {
    using ImageEnXLibrary;
    using System;
    
    
    public partial class AxImageEnX : System.Windows.Forms.AxHost {

        /// <summary>
        /// Resample and every method after it up to CreateSink share one shape: the guard, then a
        /// single call on ocx with the same arguments. No range checks happen here, so a zero or
        /// negative newWidth or newHeight, or any filterType value, reaches the control as given,
        /// and any rejection comes from the control.
        /// </summary>
        public virtual void Resample(int newWidth, int newHeight, int filterType) {
            // ocx stays null until AttachInterfaces succeeds. Calling through a null ocx would
            // raise a NullReferenceException, so this guard turns that case into the
            // AxHost-specific exception instead.
            if ((this.ocx == null)) {
                // The first argument is the wrapper's own name written as a literal, so it has to
                // be edited by hand if the method is renamed; MethodInvoke marks the failure as a
                // method call.
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Resample", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The call returns nothing, so any error after the guard can only surface as an
            // exception from the control.
            this.ocx.Resample(newWidth, newHeight, filterType);
        }
        
        /// <summary>
        /// The control's int result is returned as is; param3 is passed on with no null or length
        /// check in this wrapper.
        /// </summary>
        public virtual int IOPropertyIPTCAdd(int recordNumber, int dataSet, string param3) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyIPTCAdd", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IOPropertyIPTCAdd(recordNumber, dataSet, param3);
        }
        
        /// <summary>
        /// idx is passed straight through with no bounds check here, so an out-of-range position is
        /// handled or rejected by the control. Unlike IOPropertyIPTCAdd, this call takes a position
        /// and returns nothing.
        /// </summary>
        public virtual void IOPropertyIPTCInsert(int idx, int recordNumber, int dataSet, string value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyIPTCInsert", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.IOPropertyIPTCInsert(idx, recordNumber, dataSet, value);
        }
        
        /// <summary>
        /// The wrapper keeps no copy of the IPTC entries; every read and every change goes to the
        /// control, so there is no local list to keep in step after a delete.
        /// </summary>
        public virtual void IOPropertyIPTCDelete(int idx) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyIPTCDelete", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.IOPropertyIPTCDelete(idx);
        }
        
        /// <summary>
        /// The lookup uses recordNumber and dataSet. The int from the control is returned without
        /// any check, so callers must handle whatever value the control uses when nothing matches.
        /// </summary>
        public virtual int IOPropertyIPTCIndexOf(int recordNumber, int dataSet) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyIPTCIndexOf", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IOPropertyIPTCIndexOf(recordNumber, dataSet);
        }

        /// <summary>
        /// Takes no arguments; apart from the guard, the only work is the single forwarded call.
        /// </summary>
        public virtual void IOPropertyIPTCClear() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyIPTCClear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.IOPropertyIPTCClear();
        }
        
        public virtual void IOPropertyJPEGMarkersClear() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyJPEGMarkersClear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.IOPropertyJPEGMarkersClear();
        }
        
        /// <summary>
        /// nf is handed to the control untouched: there is no path normalization, existence check
        /// or null check in the wrapper.
        /// </summary>
        public virtual void SaveToFileJpeg(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToFileJpeg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveToFileJpeg(nf);
        }
        
        /// <summary>
        /// LoadFromFileJpeg returns nothing, while LoadFromFileGif and LoadFromFileTIFF below
        /// forward an int from the control. Which loads report a result is fixed by the IImageEnX
        /// signatures they call.
        /// </summary>
        public virtual void LoadFromFileJpeg(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFileJpeg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromFileJpeg(nf);
        }
        
        /// <summary>
        /// The int result is the control's value returned unchanged; this wrapper neither checks it
        /// nor turns it into an exception.
        /// </summary>
        public virtual int LoadFromFileGif(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFileGif", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LoadFromFileGif(nf);
        }
        
        public virtual void SaveToFileGif(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToFileGif", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveToFileGif(nf);
        }
        
        /// <summary>
        /// Like InsertToFileTIFF, this returns the control's int. It differs from SaveToFileGif
        /// only in the control method it calls and in passing that result back.
        /// </summary>
        public virtual int InsertToFileGif(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertToFileGif", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.InsertToFileGif(nf);
        }
        
        /// <summary>
        /// The PCX, BMP, PNG and TGA wrappers use the void pattern for both load and save, so
        /// nothing about the outcome is returned to the caller.
        /// </summary>
        public virtual void SaveToFilePCX(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToFilePCX", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveToFilePCX(nf);
        }
        
        public virtual void LoadFromFilePCX(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFilePCX", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromFilePCX(nf);
        }

        /// <summary>
        /// Same int-returning pattern as LoadFromFileGif; the value is not inspected here.
        /// </summary>
        public virtual int LoadFromFileTIFF(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFileTIFF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LoadFromFileTIFF(nf);
        }
        
        public virtual void SaveToFileTIFF(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToFileTIFF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveToFileTIFF(nf);
        }
        
        public virtual int InsertToFileTIFF(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertToFileTIFF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.InsertToFileTIFF(nf);
        }
        
        public virtual void SaveToFileBMP(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToFileBMP", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveToFileBMP(nf);
        }

        public virtual void LoadFromFileBMP(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFileBMP", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromFileBMP(nf);
        }
        
        public virtual void LoadFromFileICO(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFileICO", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromFileICO(nf);
        }
        
        public virtual void LoadFromFileCUR(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFileCUR", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromFileCUR(nf);
        }
        
        public virtual void LoadFromFilePNG(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFilePNG", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromFilePNG(nf);
        }
        
        public virtual void SaveToFilePNG(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToFilePNG", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveToFilePNG(nf);
        }

        public virtual void LoadFromFileTGA(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFileTGA", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromFileTGA(nf);
        }
        
        public virtual void SaveToFileTGA(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToFileTGA", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveToFileTGA(nf);
        }
        
        /// <summary>
        /// This overload always passes true for withAlpha, so ImportMetafile(nf, 200, 100) sends
        /// (nf, 200, 100, true), the same as calling the four-argument form with true.
        /// </summary>
        public virtual void ImportMetafile(string nf, int width, int height) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImportMetafile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImportMetafile(nf, width, height, true);
        }
        
        /// <summary>
        /// The guard uses the same name as the three-argument overload, so the exception message
        /// does not reveal which overload was called.
        /// </summary>
        public virtual void ImportMetafile(string nf, int width, int height, bool withAlpha) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImportMetafile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImportMetafile(nf, width, height, withAlpha);
        }

        
        /// <summary>
        /// LoadFromFile and SaveToFile take only the file name; any choice of format is left to the
        /// control.
        /// </summary>
        public virtual void LoadFromFile(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromFile(nf);
        }
        
        public virtual void SaveToFile(string nf) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveToFile(nf);
        }
        
        /// <summary>
        /// fileFormat is an int passed on without validation; unlike LoadFromFile, the caller
        /// supplies it explicitly.
        /// </summary>
        public virtual void LoadFromFileFormat(string nf, int fileFormat) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFileFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadFromFileFormat(nf, fileFormat);
        }

        /// <summary>
        /// This overload fixes op at 0, so SelectArea(10, 10, 50, 40) sends (10, 10, 50, 40, 0).
        /// Coordinates are not reordered, so an x2 smaller than x1 reaches the control as given.
        /// </summary>
        public virtual void SelectArea(int x1, int y1, int x2, int y2) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectArea", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelectArea(x1, y1, x2, y2, 0);
        }
        
        /// <summary>
        /// op is passed through unchanged; no set of allowed values is enforced in this wrapper.
        /// </summary>
        public virtual void SelectArea(int x1, int y1, int x2, int y2, int op) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectArea", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelectArea(x1, y1, x2, y2, op);
        }
        
        /// <summary>
        /// Uses the same default as SelectArea: op is 0, so SelectMagicWandArea(x, y) behaves like
        /// SelectMagicWandArea(x, y, 0).
        /// </summary>
        public virtual void SelectMagicWandArea(int x, int y) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectMagicWandArea", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelectMagicWandArea(x, y, 0);
        }
        
        public virtual void SelectMagicWandArea(int x, int y, int op) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectMagicWandArea", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SelectMagicWandArea(x, y, op);
        }

        /// <summary>
        /// GetPolySelX and GetPolySelY each make their own call with the same idx. Reading one
        /// point therefore takes two calls, and the wrapper does not check idx against any count.
        /// </summary>
        public virtual int GetPolySelX(int idx) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPolySelX", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetPolySelX(idx);
        }
        
        public virtual int GetPolySelY(int idx) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPolySelY", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetPolySelY(idx);
        }

        /// <summary>
        /// Property names and values travel as strings in both directions. Any conversion to
        /// numbers or flags happens beyond this wrapper, and an unknown prop is passed on
        /// unchanged.
        /// </summary>
        public virtual void SetScrollBarProperty(int scrollBar, string prop, string value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetScrollBarProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetScrollBarProperty(scrollBar, prop, value);
        }
        
        /// <summary>
        /// The returned string comes straight from the control; this wrapper does not check it for
        /// null or empty values.
        /// </summary>
        public virtual string GetScrollBarProperty(int scrollBar, string prop) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetScrollBarProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetScrollBarProperty(scrollBar, prop);
        }
        
        /// <summary>
        /// Uses the same string name and value pattern as the scroll bar pair, but has no scrollBar
        /// selector.
        /// </summary>
        public virtual void SetMouseInteractProperty(string prop, string value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetMouseInteractProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetMouseInteractProperty(prop, value);
        }
        
        public virtual string GetMouseInteractProperty(string prop) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetMouseInteractProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetMouseInteractProperty(prop);
        }
        
        /// <summary>
        /// The X and Y of the centroid come from two separate calls, and nothing here holds the
        /// selection still between them.
        /// </summary>
        public virtual int GetSelectionCentroidX() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSelectionCentroidX", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetSelectionCentroidX();
        }
        
        public virtual int GetSelectionCentroidY() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSelectionCentroidY", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetSelectionCentroidY();
        }
        
        /// <summary>
        /// Uses the same two-call pattern as the centroid getters; X and Y are fetched
        /// independently.
        /// </summary>
        public virtual int GetObjectsExtentX() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetObjectsExtentX", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetObjectsExtentX();
        }
        
        public virtual int GetObjectsExtentY() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetObjectsExtentY", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetObjectsExtentY();
        }
        
        /// <summary>
        /// obj is an int passed unchanged. The wrapper keeps no table of objects, so whether obj is
        /// valid is decided by the control.
        /// </summary>
        public virtual void SetObjectProperty(int obj, string prop, string value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetObjectProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetObjectProperty(obj, prop, value);
        }
        
        public virtual string GetObjectProperty(int obj, string prop) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetObjectProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetObjectProperty(obj, prop);
        }

        /// <summary>
        /// fileName goes to the control unchecked, as with the whole-image load methods.
        /// </summary>
        public virtual void ObjectBitmapLoad(int obj, string fileName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjectBitmapLoad", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObjectBitmapLoad(obj, fileName);
        }

        
        /// <summary>
        /// Returns the int the control gives for position idx; no count is checked here.
        /// </summary>
        public virtual int GetSelObjects(int idx) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSelObjects", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetSelObjects(idx);
        }
        
        /// <summary>
        /// formats is a plain string forwarded unchanged, and the control's bool comes back
        /// unchanged.
        /// </summary>
        public virtual bool DoIOPreviews(string formats) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoIOPreviews", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DoIOPreviews(formats);
        }

        /// <summary>
        /// This gives generic string key and value access to the control's I/O settings; like the
        /// other property pairs, it parses nothing.
        /// </summary>
        public virtual string GetIOProperty(string prop) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetIOProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetIOProperty(prop);
        }
        
        public virtual void SetIOProperty(string prop, string value) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetIOProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetIOProperty(prop, value);
        }

        /// <summary>
        /// This method depends on ocx already being set by AttachInterfaces, because ocx is the
        /// event source handed to the cookie. Any exception is caught and dropped. If connecting
        /// fails, method calls still work, but no events arrive and cookie may stay unset.
        /// </summary>
        protected override void CreateSink() {
            try {
                // The multicaster must exist first because it is the sink object passed to the
                // cookie. It receives this control, which gives it access to the internal
                // RaiseOnOn methods.
                this.eventMulticaster = new AxImageEnXEventMulticaster(this);
                // The cookie ties the sink to the control's IImageEnXEvents connection point and
                // is kept so that DetachSink can disconnect it later.
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(ImageEnXLibrary.IImageEnXEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Disconnect releases the connection made in CreateSink. Every exception is swallowed,
        /// including when CreateSink failed and cookie was never set, so no exception leaves this
        /// method.
        /// </summary>
        protected override void DetachSink() {
            try {
                this.cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Casts the object from GetOcx to IImageEnX. If the cast throws, the exception is ignored
        /// and ocx keeps its previous value. A null from GetOcx casts to null without an exception.
        /// While ocx is null, every wrapper method above throws InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                this.ocx = ((ImageEnXLibrary.IImageEnX)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }

        
        /// <summary>
        /// Each RaiseOnOn method checks its own delegate field and, if the field is set, invokes it
        /// with the sender and arguments it was given. With no subscriber the event is dropped
        /// without error. These methods are internal, so only code inside this assembly can call
        /// them.
        /// </summary>
        internal void RaiseOnOnMouseWheel(object sender, AxImageEnXLibrary.IImageEnXEvents_OnMouseWheelEvent e){
            if ((this.onMouseWheelEvent != null)) {
                this.onMouseWheelEvent(sender, e);
            }
        }

        /// <summary>
        /// Every handler in the delegate chain gets the same e object, so a handler that changes
        /// its public fields changes them for the handlers that run after it.
        /// </summary>
        internal void RaiseOnOnKeyDown(object sender, AxImageEnXLibrary.IImageEnXEvents_OnKeyDownEvent e){
            if ((this.onKeyDownEvent != null)) {
                this.onKeyDownEvent(sender, e);
            }
        }

        internal void RaiseOnOnVirtualKey(object sender, AxImageEnXLibrary.IImageEnXEvents_OnVirtualKeyEvent e){
            if ((this.onVirtualKeyEvent != null)) {
                this.onVirtualKeyEvent(sender, e);
            }
        }

        /// <summary>
        /// The layer and event numbers arrive in e exactly as they were built; nothing here
        /// interprets them.
        /// </summary>
        internal void RaiseOnOnLayerNotify(object sender, AxImageEnXLibrary.IImageEnXEvents_OnLayerNotifyEvent e){
            if ((this.onLayerNotifyEvent != null)) {
                this.onLayerNotifyEvent(sender, e);
            }
        }

        /// <summary>
        /// Passes the progress value on to the handler in onProgressEvent unchanged.
        /// </summary>
        internal void RaiseOnOnProgress(object sender, AxImageEnXLibrary.IImageEnXEvents_OnProgressEvent e){
            if ((this.onProgressEvent != null)) {
                this.onProgressEvent(sender, e);
            }
        }

        /// <summary>
        /// The System.EventArgs passed here carries no data, so handlers learn only that the event
        /// happened and who sent it.
        /// </summary>
        internal void RaiseOnOnSelectObject(object sender, System.EventArgs e){
            if ((this.onSelectObjectEvent != null)) {
                this.onSelectObjectEvent(sender, e);
            }
        }

        internal void RaiseOnOnMeasureHint(object sender, AxImageEnXLibrary.IImageEnXEvents_OnMeasureHintEvent e){
            if ((this.onMeasureHintEvent != null)) {
                this.onMeasureHintEvent(sender, e);
            }
        }

        internal void RaiseOnOnVectorialChanged(object sender, System.EventArgs e){
            if ((this.onVectorialChangedEvent != null)) {
                this.onVectorialChangedEvent(sender, e);
            }
        }

        internal void RaiseOnOnDragLenEnd(object sender, AxImageEnXLibrary.IImageEnXEvents_OnDragLenEndEvent e){
            if ((this.onDragLenEndEvent != null)) {
                this.onDragLenEndEvent(sender, e);
            }
        }

        internal void RaiseOnOnViewChange(object sender, AxImageEnXLibrary.IImageEnXEvents_OnViewChangeEvent e){
            if ((this.onViewChangeEvent != null)) {
                this.onViewChangeEvent(sender, e);
            }
        }

        internal void RaiseOnOnImageChange(object sender, System.EventArgs e){
            if ((this.onImageChangeEvent != null)) {
                this.onImageChangeEvent(sender, e);
            }
        }

        /// <summary>
        /// SelectionChange and SelectionChanging use two separate fields, so a handler subscribed
        /// to one is never called for the other.
        /// </summary>
        internal void RaiseOnOnSelectionChange(object sender, System.EventArgs e){
            if ((this.onSelectionChangeEvent != null)) {
                this.onSelectionChangeEvent(sender, e);
            }
        }

        internal void RaiseOnOnSelectionChanging(object sender, System.EventArgs e){
            if ((this.onSelectionChangingEvent != null)) {
                this.onSelectionChangingEvent(sender, e);
            }
        }

        internal void RaiseOnOnMouseInSel(object sender, System.EventArgs e){
            if ((this.onMouseInSelEvent != null)) {
                this.onMouseInSelEvent(sender, e);
            }
        }

        internal void RaiseOnOnClick(object sender, System.EventArgs e){
            if ((this.onClickEvent != null)) {
                this.onClickEvent(sender, e);
            }
        }

        internal void RaiseOnOnDblClick(object sender, System.EventArgs e){
            if ((this.onDblClickEvent != null)) {
                this.onDblClickEvent(sender, e);
            }
        }

        internal void RaiseOnOnKeyPress(object sender, AxImageEnXLibrary.IImageEnXEvents_OnKeyPressEvent e){
            if ((this.onKeyPressEvent != null)) {
                this.onKeyPressEvent(sender, e);
            }
        }

        internal void RaiseOnOnNewObject(object sender, AxImageEnXLibrary.IImageEnXEvents_OnNewObjectEvent e){
            if ((this.onNewObjectEvent != null)) {
                this.onNewObjectEvent(sender, e);
            }
        }

        /// <summary>
        /// Mouse move, down and up each have their own argument type and field; only the down and
        /// up types carry a button value.
        /// </summary>
        internal void RaiseOnOnMouseMove(object sender, AxImageEnXLibrary.IImageEnXEvents_OnMouseMoveEvent e){
            if ((this.onMouseMoveEvent != null)) {
                this.onMouseMoveEvent(sender, e);
            }
        }

        internal void RaiseOnOnMouseDown(object sender, AxImageEnXLibrary.IImageEnXEvents_OnMouseDownEvent e){
            if ((this.onMouseDownEvent != null)) {
                this.onMouseDownEvent(sender, e);
            }
        }

        internal void RaiseOnOnMouseUp(object sender, AxImageEnXLibrary.IImageEnXEvents_OnMouseUpEvent e){
            if ((this.onMouseUpEvent != null)) {
                this.onMouseUpEvent(sender, e);
            }
        }

        internal void RaiseOnOnKeyUp(object sender, AxImageEnXLibrary.IImageEnXEvents_OnKeyUpEvent e){
            if ((this.onKeyUpEvent != null)) {
                this.onKeyUpEvent(sender, e);
            }
        }

        /// <summary>
        /// The argument object has a writable handled field. Because the same e reaches every
        /// handler in turn, a later handler can see a value set by an earlier one.
        /// </summary>
        internal void RaiseOnOnSpecialKey(object sender, AxImageEnXLibrary.IImageEnXEvents_OnSpecialKeyEvent e){
            if ((this.onSpecialKeyEvent != null)) {
                this.onSpecialKeyEvent(sender, e);
            }
        }

        internal void RaiseOnOnTextKeyDown(object sender, AxImageEnXLibrary.IImageEnXEvents_OnTextKeyDownEvent e){
            if ((this.onTextKeyDownEvent != null)) {
                this.onTextKeyDownEvent(sender, e);
            }
        }

        /// <summary>
        /// The two DShow notifications carry plain System.EventArgs, so any details about the frame
        /// or event must be read from the control itself.
        /// </summary>
        internal void RaiseOnOnDShowNewFrame(object sender, System.EventArgs e){
            if ((this.onDShowNewFrameEvent != null)) {
                this.onDShowNewFrameEvent(sender, e);
            }
        }

        internal void RaiseOnOnDShowEvent(object sender, System.EventArgs e){
            if ((this.onDShowEventEvent != null)) {
                this.onDShowEventEvent(sender, e);
            }
        }

        /// <summary>
        /// User select and deselect use separate fields and argument types, even though both carry
        /// only an hobj int.
        /// </summary>
        internal void RaiseOnOnUserSelectObject(object sender, AxImageEnXLibrary.IImageEnXEvents_OnUserSelectObjectEvent e){
            if ((this.onUserSelectObjectEvent != null)) {
                this.onUserSelectObjectEvent(sender, e);
            }
        }

        internal void RaiseOnOnUserDeselectObject(object sender, AxImageEnXLibrary.IImageEnXEvents_OnUserDeselectObjectEvent e){
            if ((this.onUserDeselectObjectEvent != null)) {
                this.onUserDeselectObjectEvent(sender, e);
            }
        }

        internal void RaiseOnOnFinishWork(object sender, System.EventArgs e){
            if ((this.onFinishWorkEvent != null)) {
                this.onFinishWorkEvent(sender, e);
            }
        }

        internal void RaiseOnOnActivateTextEdit(object sender, System.EventArgs e){
            if ((this.onActivateTextEditEvent != null)) {
                this.onActivateTextEditEvent(sender, e);
            }
        }

        internal void RaiseOnOnDeactivateTextEdit(object sender, System.EventArgs e){
            if ((this.onDeactivateTextEditEvent != null)) {
                this.onDeactivateTextEditEvent(sender, e);
            }
        }

        /// <summary>
        /// Separate from RaiseOnOnVectorialChanged, which uses onVectorialChangedEvent. This one
        /// uses onBeforeVectorialChangedEvent.
        /// </summary>
        internal void RaiseOnOnBeforeVectorialChanged(object sender, System.EventArgs e){
            if ((this.onBeforeVectorialChangedEvent != null)) {
                this.onBeforeVectorialChangedEvent(sender, e);
            }
        }
    }
}
