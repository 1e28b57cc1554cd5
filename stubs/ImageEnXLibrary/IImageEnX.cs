// Stand-in for the IImageEnX dispatch interface of the COM type library ImageEnXLibrary (the interop assembly of the
// imaging ActiveX control that AxImageEnX wraps; neither the library nor the control is in the repo). Only the
// members AxImageEnX calls, with the types its call sites imply; OLE colours travel as uint. On Windows, the interop
// assembly imported from the registered control takes the place of this project.
namespace ImageEnXLibrary
{
    /// <summary>
    /// The interop interface a type-library import produces carries ComImport, Guid and a DispId on
    /// every member. This stub declares the same names with plain signatures and none of those
    /// attributes, so none of its members is bound to the control's dispatch IDs.
    /// </summary>
    public interface IImageEnX
    {
        string AVIGetCodecs(int index);
        int AVIGetCodecsCount();
        string AVIGetCodecsDescription(int index);
        string AVISelectCodec();
        bool Aborting { get; set; }
        void AboutBox();
        bool Acquire(int api);
        void AcquireClose();
        bool AcquireOpen();
        int AddExtIOPlugin(string libPath);
        void AddInnerShadow(double radius, int offsetX, int offsetY, string shadowColor);
        int AddNewObject();
        void AddSelBreak();
        void AddSelObject(int hobj);
        void AddSelPoint(int x, int y);
        void AddSoftShadow(double radius, int offsetX, int offsetY, bool adaptSize, ref string shadowColor);
        void AddSoftShadow2(ref double radius, ref int offsetX, ref int offsetY, ref bool adaptSize, ref string shadowColor, ref int intensity);
        void AdjustBrightnessContrastSaturation(int brightness, int contrast, int saturation);
        void AdjustGainOffset();
        void AdjustLumSatHistogram(double saturation, double luminance);
        void AdjustSaturation(int amount);
        void AdjustTemperature(int temperature);
        void AdjustTint(int amount);
        bool AllObjectsHidden { get; set; }
        object AlphaPicture { get; set; }
        void AnimPolygonAddPt(int ap, int x, int y);
        void AnimPolygonClear(int ap);
        void AnimPolygonDel(int ap);
        int AnimPolygonNew(uint vColor1, uint vColor2, bool vAnimated, bool vSizeable);
        void ApplyFilter(string filter);
        void ApplyFilterPreset(int filter);
        bool AsyncMode { get; set; }
        int AsyncRunning { get; set; }
        bool AutoAdjustDPI { get; set; }
        void AutoCalcBWValues();
        bool AutoConvertFormat { get; set; }
        void AutoCrop(int tolerance, string background);
        void AutoCrop2(int borderRate);
        bool AutoFit { get; set; }
        void AutoImageEnhance1(int subSampledSize, int slope, int cut, int neightbour);
        void AutoImageEnhance2(int scaleCount, int scaleCurve, double variance, int scaleHigh, bool luminance);
        void AutoImageEnhance3(double gamma, int saturation);
        void AutoSharp(int intensity, double rate);
        bool AutoUndo { get; set; }
        uint Background { get; set; }
        int BackgroundPattern { get; set; }
        void BeginPostFrames(ImageEnX target, int delay, int interval);
        void BeginPrint();
        void BitmapAllocate(int width, int height, int pixelFormat);
        bool BitmapBaseSelection { get; set; }
        int BitmapBitCount { get; }
        int BitmapHeight { get; set; }
        int BitmapLocation { get; set; }
        int BitmapRowLen();
        int BitmapScanline(int row);
        int BitmapWidth { get; set; }
        double BlackValue { get; set; }
        void Blank();
        void Blur(double radius);
        bool Border { get; set; }
        void BumpMapping(int lightX, int lightY, int lampX, int lampY, int pcf, string color);
        string CalcAverageRGB();
        int CalcImageNumColors();
        int CalcJpegFileQuality(string fileName);
        int CalcOrientation();
        bool CanUndo { get; }
        void CancelInteracts();
        void CanvasArc(int x1, int y1, int x2, int y2, int x3, int y3, int x4, int y4);
        string CanvasBrushColor { get; set; }
        int CanvasBrushStyle { get; set; }
        void CanvasChord(int x1, int y1, int x2, int y2, int x3, int y3, int x4, int y4);
        int CanvasCopyMode { get; set; }
        void CanvasCopyRect(int dstX1, int dstY1, int dstX2, int dstY2, ImageEnX source, int srcX1, int srcY1, int srcX2, int srcY2);
        void CanvasDraw(int x, int y, ImageEnX source);
        void CanvasEllipse(int x1, int y1, int x2, int y2);
        void CanvasFillRect(int x1, int y1, int x2, int y2);
        void CanvasFloodFill(int x, int y, string color, int fillStyle);
        string CanvasFontColor { get; set; }
        string CanvasFontName { get; set; }
        int CanvasFontPitch { get; set; }
        void CanvasFrameRect(int x1, int y1, int x2, int y2);
        void CanvasLineTo(int x, int y);
        void CanvasMoveTo(int x, int y);
        string CanvasPenColor { get; set; }
        int CanvasPenMode { get; set; }
        int CanvasPenStyle { get; set; }
        int CanvasPenWidth { get; set; }
        void CanvasPie(int x1, int y1, int x2, int y2, int x3, int y3, int x4, int y4);
        void CanvasRectangle(int x1, int y1, int x2, int y2);
        void CanvasRoundRect(int x1, int y1, int x2, int y2, int x3, int y3);
        void CanvasSetFontStyle(string style);
        void CanvasStretchDraw(int dstX1, int dstY1, int dstX2, int dstY2, ImageEnX source);
        int CanvasTextHeight(string text);
        void CanvasTextOut(int x, int y, string text);
        int CanvasTextWidth(string text);
        void CaptureFromScreen(int source, int mouseCursor);
        void CastAlpha(int x, int y, int newAlpha, int tolerance);
        void CastColor(int x, int y, string newColor, int tolerance);
        void CastColorRange(string beginColor, string endColor, string castColor);
        bool Center { get; set; }
        void CenterImage();
        bool CheckAniGif(string nf);
        void Clear();
        void ClearAllRedo();
        void ClearAllUndo();
        void ClearHiddenText();
        void ClearRedo();
        void ClearSel();
        void ClearUndo();
        void ClearUndoAt(int pos);
        void CloseAVIFile();
        void CloseMediaFile();
        void ClosePDFFile();
        void ClosePSFile();
        void Closing(int windowSize);
        void Colorize(int hue, int saturation, double luminosity);
        double CompareHistogramWith(ImageEnX secondImage, int mode, bool grayScale);
        double CompareWith(ImageEnX secondImage);
        double CompareWith2(ImageEnX secondImage, ImageEnX diffBitmap);
        void Contrast(int vv);
        void Contrast2(double amount);
        void Contrast3(int change, int midpoint, bool doRed, bool doGreen, bool doBlue);
        int ConvXBmp2Scr(int layer, int x);
        int ConvXScr2Bmp(int layer, int x);
        int ConvYBmp2Scr(int layer, int y);
        int ConvYScr2Bmp(int layer, int y);
        void ConvertTo(int numColors, int ditherMethod);
        void ConvertTo24Bit();
        void ConvertToBWLocalThreshold(int winSize, int mode, int offset);
        void ConvertToBWOrdered();
        void ConvertToBWThreshold(int threshold);
        void ConvertToBW_FloydSteinberg();
        void ConvertToGray();
        void Convolve(string kernel, int kernelWidth, int kernelHeight, double factor);
        void CopyAllObjectsTo(ImageEnX dest);
        void CopyImageTo(ImageEnX destination);
        void CopyMemory(int dest, int source, int count);
        int CopyObjectTo(int hobj, ImageEnX dest);
        void CopyObjectsToBack(bool antialias);
        void CopyParamsTo(ImageEnX destination);
        void CopyRectTo(ImageEnX dest, int srcX, int srcY, int dstX, int dstY, int rectWidth, int rectHeight, bool copyAlpha);
        void CopySelectedObjectsTo(ImageEnX dest);
        void CopySelectedRegionTo(ImageEnX destination);
        void CopyToClipboard();
        void CreateAVIFile(string fileName, int rate, string codec);
        int CreateImageFromSelectedArea();
        int CreateImageFromSelectedArea2(int feather, bool smooth);
        void CreatePDFFile(string fileName);
        void CreatePSFile(string fileName);
        int CreatePolygonFromEdge(int x, int y, bool maxfilter, int tolerance);
        int CreatePolygonsFromSelection();
        void Crop(int x1, int y1, int x2, int y2);
        void CropSel();
        bool Ctl3D { get; set; }
        short Cursor { get; set; }
        void CutTransparentBorder();
        void DShowConnect();
        ulong DShowConvertTimeFormat(ulong source, int sourceFormat, int targetFormat);
        double DShowConvertTimeFormat2(double source, int sourceFormat, int targetFormat);
        void DShowDisconnect();
        bool DShowDisplayPropertyPages(int proppages, int proptype, bool checkOnly);
        bool DShowEnableSampleGrabber { get; set; }
        string DShowFileInput { get; set; }
        string DShowFileOutput { get; set; }
        string DShowGetAudioCodecs(int index);
        int DShowGetAudioCodecsCount();
        string DShowGetAudioInputs(int index);
        int DShowGetAudioInputsCount();
        ulong DShowGetAverageTimePerFrame();
        double DShowGetAverageTimePerFrame2();
        string DShowGetCurrentVideoFormatProp(string prop);
        ulong DShowGetDuration();
        double DShowGetDuration2();
        string DShowGetNextEvent();
        void DShowGetSample();
        void DShowGetSample2(ImageEnX destination);
        int DShowGetState();
        string DShowGetVideoCodecs(int index);
        int DShowGetVideoCodecsCount();
        int DShowGetVideoFormatCount();
        string DShowGetVideoFormatProp(int index, string prop);
        string DShowGetVideoInputSources(int index);
        int DShowGetVideoInputSourcesCount();
        string DShowGetVideoInputs(int index);
        int DShowGetVideoInputsCount();
        bool DShowIsConnected();
        bool DShowIsEOF();
        void DShowPause();
        ulong DShowPosition { get; set; }
        double DShowPosition2 { get; set; }
        double DShowRate { get; set; }
        bool DShowRenderAudio { get; set; }
        void DShowRun();
        void DShowSetAudioCodec(int index);
        void DShowSetAudioInput(int index, int instanceIndex);
        void DShowSetCurrentVideoFormat(int width, int height, string format);
        void DShowSetVideoCodec(int index);
        void DShowSetVideoInput(int index, int instanceIndex);
        bool DShowStep(int frames);
        void DShowStop();
        int DShowTimeFormat { get; set; }
        int DShowTunerChannel { get; set; }
        bool DShowTunerFindSignal();
        double DShowVideoCodecQuality { get; set; }
        int DShowVideoInputSource { get; set; }
        void DeSelect();
        void Decrypt(string passkey);
        bool DefaultLockPreviewDialog { get; set; }
        void Deinterlace(int mode);
        bool DelayZoomFilter { get; set; }
        void DeleteDCXIm(string fileName, int index);
        int DeleteGifIm(string nf, int idx);
        int DeleteTIFFIm(string nf, int idx);
        void DeleteTIFFImGroup(string fileName, string toRemove);
        int DialogsMeasureUnit { get; set; }
        void DiscardSavedSelection();
        bool DisplayGrid { get; set; }
        void DisplayImageRect(int left, int top, int right, int bottom);
        void DisposeChannels(string newDispo);
        bool DoConfigureCompression();
        bool DoConfigureDisplay();
        bool DoConfigureFormat();
        bool DoConfigureSource();
        bool DoIOPreviews(string formats);
        bool DoIPPreviews(string effects);
        bool DoIPPreviews2(string effects, bool isResizeable, int formWidth, int formHeight);
        bool DoIPPreviews3(string effects, bool isResizeable, int formWidth, int formHeight, int formLeft, int formTop);
        bool DoPrintPreviewDialog(int dialogType, string taskName, bool printAnnotations, string caption);
        bool DoubleBuffer { get; set; }
        int DrawTextBiDiModeFlagsReadingOnly();
        void DrawToHDC(int destHDC, int xDst, int yDst, int dxDst, int dyDst, int xSrc, int ySrc, int dxSrc, int dySrc, int transparency, int filter, int renderOperation);
        void EdgeDetect_ShenCastan(double ratio, double smooth, int windowSize, int thinFactor, bool doHysteresis);
        void EdgeDetect_Sobel();
        bool EnableAlphaChannel { get; set; }
        bool EnableInteractionHints { get; set; }
        bool EnableLZW { get; set; }
        void Encrypt(string passkey);
        void EndPostFrames(ImageEnX target);
        void EndPrint();
        void EndSelect();
        int EnumDCXIm(string fileName);
        int EnumGifIm(string nf);
        int EnumICOIm(string fileName);
        int EnumTIFFIm(string nf);
        string ExecuteOpenDialog(string initialDir, string initialFileName, bool alwaysAnimate, int filterIndex, string extendedFilters);
        string ExecuteOpenDialog2(string initialDir, string initialFileName, bool alwaysAnimate, int filterIndex, string extendedFilters, string title, string filter);
        string ExecuteSaveDialog(string initialDir, string initialFileName, bool alwaysAnimate, int filterIndex, string extendedFilters);
        string ExecuteSaveDialog2(string initialDir, string initialFileName, bool alwaysAnimate, int filterIndex, string extendedFilters, string title, string filter);
        int ExtToFileFormat(string extension);
        int ExtentX { get; }
        int ExtentY { get; }
        int ExtractBlue(string rgb);
        int ExtractGreen(string rgb);
        int ExtractRed(string rgb);
        void ExtractTIFFImageFile(string sourceFileName, string outFileName, int index);
        void FTClearZone(int tx1, int ty1, int tx2, int ty2, bool grayScale);
        int FileFormatGetType(string extension);
        void FileFormatRemove(int fileFormat);
        void Fill(string color);
        bool FilteredAdjustDPI { get; set; }
        string FiltersInitialDir { get; set; }
        int FindFileFormat(string nf, bool verifyExtension);
        int FindLayerAt(int x, int y);
        int FindObjectAt(int x, int y);
        void Fit();
        bool FitFreeze { get; set; }
        void FitToHeight();
        void FitToWidth();
        void Flip(int dir);
        int FloatDigits { get; set; }
        int FloatPrecision { get; set; }
        bool ForceALTKey { get; set; }
        void FreeImageDIB(int dib);
        void FreeTWainResources();
        void GammaCorrect(double gamma);
        int GetAlphaValue(int x, int y);
        double GetAngleValue(int hobj);
        double GetChannelOffset(int channel);
        int GetClientHeight();
        int GetClientWidth();
        int GetDefaultTWainSource();
        double GetDominantColorPercentage();
        uint GetDominantColorValue();
        int GetFileFrameCount(string fileName);
        int GetHBitmap();
        string GetHash(string algorithm);
        int GetHiddenDataSpace();
        string GetIOProperty(string prop);
        string GetIPParameter(string prop);
        int GetImageDC();
        int GetImageDIB();
        int GetIndexFromObj(int hobj);
        double GetMeasureCoefX();
        double GetMeasureCoefY();
        string GetMouseInteractProperty(string prop);
        double GetObjDiagLen(int hobj);
        int GetObjFromID(int oID);
        int GetObjFromIndex(int idx);
        int GetObjFromName(string oName);
        string GetObjPolylinePoints(int hobj);
        string GetObjectProperty(int obj, string prop);
        int GetObjectsExtentX();
        int GetObjectsExtentY();
        string GetPPParameter(string prop);
        string GetPixel(int x, int y);
        int GetPolySelX(int idx);
        int GetPolySelY(int idx);
        double GetPolylineArea(int hobj);
        double GetPolylineLen(int hobj);
        string GetPreviewsLog(int index);
        int GetPreviewsLogCount();
        string GetScrollBarProperty(int scrollBar, string prop);
        int GetSelObjects(int idx);
        string GetSelectedObjectProperty(string prop);
        double GetSelectionArea();
        int GetSelectionCentroidX();
        int GetSelectionCentroidY();
        double GetSelectionLen();
        string GetTWainProperty(string prop);
        int GetThreadsCount();
        string GetVideoSourceName(int idx);
        void HSLvar(int oHue, int oSat, int oLum);
        void HSVvar(int oHue, int oSat, int oVal);
        bool HasAlphaChannel { get; set; }
        bool HasDlgVideoDisplay { get; }
        bool HasDlgVideoFormat { get; }
        bool HasDlgVideoSource { get; }
        bool HasOverlay { get; }
        void HistAutoEqualize();
        void HistEqualize(string loThresh, string hiThresh);
        bool HorizontalScrollBar { get; set; }
        int IEGetInternalObj(int selector);
        void IOPropertyDICOMClear();
        int IOPropertyDICOMCount();
        void IOPropertyDICOMDeleteTag(int index);
        string IOPropertyDICOMGetTagString(int index);
        int IOPropertyDICOMIndexOf(int group, int element);
        int IOPropertyIPTCAdd(int recordNumber, int dataSet, string param3);
        void IOPropertyIPTCClear();
        int IOPropertyIPTCCount { get; }
        void IOPropertyIPTCDelete(int idx);
        string IOPropertyIPTCGet(int idx);
        int IOPropertyIPTCGetDataSet(int idx);
        int IOPropertyIPTCGetRecordNumber(int idx);
        int IOPropertyIPTCIndexOf(int recordNumber, int dataSet);
        void IOPropertyIPTCInsert(int idx, int recordNumber, int dataSet, string value);
        bool IOPropertyJPEGHasMarker(int marker);
        void IOPropertyJPEGMarkersClear();
        void IOPropertyLoadFromFile(string fileName);
        void IOPropertyLoadFromStream(IEStream stream);
        void IOPropertyResetInfo();
        void IOPropertySaveToFile(string fileName);
        void IOPropertySaveToStream(IEStream stream);
        void IOPropertySetDefaults();
        void IPParameterLoad(string fileName);
        void IPParameterSave(string fileName);
        void IPShowReset(int options);
        int IdealComponentHeight { get; }
        int IdealComponentWidth { get; }
        void ImageResize(int newWidth, int newHeight, int horizAlign, int vertAlign);
        void ImageResize2(int newWidth, int newHeight, int horizAlign, int vertAlign, int fillAlpha);
        void ImagingAnnotClear();
        void ImagingAnnotDrawObjects(bool antialias);
        void ImagingAnnotExportObjects();
        void ImagingAnnotImportObjects();
        bool ImportDXF(string nf);
        void ImportMetafile(string nf, int width, int height, bool withAlpha);
        void InitiateAction();
        void InjectJpegEXIF(string fileName);
        bool InjectJpegIPTC(string nf);
        bool InjectTIFFEXIF1(string fileName, int pageIndex);
        bool InjectTIFFEXIF2(string inputFileName, string outputFileName, int pageIndex);
        void InsertTIFFImageFile(string sourceFileName, string insertingFileName, string outFileName, int index);
        void InsertToFileDCX(string fileName);
        int InsertToFileGif(string nf);
        int InsertToFileTIFF(string nf);
        void Intensity(int loLimit, int hiLimit, int change, bool useAverageRGB, bool doRed, bool doGreen, bool doBlue);
        void IntensityRGBall(int r, int g, int b);
        void InvertSelection();
        bool IsClipboardAvailable();
        bool IsEmpty { get; set; }
        bool IsKnownFormat(string fileName);
        bool IsPointInsideSelection(int x, int y);
        bool IsRightToLeft();
        bool IsSelObject(int hobj);
        bool IsWICAvailable();
        bool JpegLosslessCut(string sourceFile, string destFile, int left, int top, int right, int bottom);
        bool JpegLosslessTransform(string sourceFile, string destFile, int transform, bool grayScale, int copyMarkers);
        bool JpegLosslessTransform2(string sourceFile, string destFile, int transform, bool grayScale, int copyMarkers, bool updateEXIF);
        int LayersAdd();
        int LayersAdd1(int width, int height, int pixelFormat);
        int LayersAdd2(string fileName);
        int LayersAdd3(string fileName, int posX, int posY);
        bool LayersAutoUndo { get; set; }
        void LayersClear();
        void LayersCopy(int sourceIndex, int destIndex);
        void LayersCopyToAlpha(int destLayer);
        int LayersCreateFromAlpha();
        int LayersCreateFromClipboard();
        int LayersCreateFromSelection();
        void LayersDrawTo(ImageEnX destination);
        void LayersFixBorders(int layer);
        void LayersFixRotations(int layer);
        void LayersFixSizes();
        bool LayersGetDrawOuter(int layer);
        int LayersGetHeight(int layer);
        bool LayersGetIsMask(int index);
        int LayersGetMagnifySource(int layer);
        string LayersGetName(int layer);
        int LayersGetPosX(int layer);
        int LayersGetPosY(int layer);
        int LayersGetResampleFilter(int layer);
        double LayersGetRotate(int layer);
        double LayersGetRotateCenterX(int layer);
        double LayersGetRotateCenterY(int layer);
        bool LayersGetSelectable(int layer);
        int LayersGetWidth(int layer);
        void LayersInsert(int position);
        void LayersLoadFromFile(string fileName);
        void LayersMagnifySetEnabled(int layer, bool value);
        void LayersMagnifySetRate(int layer, double rate);
        void LayersMagnifySetStyle(int layer, int style);
        void LayersMerge(int layer0, int layer1);
        void LayersMergeAll();
        void LayersMove(int curIndex, int newIndex);
        void LayersRemove(int idx);
        int LayersRotateStep { get; set; }
        int LayersRotationFilter { get; set; }
        void LayersSaveToFile(string fileName, int compression);
        void LayersSetCropped(int layer, bool value);
        void LayersSetDrawOuter(int layer, bool value);
        void LayersSetHeight(int layer, int value);
        void LayersSetIsMask(int index, bool value);
        void LayersSetLocked(int layer, bool value);
        void LayersSetMagnifySource(int layer, int source);
        void LayersSetName(int layer, string name);
        void LayersSetOperation(int layer, int operation);
        void LayersSetPosX(int layer, int value);
        void LayersSetPosY(int layer, int value);
        void LayersSetResampleFilter(int layer, int filter);
        void LayersSetRotate(int layer, double value);
        void LayersSetRotateCenterX(int layer, double value);
        void LayersSetRotateCenterY(int layer, double value);
        void LayersSetSelectable(int layer, bool value);
        void LayersSetTransparency(int layer, int transparency);
        void LayersSetVisible(int layer, bool visible);
        void LayersSetWidth(int layer, int value);
        void Lens(int cx, int cy, int width, int height, double refraction);
        void LoadCursorFromFile(string fileName);
        void LoadDefaultICCProfile(string fileName);
        void LoadFromAVI(int frameIndex);
        void LoadFromBuffer(int buffer, int bufferSize, int format);
        void LoadFromFile(string nf);
        bool LoadFromFileAll(string fileName);
        void LoadFromFileAuto(string fileName);
        void LoadFromFileBMP(string nf);
        void LoadFromFileBMPRAW(string fileName);
        void LoadFromFileCUR(string nf);
        void LoadFromFileDICOM(string fileName);
        void LoadFromFileFormat(string nf, int fileFormat);
        int LoadFromFileGif(string nf);
        void LoadFromFileHDP(string fileName);
        void LoadFromFileICO(string nf);
        bool LoadFromFileIEV(string nf);
        void LoadFromFileJ2K(string nf);
        void LoadFromFileJP2(string nf);
        void LoadFromFileJpeg(string nf);
        void LoadFromFilePCX(string nf);
        void LoadFromFilePNG(string nf);
        void LoadFromFilePSD(string fileName);
        void LoadFromFileRAW(string fileName);
        void LoadFromFileTGA(string nf);
        int LoadFromFileTIFF(string nf);
        void LoadFromMediaFile(int frameIndex);
        void LoadFromResource(string modulePath, string resourceType, string resourceName, int format);
        void LoadFromURL(string uRL);
        void LoadImageFromStream(IEStream source, int format);
        void LoadObjectsFromTIFF(string fileName, int pageIndex);
        void LoadSelectionFromFile(string fileName);
        void LoadState1(string fileName);
        void LoadState2(IEStream stream);
        bool LoadTWainProperties();
        void LockPaint();
        int LockPaintCount { get; }
        void LockUpdate();
        bool MagicWandMaxFilter { get; set; }
        int MagicWandMode { get; set; }
        int MagicWandTolerance { get; set; }
        void MakeSelectionFeather(double radius);
        void MakeTile(int columns, int rows);
        int MatchHSVRange(int hueBegin, int hueEnd, int satBegin, int satEnd, int valBegin, int valEnd, bool colorizeMatched, string matchColor, bool colorizeNonMatched, string nonMatchColor);
        int MaxImageEMFSize { get; set; }
        int MaxSelectionDistance { get; set; }
        void Maximum(int windowSize);
        bool MeasureTrack { get; set; }
        int MeasureUnit { get; set; }
        void MedianFilter(int windowX, int windowY, int brightness, int contrast, int multiplier, int threshold, int medianOp);
        void MergeMetaFile(string fileName, int x, int y, int width, int height);
        bool MergeSelectionFromFile(string fileName);
        void MergeWithAlpha(ImageEnX source, int dstX, int dstY, int dstWidth, int dstHeight, int transparency, int resampleFilter, int operation);
        void Minimum(int windowSize);
        void MotionBlur(double angle, int radius, int sigma);
        bool MouseCapture { get; set; }
        void MoveContentTo(ImageEnX destination);
        bool MoveContentTo2(ImageEnX destination);
        void MoveSelection(int offsetX, int offsetY);
        int MsgLanguage { get; set; }
        void Negative();
        bool ObjAllowOutOfBitmapPolylines { get; set; }
        void ObjBitmapCopyFrom(int index, ImageEnX source);
        void ObjBitmapCopyTo(int index, ImageEnX destination);
        bool ObjBoxInnerSelectable { get; set; }
        void ObjClearAllUndo();
        void ObjClearUndo();
        void ObjCopyToClipboard();
        void ObjCutToClipboard();
        int ObjGripShape { get; set; }
        bool ObjIsClipboardAvailable();
        bool ObjIsVisible(int hobj);
        void ObjPasteFromClipboard(int offsetX, int offsetY);
        void ObjSaveUndo();
        void ObjUndo();
        void ObjUndoAt(int position);
        int ObjUndoMode { get; set; }
        object ObjectBitmapGetPicture(int obj);
        void ObjectBitmapLoad(int obj, string fileName);
        void ObjectBitmapSave(int obj, string fileName);
        void ObjectBitmapSetPicture(int obj, object pic);
        int ObjectsCount { get; }
        int ObjectsResampleFilter { get; set; }
        int OffsetX { get; }
        int OffsetY { get; }
        int OpenAVIFile(string fileName);
        void OpenMediaFile(string fileName);
        void Opening(int windowSize);
        void OptimizeGIF(string inputFile, string outputFile);
        bool Overlay { get; set; }
        void PPParameterLoad(string fileName);
        void PPParameterSave(string fileName);
        void Paint();
        void PaintMark(int frequency, string color);
        void PaintPenMarker(int x, int y, int width, string color, string backgroundColor, int tolerance);
        void ParamsFromBuffer(int buffer, int bufferSize, int format);
        void ParamsFromFile(string nf);
        void ParamsFromFileFormat(string fileName, int format);
        void PasteFromClipboard();
        void PerspectiveDraw(ImageEnX source, int x0, int y0, int x1, int y1, int x2, int y2, int x3, int y3, int alphaMin, int alphaMax);
        object Picture { get; set; }
        void PointPasteFromClip(int x1, int y1, bool mergeAlpha);
        int PolySelCount { get; }
        void PrepareTransition();
        int PreviewRate { get; set; }
        void PrintAbort();
        void PrintImage(double marginLeft, double marginTop, double marginRight, double marginBottom, int verticalPos, int horizontalPos, int size, double specWidth, double specHeight, double gammaCorrection);
        void PrintImagePos(double x, double y, double width, double height, double gammaCorrection);
        string PrintLogFile { get; set; }
        void PrintNewPage();
        int PrintOrientation { get; set; }
        int PrintPageHeight { get; set; }
        int PrintPageNumber { get; set; }
        int PrintPageWidth { get; set; }
        int PrinterIndex { get; set; }
        bool PrinterSetup();
        int PrintersCount { get; set; }
        string PrintersGetName(int index);
        bool Printing { get; set; }
        int PrintingFilterOnSubsampling { get; set; }
        void ProjectDraw1(ImageEnX source, int centerDestX, int centerDestY, int destWidth, int destHeight, double depth, int translateX, int translateY, int rotateX, int rotateY, int specularAlphaMin, int specularAlphaMax);
        void ProjectDraw2(ImageEnX source, int centerDestX, int centerDestY, double scale, double depth, int translateX, int translateY, double rotateX, double rotateY, int specularAlphaMin, int specularAlphaMax);
        void RadialStretch(double aRed, double bRed, double cRed, double dRed, double aGreen, double bGreen, double cGreen, double dGreen, double aBlue, double bBlue, double cBlue, double dBlue);
        void Random(double mean, double stdDev);
        string ReadHiddenText();
        bool RecAudio { get; set; }
        string RecFileName { get; set; }
        int RecFrameRate { get; set; }
        bool RecMultitask { get; set; }
        void Redo();
        void RedoAt(int pos);
        int RedoCount { get; set; }
        void Reflection(int minAlpha, int maxAlpha);
        void RemoveAllObjects();
        void RemoveAlphaChannel(bool merge);
        void RemoveIsolatedPixels(int noiseColor, int pixelsCount);
        void RemoveNoise(int iterations, bool invertImage);
        void RemoveObject(int hobj);
        void RemovePolygonJaggedEdges(int hobj);
        void RemoveRedEyes();
        int ReplaceFileGIF(string fileName);
        void ReplaceFileTIFF(string fileName);
        void Resample(int newWidth, int newHeight, int filterType);
        void ResampleTo(ImageEnX target, int targetWidth, int targetHeight, int filterType);
        void ResetEXIF();
        void ResetPrinterSettings();
        bool RestoreSelection(bool @remove, int options);
        void Rotate(double fangle, bool antialias, int antialiasMode);
        void RotateAllObjects(double angle, int center);
        void RotateAndCrop(double angle, bool antialias, int antialiasMode);
        void RotateObject(int hobj, double angle, int center);
        void RoundImage(int roundWidth, int roundHeight);
        void RunTransition(int effect, int duration);
        void SaveFrame();
        void SaveImageToStream(IEStream dest, int format);
        void SaveObjectsToTIFF(string fileName, int pageIndex);
        void SaveRedo();
        void SaveRedo2(int source);
        void SaveSelection();
        void SaveSelectionToFile(string fileName);
        void SaveState1(ref string fileName);
        void SaveState2(IEStream stream);
        void SaveToAVI();
        void SaveToFile(string nf);
        void SaveToFileAll(string fileName, int compression);
        void SaveToFileBMP(string nf);
        void SaveToFileBMPRAW(string fileName);
        void SaveToFileGif(string nf);
        void SaveToFileHDP(string fileName);
        void SaveToFileIEV(string nf);
        void SaveToFileJ2K(string nf);
        void SaveToFileJP2(string nf);
        void SaveToFileJpeg(string nf);
        void SaveToFilePCX(string nf);
        void SaveToFilePNG(string nf);
        void SaveToFilePSD(string fileName);
        void SaveToFileTGA(string nf);
        void SaveToFileTIFF(string nf);
        void SaveToPDF();
        void SaveToPS();
        void SaveToText(string fileName, int imageFormat, int textFormat);
        void SaveUndo();
        void SaveUndo2(int source);
        double ScaleFactor { get; set; }
        bool ScrollBarsAlwaysVisible { get; set; }
        void SelAllObjects();
        uint SelColor1 { get; set; }
        uint SelColor2 { get; set; }
        void SelCopyToClip();
        void SelCutToClip();
        int SelObjectsCount { get; }
        void SelPasteFromClip(bool mergeAlpha);
        void SelPasteFromClipStretch(bool mergeAlpha);
        int SelX1 { get; }
        int SelX2 { get; }
        int SelY1 { get; }
        int SelY2 { get; }
        bool SelectAcquireSource(int api);
        void SelectArea(int x1, int y1, int x2, int y2, int op);
        void SelectColors1(string startColor, string finalColor, int op);
        void SelectColors2(string color, int op);
        void SelectColors3(int colorIndex, int op);
        void SelectEllipse(int centerX, int centerY, int width, int height, int op);
        void SelectMagicWandArea(int x, int y, int op);
        void SelectRoundRect(int left, int top, int right, int bottom, int roundWidth, int roundHeight, int op);
        bool Selected { get; }
        int SelectionAbsHeight { get; set; }
        int SelectionAbsWidth { get; set; }
        bool SelectionAnimated { get; set; }
        double SelectionAspectRatio { get; set; }
        bool SelectionCanScroll { get; set; }
        bool SelectionCutBorders { get; set; }
        bool SelectionFilled { get; set; }
        bool SelectionMarkOuter { get; set; }
        bool SelectionMoveable { get; set; }
        bool SelectionSizeable { get; set; }
        int SeparateObjects(int quality, bool mergeCommonAreas);
        int SeparateObjects2(int quality, bool mergeCommonAreas, string backgroundColorBegin, string backgroundColorEnd);
        int SeparateObjects_Action(int objects, string action);
        void SetAlphaRangePixelsColor(int alphaMin, int alphaMax, string color);
        void SetAlphaValue(int x, int y, int value);
        void SetChannelOffset(int channel, double offset);
        void SetDPI(int dpiX, int dpiY);
        void SetDefaultDPI(int value);
        void SetExternalBitmap(ImageEnX bmp);
        void SetExternalBitmapAlpha(ImageEnX bmp);
        void SetFocus();
        void SetGripStyle(int size, int penWidth, int penStyle);
        void SetGripStyle2(string penColor, string brushColor);
        void SetHighlightedPixel(int x, int y);
        void SetIOProperty(string prop, string value);
        void SetIPParamDefaults();
        void SetIPParameter(string prop, string value);
        void SetImageDIB(int dib);
        void SetImageDIB2(int bitmapInfo, int pixels);
        void SetLayersBoxStyle(int penStyle, int penMode, int penWidth, string penColor);
        void SetLayersGripStyle(string gripColor1, string gripColor2, int gripBrushStyle, int gripSize, int shape);
        void SetLogFile(string fileName);
        void SetMouseInteractProperty(string prop, string value);
        void SetNavigator(ImageEnX nav);
        void SetNavigator2(ImageEnX navigator, string options);
        void SetObjBackTo(int hobj, int refobj);
        bool SetObjBitmapFromFile(int hobj, string fileName);
        void SetObjBitmapICO(int hobj, int ico, int iwidth, int iheight);
        void SetObjFrontOf(int hobj, int refobj);
        void SetObjPolylinePoints(int hobj, string points);
        void SetObjTextCurve(int hobj, double x, double y);
        void SetObjTextCurveFromPolyline(int hobj, int source);
        void SetObjTextCurveShape(int hobj, int shape, int phase, bool dforward);
        void SetObjectProperty(int obj, string prop, string value);
        void SetPPParameter(string prop, string value);
        void SetPixel(int x, int y, string color);
        void SetPrintTitle(string title);
        void SetScaleFromPixels(int px, double mm);
        void SetScaleFromSelectionLen(double mm);
        void SetScrollBarProperty(int scrollBar, string prop, string value);
        void SetSelectedAreaAlpha(int alpha);
        void SetSelectedObjectProperty(string prop, string value);
        void SetSelectedPixelsColor(string color);
        void SetSelectionMarkOuterStyle(int alpha, string color);
        void SetTWainProperty(string prop, string value);
        void SetTranslationWord(int language, int wordIndex, string translated);
        void SetTransparentColors(string minColor, string maxColor, int alpha);
        void SetUnicodeObjText(int obj, string value);
        void SetViewXY(int x, int y);
        void SetViewXYSmooth(int x, int y);
        bool ShareBitmaps { get; set; }
        void Sharpen(int intensity, int neighbourhood);
        void ShiftChannel(int offsetX, int offsetY, int channel, int fillValue);
        bool ShowVideo { get; set; }
        bool SimplifiedParamsDialogs { get; set; }
        void SimplifyPolygon(int hobj, int maxPoints);
        double SkewDetection(int resampleWidth, int angleRange, double precision, bool edgeDetect);
        double SkewDetectionFine(double startingAngle, double resolution, int range, bool maxQuality);
        int SmoothScrollValue { get; set; }
        int SoftCrop { get; set; }
        int SoftCropValue { get; set; }
        bool StartRecord();
        void StopRecord();
        void Stretch();
        void SynchronizeRGBA(bool rGBAtoAlpha);
        void TWainSourceSettingsLoad(string fileName);
        void TWainSourceSettingsSave(string fileName);
        void Threshold(string downLimit, string upLimit, string downVal, string upVal);
        void Threshold2(int loThreshold, int hiThreshold, bool red, bool green, bool blue);
        int UnLockPaint();
        void UnLockUpdate();
        void UnSelAllObjects();
        void UnSelObject(int hobj);
        void Undo();
        void Undo2(bool autoRedo);
        void UndoAt(int pos);
        int UndoCount { get; set; }
        int UndoLimit { get; set; }
        int UndoLocation { get; set; }
        void UndoRect(int x1, int y1, int x2, int y2);
        void UnsharpMask(int radius, double amount, double threshold);
        void UpdateEXIFThumbnail();
        void UpdateImage();
        void UpdateRect(int x1, int y1, int x2, int y2);
        void UpdateTWainProperties();
        bool UseCMYKProfile { get; set; }
        bool UseGDIPlus { get; set; }
        bool UseNonLZW { get; set; }
        bool UseRightToLeftReading();
        bool UseRightToLeftScrollBar();
        bool VerticalScrollBar { get; set; }
        int VideoHeight { get; }
        int VideoSource { get; set; }
        int VideoSourceCount { get; }
        int VideoWidth { get; }
        int ViewX { get; set; }
        int ViewY { get; set; }
        int VisibleDockClientCount { get; }
        bool VisibleSelection { get; set; }
        bool WIAShowDialog();
        void WaitThreads(bool abort);
        void WallPaperLoad(string fileName);
        int WallPaperStyle { get; set; }
        void WallisFilter(int winWidth, int winHeight, int mean, int stDev, int inGain, int edge, int limit, bool thresholding);
        void Wave(int amplitude, int wavelength, int phase, bool reflective);
        void WhiteBalance_AutoWhite();
        void WhiteBalance_GrayWorld();
        void WhiteBalance_WhiteAt(int x, int y);
        void WhiteBalance_coef(double red, double green, double blue);
        double WhiteValue { get; set; }
        int WriteHiddenText(string text);
        int XBmp2Scr(int x);
        int XScr2Bmp(int x);
        int YBmp2Scr(int y);
        int YScr2Bmp(int y);
        double Zoom { get; set; }
        void ZoomAt(int x, int y, double zoomVal, bool center);
        int ZoomFiltered { get; set; }
        bool ZoomObjectsWidth { get; set; }
        void ZoomSelection(bool aspectRatio);
        double ZoomY { get; set; }
        int dpiX { get; set; }
        int dpiY { get; set; }
        int hWnd { get; set; }
    }
}
