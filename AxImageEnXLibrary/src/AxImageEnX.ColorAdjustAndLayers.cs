/*
 * Forwards image, layer, file, capture and parameter calls from a Windows Forms AxHost wrapper to
 * the ActiveX control interface held in the ocx field. Every method takes the same path. If ocx is
 * null it throws InvalidActiveXStateException, giving the method's name and MethodInvoke.
 * Otherwise it passes its arguments unchanged to the member of ocx with the same name and returns
 * whatever that call returns. Shorter overloads supply fixed literal values for the parameters
 * they omit. One AddInnerShadow overload reaches the interface through reflection instead of a
 * direct call.
 */
namespace AxImageEnXLibrary
{
	using System;
	using System.Drawing.Design;
	using System.Windows.Forms;
	
	
	public partial class AxImageEnX : AxHost
	{
		/// <summary>
		/// Both doubles go through with no range check, so any limits on saturation and luminance
		/// come from the control, not from this wrapper.
		/// </summary>
		public virtual void AdjustLumSatHistogram(double saturation, double luminance)
		{
			// The guard runs before ocx is touched, so a call on a wrapper with no interface fails
			// with a named InvalidActiveXStateException rather than a NullReferenceException.
			// Every method below opens with the same guard.
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("AdjustLumSatHistogram", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AdjustLumSatHistogram(saturation, luminance);
		}
		/// <summary>
		/// hue and saturation are both ints and are forwarded positionally, so passing them in
		/// swapped order still compiles and reaches the control unnoticed.
		/// </summary>
		public virtual void Colorize(int hue, int saturation, double luminosity)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("Colorize", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.Colorize(hue, saturation, luminosity);
		}
		/// <summary>
		/// Takes the same fileName and pageIndex pair as LoadObjectsFromTIFF below. Both are
		/// forwarded as given, so nothing here checks that the file exists or that the page index
		/// is in range.
		/// </summary>
		public virtual void SaveObjectsToTIFF(string fileName, int pageIndex)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("SaveObjectsToTIFF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.SaveObjectsToTIFF(fileName, pageIndex);
		}
		public virtual void LoadObjectsFromTIFF(string fileName, int pageIndex)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LoadObjectsFromTIFF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LoadObjectsFromTIFF(fileName, pageIndex);
		}
		/// <summary>
		/// destination is a library ImageEnX object rather than this wrapper, and the reference is
		/// handed to the control as is; a null destination is not stopped here.
		/// </summary>
		public virtual void LayersDrawTo(ImageEnXLibrary.ImageEnX destination)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersDrawTo", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LayersDrawTo(destination);
		}
		/// <summary>
		/// Pairs by shape with LoadFromFilePSD further down, which also takes a single fileName and
		/// returns nothing.
		/// </summary>
		public virtual void SaveToFilePSD(string fileName)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("SaveToFilePSD", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.SaveToFilePSD(fileName);
		}
		public virtual void UpdateEXIFThumbnail()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("UpdateEXIFThumbnail", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.UpdateEXIFThumbnail();
		}
		public virtual void DiscardSavedSelection()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DiscardSavedSelection", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.DiscardSavedSelection();
		}
		public virtual void ReplaceFileTIFF(string fileName)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("ReplaceFileTIFF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.ReplaceFileTIFF(fileName);
		}
		/// <summary>
		/// Parameterless overload that fills radius 4.0, offsetX 0, offsetY 0 and a fixed color
		/// string, in the order of the four-argument overload below, and calls the interface
		/// through reflection rather than through ocx directly.
		/// </summary>
		public virtual void AddInnerShadow()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("AddInnerShadow", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The d suffix boxes the radius as a double, the declared type of radius in the
			// four-argument method. The array must keep the order radius, offsetX, offsetY,
			// shadowColor so that Invoke binds each value to the right parameter.
			object[] parameters = new object[] {
					4d,
					0,
					0,
					"\"0,0,0\""};
			// The method is looked up by name alone, so an added overload of AddInnerShadow on the
			// interface would make GetMethod throw AmbiguousMatchException.
			// Exceptions raised by the control reach the caller wrapped in
			// TargetInvocationException, not raised directly as in the other wrappers.
			typeof(ImageEnXLibrary.IImageEnX).GetMethod("AddInnerShadow").Invoke(this.ocx, parameters);
		}
		/// <summary>
		/// Direct-call counterpart of the overload above: an exception from the control reaches the
		/// caller unwrapped here, so a handler written for this overload will not catch the
		/// TargetInvocationException thrown by the parameterless one.
		/// </summary>
		public virtual void AddInnerShadow(double radius, int offsetX, int offsetY, string shadowColor)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("AddInnerShadow", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AddInnerShadow(radius, offsetX, offsetY, shadowColor);
		}
		public virtual void CopyMemory(int dest, int source, int count)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("CopyMemory", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.CopyMemory(dest, source, count);
		}
		public virtual void LayersMergeAll()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersMergeAll", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LayersMergeAll();
		}
		/// <summary>
		/// Returns the control's int result unchanged; the wrapper attaches no meaning to it and
		/// keeps no copy of it.
		/// </summary>
		public virtual int CreatePolygonsFromSelection()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("CreatePolygonsFromSelection", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.CreatePolygonsFromSelection();
		}
		/// <summary>
		/// Takes no arguments, so it has no overload with supplied values; whatever it resets lives
		/// entirely inside the control.
		/// </summary>
		public virtual void SetIPParamDefaults()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("SetIPParamDefaults", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.SetIPParamDefaults();
		}
		/// <summary>
		/// Each DShowGet method that takes an index returns the control's string for that index,
		/// and each has a matching Count method. No bound is checked here, so a caller looping from
		/// 0 to Count - 1 (indexes 0, 1 and 2 when Count returns 3) relies on the control for
		/// out-of-range behavior.
		/// </summary>
		public virtual string DShowGetAudioInputs(int index)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DShowGetAudioInputs", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.DShowGetAudioInputs(index);
		}
		/// <summary>
		/// Returns the control's count unchanged and caches nothing, so the count is queried fresh
		/// from the control on every call.
		/// </summary>
		public virtual int DShowGetAudioInputsCount()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DShowGetAudioInputsCount", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.DShowGetAudioInputsCount();
		}
		public virtual string DShowGetVideoInputs(int index)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DShowGetVideoInputs", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.DShowGetVideoInputs(index);
		}
		public virtual int DShowGetVideoInputsCount()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DShowGetVideoInputsCount", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.DShowGetVideoInputsCount();
		}
		public virtual string DShowGetVideoCodecs(int index)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DShowGetVideoCodecs", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.DShowGetVideoCodecs(index);
		}
		public virtual int DShowGetVideoCodecsCount()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DShowGetVideoCodecsCount", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.DShowGetVideoCodecsCount();
		}
		public virtual string DShowGetAudioCodecs(int index)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DShowGetAudioCodecs", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.DShowGetAudioCodecs(index);
		}
		public virtual int DShowGetAudioCodecsCount()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DShowGetAudioCodecsCount", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.DShowGetAudioCodecsCount();
		}
		/// <summary>
		/// index and instanceIndex are forwarded in that order. DShowSetAudioInput below has the
		/// same two-int shape, so mixing up the two arguments compiles silently.
		/// </summary>
		public virtual void DShowSetVideoInput(int index, int instanceIndex)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DShowSetVideoInput", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.DShowSetVideoInput(index, instanceIndex);
		}
		public virtual void DShowSetAudioInput(int index, int instanceIndex)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DShowSetAudioInput", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.DShowSetAudioInput(index, instanceIndex);
		}
		/// <summary>
		/// Takes only an index, unlike the input setters, which also take an instanceIndex.
		/// </summary>
		public virtual void DShowSetVideoCodec(int index)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DShowSetVideoCodec", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.DShowSetVideoCodec(index);
		}
		/// <summary>
		/// Takes layer first and then one coordinate, like ConvXScr2Bmp, ConvXBmp2Scr and
		/// ConvYBmp2Scr below. Each call handles one axis, so converting a point takes two calls
		/// with the same layer.
		/// </summary>
		public virtual int ConvYScr2Bmp(int layer, int y)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("ConvYScr2Bmp", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ConvYScr2Bmp(layer, y);
		}
		public virtual void LoadCursorFromFile(string fileName)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LoadCursorFromFile", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LoadCursorFromFile(fileName);
		}
		/// <summary>
		/// PPParameterSave and PPParameterLoad take only a file name, which is forwarded without
		/// checking that the path exists or can be written.
		/// </summary>
		public virtual void PPParameterSave(string fileName)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("PPParameterSave", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.PPParameterSave(fileName);
		}
		public virtual void PPParameterLoad(string fileName)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("PPParameterLoad", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.PPParameterLoad(fileName);
		}
		/// <summary>
		/// Values travel as strings keyed by a string prop, so numeric values must be formatted by
		/// the caller before SetPPParameter and parsed after GetPPParameter.
		/// </summary>
		public virtual string GetPPParameter(string prop)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("GetPPParameter", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.GetPPParameter(prop);
		}
		public virtual void SetPPParameter(string prop, string value)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("SetPPParameter", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.SetPPParameter(prop, value);
		}
		/// <summary>
		/// The two thresholds and the three channel flags are forwarded in red, green, blue order.
		/// No check is made that loThreshold is not above hiThreshold.
		/// </summary>
		public virtual void Threshold2(int loThreshold, int hiThreshold, bool red, bool green, bool blue)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("Threshold2", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.Threshold2(loThreshold, hiThreshold, red, green, blue);
		}
		/// <summary>
		/// Supplies useAverageRGB false and doRed, doGreen and doBlue all true, so Intensity(10,
		/// 200, 5) forwards exactly what Intensity(10, 200, 5, false, true, true, true) does.
		/// </summary>
		public virtual void Intensity(int loLimit, int hiLimit, int change)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("Intensity", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.Intensity(loLimit, hiLimit, change, false, true, true, true);
		}
		public virtual void Intensity(int loLimit, int hiLimit, int change, bool useAverageRGB, bool doRed, bool doGreen, bool doBlue)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("Intensity", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.Intensity(loLimit, hiLimit, change, useAverageRGB, doRed, doGreen, doBlue);
		}
		public virtual void DisposeChannels(string newDispo)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DisposeChannels", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.DisposeChannels(newDispo);
		}
		/// <summary>
		/// Supplies doRed, doGreen and doBlue all true; for example, Contrast3(20, 128) forwards
		/// (20, 128, true, true, true).
		/// </summary>
		public virtual void Contrast3(int change, int midpoint)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("Contrast3", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.Contrast3(change, midpoint, true, true, true);
		}
		public virtual void Contrast3(int change, int midpoint, bool doRed, bool doGreen, bool doBlue)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("Contrast3", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.Contrast3(change, midpoint, doRed, doGreen, doBlue);
		}
		/// <summary>
		/// hobj is forwarded as a plain int, and nothing here checks that it refers to an existing
		/// object. SimplifyPolygon below takes the same kind of handle first.
		/// </summary>
		public virtual void RemovePolygonJaggedEdges(int hobj)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("RemovePolygonJaggedEdges", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.RemovePolygonJaggedEdges(hobj);
		}
		public virtual void SimplifyPolygon(int hobj, int maxPoints)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("SimplifyPolygon", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.SimplifyPolygon(hobj, maxPoints);
		}
		public virtual void LoadFromFilePSD(string fileName)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LoadFromFilePSD", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LoadFromFilePSD(fileName);
		}
		public virtual void AutoCalcBWValues()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("AutoCalcBWValues", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AutoCalcBWValues();
		}
		/// <summary>
		/// All four parameters are ints forwarded in the order offsetX, offsetY, channel,
		/// fillValue, so a swapped argument compiles without warning.
		/// </summary>
		public virtual void ShiftChannel(int offsetX, int offsetY, int channel, int fillValue)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("ShiftChannel", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.ShiftChannel(offsetX, offsetY, channel, fillValue);
		}
		/// <summary>
		/// This setter and its getter, like the other LayersSet and LayersGet pairs below, split
		/// one per-layer value into a setter taking (layer, value) and a getter taking layer. The
		/// wrapper caches nothing, so each getter call goes to the control.
		/// </summary>
		public virtual void LayersSetName(int layer, string name)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersSetName", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LayersSetName(layer, name);
		}
		public virtual string LayersGetName(int layer)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersGetName", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.LayersGetName(layer);
		}
		/// <summary>
		/// filter is passed as a raw int code. The wrapper maps it to no enum and does not validate
		/// it.
		/// </summary>
		public virtual void LayersSetResampleFilter(int layer, int filter)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersSetResampleFilter", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LayersSetResampleFilter(layer, filter);
		}
		public virtual int LayersGetResampleFilter(int layer)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersGetResampleFilter", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.LayersGetResampleFilter(layer);
		}
		public virtual void LayersSetMagnifySource(int layer, int source)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersSetMagnifySource", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LayersSetMagnifySource(layer, source);
		}
		public virtual int LayersGetMagnifySource(int layer)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersGetMagnifySource", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.LayersGetMagnifySource(layer);
		}
		/// <summary>
		/// The bool value is forwarded directly, and LayersGetDrawOuter returns the control's bool
		/// without any conversion.
		/// </summary>
		public virtual void LayersSetDrawOuter(int layer, bool value)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersSetDrawOuter", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LayersSetDrawOuter(layer, value);
		}
		public virtual bool LayersGetDrawOuter(int layer)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersGetDrawOuter", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.LayersGetDrawOuter(layer);
		}
		public virtual void LayersSetSelectable(int layer, bool value)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersSetSelectable", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LayersSetSelectable(layer, value);
		}
		public virtual bool LayersGetSelectable(int layer)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersGetSelectable", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.LayersGetSelectable(layer);
		}
		/// <summary>
		/// The three ints are forwarded positionally, so brightness, contrast and saturation must
		/// be given in exactly this order.
		/// </summary>
		public virtual void AdjustBrightnessContrastSaturation(int brightness, int contrast, int saturation)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("AdjustBrightnessContrastSaturation", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AdjustBrightnessContrastSaturation(brightness, contrast, saturation);
		}
		/// <summary>
		/// The three doubles are forwarded in red, green, blue order with no range check.
		/// </summary>
		public virtual void WhiteBalance_coef(double red, double green, double blue)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("WhiteBalance_coef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.WhiteBalance_coef(red, green, blue);
		}
		/// <summary>
		/// x and y are ints forwarded unchanged; the wrapper does not check that they lie inside
		/// the image.
		/// </summary>
		public virtual void WhiteBalance_WhiteAt(int x, int y)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("WhiteBalance_WhiteAt", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.WhiteBalance_WhiteAt(x, y);
		}
		public virtual void WhiteBalance_AutoWhite()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("WhiteBalance_AutoWhite", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.WhiteBalance_AutoWhite();
		}
		/// <summary>
		/// Supplies 60, 20, 25 and 2 as subSampledSize, slope, cut and neightbour, in the order of
		/// the overload below. Changing these literals changes what every parameterless call does.
		/// </summary>
		public virtual void AutoImageEnhance1()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("AutoImageEnhance1", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AutoImageEnhance1(60, 20, 25, 2);
		}
		public virtual void AutoImageEnhance1(int subSampledSize, int slope, int cut, int neightbour)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("AutoImageEnhance1", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AutoImageEnhance1(subSampledSize, slope, cut, neightbour);
		}
		/// <summary>
		/// Supplies scaleCount 3, scaleCurve 2, variance 1.8, scaleHigh 200 and luminance true to
		/// the five-argument overload's interface call.
		/// </summary>
		public virtual void AutoImageEnhance2()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("AutoImageEnhance2", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AutoImageEnhance2(3, 2, 1.8, 200, true);
		}
		public virtual void AutoImageEnhance2(int scaleCount, int scaleCurve, double variance, int scaleHigh, bool luminance)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("AutoImageEnhance2", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AutoImageEnhance2(scaleCount, scaleCurve, variance, scaleHigh, luminance);
		}
		/// <summary>
		/// Supplies intensity 68 and rate 0.035, so AutoSharp() forwards the same values as
		/// AutoSharp(68, 0.035).
		/// </summary>
		public virtual void AutoSharp()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("AutoSharp", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AutoSharp(68, 0.035);
		}
		public virtual void AutoSharp(int intensity, double rate)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("AutoSharp", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AutoSharp(intensity, rate);
		}
		/// <summary>
		/// Contrast2 takes its amount as a double, while AdjustSaturation below takes an int, so
		/// the two amounts are not interchangeable at compile time.
		/// </summary>
		public virtual void Contrast2(double amount)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("Contrast2", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.Contrast2(amount);
		}
		public virtual void AdjustSaturation(int amount)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("AdjustSaturation", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AdjustSaturation(amount);
		}
		public virtual void Stretch()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("Stretch", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.Stretch();
		}
		/// <summary>
		/// Separate input and output names are both forwarded unchanged; nothing here checks
		/// whether they name the same file.
		/// </summary>
		public virtual void OptimizeGIF(string inputFile, string outputFile)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("OptimizeGIF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.OptimizeGIF(inputFile, outputFile);
		}
		public virtual void LayersClear()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersClear", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LayersClear();
		}
		/// <summary>
		/// This pair names its layer argument index rather than layer, but it is still a plain int
		/// forwarded like the layer argument of the other Layers pairs.
		/// </summary>
		public virtual bool LayersGetIsMask(int index)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersGetIsMask", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.LayersGetIsMask(index);
		}
		public virtual void LayersSetIsMask(int index, bool value)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersSetIsMask", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LayersSetIsMask(index, value);
		}
		/// <summary>
		/// Returns the control's int result unchanged; the wrapper gives it no meaning and stores
		/// nothing.
		/// </summary>
		public virtual int LayersCreateFromSelection()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersCreateFromSelection", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.LayersCreateFromSelection();
		}
		/// <summary>
		/// The one-argument overload supplies compression 8, so SaveToFileAll(path) forwards the
		/// same call as SaveToFileAll(path, 8).
		/// </summary>
		public virtual void SaveToFileAll(string fileName)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("SaveToFileAll", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.SaveToFileAll(fileName, 8);
		}
		public virtual void SaveToFileAll(string fileName, int compression)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("SaveToFileAll", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.SaveToFileAll(fileName, compression);
		}
		/// <summary>
		/// Unlike SaveToFileAll, which returns nothing, this reports its outcome as the control's
		/// bool, so a false result comes back as a return value and is not thrown.
		/// </summary>
		public virtual bool LoadFromFileAll(string fileName)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LoadFromFileAll", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.LoadFromFileAll(fileName);
		}
		/// <summary>
		/// columns and rows are forwarded without a check for zero or negative values.
		/// </summary>
		public virtual void MakeTile(int columns, int rows)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("MakeTile", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.MakeTile(columns, rows);
		}
		/// <summary>
		/// Takes the new color as a string, while CastAlpha below takes an int alpha. Both take x
		/// and y first and tolerance last.
		/// </summary>
		public virtual void CastColor(int x, int y, string newColor, int tolerance)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("CastColor", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.CastColor(x, y, newColor, tolerance);
		}
		public virtual void CastAlpha(int x, int y, int newAlpha, int tolerance)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("CastAlpha", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.CastAlpha(x, y, newAlpha, tolerance);
		}
		/// <summary>
		/// Converts one axis per call for the given layer. Its Y counterpart is ConvYBmp2Scr, and
		/// the reverse direction is ConvXScr2Bmp.
		/// </summary>
		public virtual int ConvXBmp2Scr(int layer, int x)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("ConvXBmp2Scr", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ConvXBmp2Scr(layer, x);
		}
		public virtual int ConvYBmp2Scr(int layer, int y)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("ConvYBmp2Scr", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ConvYBmp2Scr(layer, y);
		}
		public virtual int ConvXScr2Bmp(int layer, int x)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("ConvXScr2Bmp", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ConvXScr2Bmp(layer, x);
		}
		public virtual void LayersLoadFromFile(string fileName)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LayersLoadFromFile", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LayersLoadFromFile(fileName);
		}
		/// <summary>
		/// OpenMediaFile, LoadFromMediaFile and CloseMediaFile are separate calls, and the wrapper
		/// keeps no record of an open file, so any required order between them is left to the
		/// control.
		/// </summary>
		public virtual void OpenMediaFile(string fileName)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("OpenMediaFile", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.OpenMediaFile(fileName);
		}
		public virtual void CloseMediaFile()
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("CloseMediaFile", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.CloseMediaFile();
		}
		/// <summary>
		/// frameIndex is forwarded without a range check; the wrapper does not know how many frames
		/// the open file holds.
		/// </summary>
		public virtual void LoadFromMediaFile(int frameIndex)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("LoadFromMediaFile", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.LoadFromMediaFile(frameIndex);
		}
		/// <summary>
		/// Both arguments are strings forwarded unchanged; toRemove is not parsed or validated
		/// here.
		/// </summary>
		public virtual void DeleteTIFFImGroup(string fileName, string toRemove)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("DeleteTIFFImGroup", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.DeleteTIFFImGroup(fileName, toRemove);
		}
		/// <summary>
		/// Like the PP pair above, values are exchanged as strings keyed by prop, so callers
		/// convert numbers themselves. SetIPParamDefaults, earlier in the class, takes no keys at
		/// all.
		/// </summary>
		public virtual string GetIPParameter(string prop)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("GetIPParameter", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.GetIPParameter(prop);
		}
		public virtual void SetIPParameter(string prop, string value)
		{
			if ((this.ocx == null))
			{
				throw new AxHost.InvalidActiveXStateException("SetIPParameter", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.SetIPParameter(prop, value);
		}
	}
}
