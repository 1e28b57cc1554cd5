// Stand-in for the IImageEnMultiX dispatch interface of the COM type library ImageEnXLibrary (the interop assembly of
// the multi-image ActiveX control that AxImageEnMultiX wraps; not in the repo). Only the members AxImageEnMultiX calls,
// with the types its call sites imply; OLE colours travel as uint.
namespace ImageEnXLibrary
{
    /// <summary>
    /// Unlike the interop interface a type-library import produces, which carries ComImport, Guid
    /// and a DispId on each member, this stub declares the members alone, so nothing here binds
    /// them to the control's dispatch IDs; it only lets the wrapper's call sites compile against
    /// these signatures.
    /// </summary>
    public interface IImageEnMultiX
    {
        bool Aborting { get; set; }
        void AboutBox();
        bool Acquire(int api);
        void AcquireClose();
        bool AcquireOpen();
        bool AllowMalformedPages { get; set; }
        int AppendImage();
        void AppendImage2(int width, int height, int pixelFormat);
        void AppendImage3(string fileName, ref int value);
        int AppendSplit(ImageEnX sourceGrid, int cellWidth, int cellHeight, int maxCount);
        bool AutoAdjustDPI { get; set; }
        uint Background { get; set; }
        int BackgroundPattern { get; set; }
        void BeginPrint();
        void BeginSelectImages();
        bool Border { get; set; }
        int BottomGap { get; set; }
        void CenterFrame();
        void CenterSelected();
        void Clear();
        void ClearImageCache(int idx);
        void CopyFromImageEnX(int index, ImageEnX source);
        void CopyToImageEnX(int index, ImageEnX target);
        void CreateMorphingSequence(ImageEnX source, ImageEnX target, int framesCount);
        bool Ctl3D { get; set; }
        short Cursor { get; set; }
        void DeSelect();
        bool DefaultLockPreviewDialog { get; set; }
        int DefautlDitherMethod { get; set; }
        void DeleteImage(int idx);
        void DeleteSelectedImages();
        int DialogsMeasureUnit { get; set; }
        void DisplayImageAt(int imageIndex, int x, int y);
        bool DoIOPreviews(int idx, string formats);
        bool DoPrintPreviewDialog(string taskName, bool printAnnotations, string caption);
        bool DrawImageBackground { get; set; }
        int DrawTextBiDiModeFlagsReadingOnly();
        void DuplicateCompressionInfo();
        bool EnableAdjustOrientation { get; set; }
        bool EnableAlphaChannel { get; set; }
        bool EnableImageCaching { get; set; }
        bool EnableLZW { get; set; }
        bool EnableLoadEXIFThumbnails { get; set; }
        bool EnableMultiSelect { get; set; }
        bool EnableResamplingOnMinor { get; set; }
        bool Enabled { get; set; }
        void EndPrint();
        void EndSelectImages();
        string ExecuteOpenDialog(string initialDir, string initialFileName, bool alwaysAnimate, int filterIndex, string extendedFilters);
        string ExecuteOpenDialog2(string initialDir, string initialFileName, bool alwaysAnimate, int filterIndex, string extendedFilters, bool multiSelect);
        string ExecuteSaveDialog(string initialDir, string initialFileName, bool alwaysAnimate, int filterIndex, string extendedFilters);
        void FillFromDirectory(string directory);
        void FillFromDirectory2(string directory, bool allowUnknownFormats);
        void FillFromDirectory3(string directory, bool allowUnknownFormats, string excludeExtensions);
        void FillFromDirectory4(string directory, bool allowUnknownFormats, string excludeExtensions, bool detectFileFormat);
        bool FillThumbnail { get; set; }
        bool FilteredAdjustDPI { get; set; }
        bool FlatScrollBars { get; set; }
        void FreeTWainResources();
        int GetClientHeight();
        int GetClientWidth();
        int GetDefaultTWainSource();
        string GetIOProperty(int idx, string prop);
        int GetIOPropertyCount();
        uint GetImageBackground(int idx);
        int GetImageBitCount(int idx);
        int GetImageCol(int idx);
        int GetImageDelayTime(int idx);
        string GetImageFileName(int idx);
        int GetImageHeight(int idx);
        int GetImageOriginalHeight(int idx);
        int GetImageOriginalWidth(int idx);
        object GetImagePicture(int idx);
        int GetImageRow(int idx);
        void GetImageToFile(int imageIndex, string fileName);
        int GetImageVisibility(int idx);
        int GetImageWidth(int idx);
        int GetImageX(int idx);
        int GetImageY(int idx);
        string GetKeyInteractProperty(string prop);
        string GetMouseInteractProperty(string prop);
        int GetMultiSelectedImages(int idx);
        int GetMultiSelectedImagesCount();
        string GetPPParameter(string prop);
        string GetScrollBarProperty(int scrollBar, string prop);
        string GetTWainProperty(string prop);
        string GetThumbnailTextCaption(int idx, int position);
        uint GradientEndColor { get; set; }
        int GridWidth { get; set; }
        string HighlightColor { get; set; }
        string HighlightTextColor { get; set; }
        int HorizBorder { get; set; }
        bool HorizontalScrollBar { get; set; }
        void IOPropertyDICOMClear(int imageIndex);
        int IOPropertyDICOMCount(int imageIndex);
        void IOPropertyDICOMDeleteTag(int imageIndex, int tagIndex);
        string IOPropertyDICOMGetTagString(int imageIndex, int tagIndex);
        int IOPropertyDICOMIndexOf(int imageIndex, int group, int element);
        void IOPropertyLoadFromFile(int imageIndex, string fileName);
        void IOPropertyLoadFromStream(int imageIndex, IEStream stream);
        void IOPropertySaveToFile(int imageIndex, string fileName);
        void IOPropertySaveToStream(int imageIndex, IEStream stream);
        int ImageAtPos(int x, int y);
        int ImageCacheSize { get; set; }
        bool ImageCacheUseDisk { get; set; }
        int ImageCount { get; }
        void InitiateAction();
        void InsertImage(int idx);
        bool IsRightToLeft();
        bool IsSelected(int idx);
        bool IsVisible(int idx);
        void LoadCursorFromFile(string fileName);
        void LoadFromBuffer(int buffer, int bufferSize, int format);
        void LoadFromFile(string nf);
        void LoadFromFileAVI(string nf);
        void LoadFromFileAuto(string fileName);
        void LoadFromFileDICOM(string fileName);
        void LoadFromFileFormat(string fileName, int fileFormat);
        void LoadFromFileGif(string nf);
        void LoadFromFileICO(string fileName);
        void LoadFromFileOnDemand(string fileName);
        void LoadFromFileTIFF(string nf);
        void LoadFromFiles(string fileNames, bool autoDetect, bool loadWhenViewed);
        void LoadFromURL(string uRL);
        bool LoadIconOnUnknownFormat { get; set; }
        void LoadImagesFromStream(IEStream source, int format);
        void LoadSnapshot(string fileName);
        bool LoadTWainProperties();
        void LockPaint();
        int LockPaintCount { get; }
        int LookAhead { get; set; }
        int MaximumViewX { get; set; }
        int MaximumViewY { get; set; }
        bool MouseCapture { get; set; }
        void MoveImage(int idx, int destination);
        void MoveSelectedImagesTo(int beforeImage);
        int MsgLanguage { get; set; }
        bool MultiSelecting { get; set; }
        bool MultiSelectionRegion { get; set; }
        void PPParameterLoad(string fileName);
        void PPParameterSave(string fileName);
        void Paint();
        bool PlayLoop { get; set; }
        bool Playing { get; set; }
        void PrepareSpaceFor(int width, int height, int bitCount, int imageCount);
        void PrintAbort();
        int PrintDPIX { get; set; }
        int PrintDPIY { get; set; }
        void PrintImage(int imageIndex, double marginLeft, double marginTop, double marginRight, double marginBottom, int verticalPos, int horizontalPos, int size, double specWidth, double specHeight, double gammaCorrection);
        void PrintImagePos(int imageIndex, double x, double y, double width, double height, double gammaCorrection);
        void PrintImages(int columns, int rows, double horizSpace, double vertSpace, bool printSelected, double marginLeft, double marginTop, double marginRight, double marginBottom, bool drawBox, bool drawText, bool drawShadow);
        void PrintNewPage();
        int PrintOrientation { get; set; }
        int PrintPageHeight { get; set; }
        int PrintPageNumber { get; set; }
        int PrintPageWidth { get; set; }
        int PrintPhysicalPageHeight { get; set; }
        int PrintPhysicalPageWidth { get; set; }
        int PrinterIndex { get; set; }
        bool PrinterSetup();
        int PrintersCount { get; set; }
        string PrintersGetName(int index);
        bool Printing { get; set; }
        string ProxyAddress { get; set; }
        string ProxyPassword { get; set; }
        string ProxyUser { get; set; }
        void ReleaseBitmap(int idx);
        void ReloadImage(int index);
        int RemoveBlankPages(double tolerance, bool complete, bool leftToRight);
        bool RemoveCorrupted { get; set; }
        int RenderMode { get; set; }
        bool ResetPrinter { get; set; }
        void ResetPrinterSettings();
        void SaveImagesToStream(IEStream dest, int format);
        void SaveSnapshot(string fileName, bool saveCache, bool compressed);
        void SaveSnapshot2(string fileName, bool saveCache, bool compressed, bool saveParams);
        void SaveToFile(string nf);
        void SaveToFileAVI(string nf, string codec);
        void SaveToFileGif(string nf);
        void SaveToFileICO(string fileName);
        void SaveToFileTIFF(string nf);
        void SaveToFileTIFF2(string fileName, bool saveSelected);
        bool ScrollBarsAlwaysVisible { get; set; }
        void Seek(int pos);
        bool SelectAcquireSource(int api);
        bool SelectOnMouseUp { get; set; }
        int SelectedImage { get; set; }
        bool SelectionAntialiased { get; set; }
        uint SelectionColor { get; set; }
        int SelectionStyle { get; set; }
        int SelectionWidth { get; set; }
        void SetDPI(int dpiX, int dpiY);
        void SetFocus();
        void SetIOProperty(int idx, string prop, string value);
        void SetImageBackground(int idx, uint value);
        void SetImageDelayTime(int idx, int value);
        void SetImageFileName(int idx, string value);
        bool SetImageFromFile(int idx, string fileName);
        bool SetImageFromFile2(int idx, string fileName, int sourceImageIndex);
        void SetImagePicture(int idx, object pic);
        void SetImageRect(int idx, ImageEnX srcImage, int x1, int y1, int x2, int y2);
        void SetKeyInteractProperty(string prop, string value);
        void SetLogFile(string fileName);
        void SetMouseInteractProperty(string prop, string value);
        void SetPPParameter(string prop, string value);
        void SetPresetThumbnailFrame(int presetIndex, uint unSelectedColor, uint selectedColor);
        void SetPrintTitle(string title);
        void SetScrollBarProperty(int scrollBar, string prop, string value);
        void SetTWainProperty(string prop, string value);
        void SetTempPath(string path);
        void SetThumbnailTextBackground(int idx, int position, string color);
        void SetThumbnailTextCaption(int idx, int position, string caption);
        void SetThumbnailTextFont(int idx, int position, string color, int height, string name, string style);
        void SetThumbnailTextTruncSide(int idx, int position, int truncSide);
        void SetThumbnailsBackground(string color);
        void SetViewXY(int x, int y);
        bool SimplifiedParamsDialogs { get; set; }
        bool SoftShadow { get; set; }
        void Sort(int mode, bool ascend);
        int StoreMode { get; set; }
        int Style { get; set; }
        string TWainLog { get; set; }
        void TWainSourceSettingsLoad(string fileName);
        void TWainSourceSettingsSave(string fileName);
        int ThreadPoolSize { get; set; }
        int ThumbHeight { get; set; }
        int ThumbWidth { get; set; }
        int ThumbnailDisplayFilter { get; set; }
        int ThumbnailResampleFilter { get; set; }
        int ThumbnailsBackgroundPattern { get; set; }
        string ThumbnailsBorderColor { get; set; }
        int ThumbnailsBorderWidth { get; set; }
        bool ThumbnailsInternalBorder { get; set; }
        string ThumbnailsInternalBorderColor { get; set; }
        int ThumbsRounded { get; set; }
        int TransitionDuration { get; set; }
        int TransitionEffect { get; set; }
        int UnLockPaint();
        void UnSelectImage(int idx);
        void UpdateCoords();
        void UpdateImage(int idx);
        void UpdateImages();
        void UpdateTWainProperties();
        int UpperGap { get; set; }
        bool UseDefaultFileExists { get; set; }
        bool UseRightToLeftReading();
        bool UseRightToLeftScrollBar();
        int VertBorder { get; set; }
        bool VerticalScrollBar { get; set; }
        int ViewX { get; set; }
        int ViewY { get; set; }
        bool Visible { get; set; }
        int VisibleDockClientCount { get; }
        int VisibleFrame { get; set; }
        bool VisibleSelection { get; set; }
        bool WIAShowDialog();
        void WallPaperLoad(string fileName);
        int WallPaperStyle { get; set; }
        int dpiX { get; set; }
        int dpiY { get; set; }
        int hWnd { get; set; }
    }
}
