namespace AxImageEnXLibrary
{
    using System;
    using ImageEnXLibrary;
    using System.Windows.Forms;


    /// <summary>
    /// AxImageEnX Class
    /// </summary>
    public partial class AxImageEnX : System.Windows.Forms.AxHost
    {
		/// <summary>
		/// Occurs on OnMouseWheel event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnMouseWheelEventHandler OnMouseWheel
		{
			add { onMouseWheelEvent += value; }
			remove { onMouseWheelEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnKeyDown event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnKeyDownEventHandler OnKeyDown
		{
			add { onKeyDownEvent += value; }
			remove { onKeyDownEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnVirtualKey event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnVirtualKeyEventHandler OnVirtualKey
		{
			add { onVirtualKeyEvent += value; }
			remove { onVirtualKeyEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnLayerNotify event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnLayerNotifyEventHandler OnLayerNotify
		{
			add { onLayerNotifyEvent += value; }
			remove { onLayerNotifyEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnProgress event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnProgressEventHandler OnProgress
		{
			add { onProgressEvent += value; }
			remove { onProgressEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnSelectObject event from ImageEnX
		/// </summary>
		public event System.EventHandler OnSelectObject
		{
			add { onSelectObjectEvent += value; }
			remove { onSelectObjectEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnMeasureHint event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnMeasureHintEventHandler OnMeasureHint
		{
			add { onMeasureHintEvent += value; }
			remove { onMeasureHintEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnVectorialChanged event from ImageEnX
		/// </summary>
		public event System.EventHandler OnVectorialChanged
		{
			add { onVectorialChangedEvent += value; }
			remove { onVectorialChangedEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnDragLenEnd event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnDragLenEndEventHandler OnDragLenEnd
		{
			add { onDragLenEndEvent += value; }
			remove { onDragLenEndEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnViewChange event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnViewChangeEventHandler OnViewChange
		{
			add { onViewChangeEvent += value; }
			remove { onViewChangeEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnImageChange event from ImageEnX
		/// </summary>
		public event System.EventHandler OnImageChange
		{
			add { onImageChangeEvent += value; }
			remove { onImageChangeEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnSelectionChange event from ImageEnX
		/// </summary>
		public event System.EventHandler OnSelectionChange
		{
			add { onSelectionChangeEvent += value; }
			remove { onSelectionChangeEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnSelectionChanging event from ImageEnX
		/// </summary>
		public event System.EventHandler OnSelectionChanging
		{
			add { onSelectionChangingEvent += value; }
			remove { onSelectionChangingEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnMouseInSel event from ImageEnX
		/// </summary>
		public event System.EventHandler OnMouseInSel
		{
			add { onMouseInSelEvent += value; }
			remove { onMouseInSelEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnClick event from ImageEnX
		/// </summary>
		public event System.EventHandler OnClick
		{
			add { onClickEvent += value; }
			remove { onClickEvent -= value; }
		}

        /// <summary>
		/// Occurs on OnDblClick event from ImageEnX
		/// </summary>
		public event System.EventHandler OnDblClick
		{
			// Adding and removing handlers use delegate combine and remove. Removing a handler
			// that was never added has no effect, and adding the same handler twice makes it run
			// twice.
			add { onDblClickEvent += value; }
			remove { onDblClickEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnKeyPress event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnKeyPressEventHandler OnKeyPress
		{
			add { onKeyPressEvent += value; }
			remove { onKeyPressEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnNewObject event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnNewObjectEventHandler OnNewObject
		{
			add { onNewObjectEvent += value; }
			remove { onNewObjectEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnMouseMove event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnMouseMoveEventHandler OnMouseMove
		{
			add { onMouseMoveEvent += value; }
			remove { onMouseMoveEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnMouseDown event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnMouseDownEventHandler OnMouseDown
		{
			add { onMouseDownEvent += value; }
			remove { onMouseDownEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnMouseUp event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnMouseUpEventHandler OnMouseUp
		{
			add { onMouseUpEvent += value; }
			remove { onMouseUpEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnKeyUp event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnKeyUpEventHandler OnKeyUp
		{
			add { onKeyUpEvent += value; }
			remove { onKeyUpEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnSpecialKey event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnSpecialKeyEventHandler OnSpecialKey
		{
			add { onSpecialKeyEvent += value; }
			remove { onSpecialKeyEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnTextKeyDown event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnTextKeyDownEventHandler OnTextKeyDown
		{
			add { onTextKeyDownEvent += value; }
			remove { onTextKeyDownEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnDShowNewFrame event from ImageEnX
		/// </summary>
		public event System.EventHandler OnDShowNewFrame
		{
			add { onDShowNewFrameEvent += value; }
			remove { onDShowNewFrameEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnDShowEvent event from ImageEnX
		/// </summary>
		public event System.EventHandler OnDShowEvent
		{
			add { onDShowEventEvent += value; }
			remove { onDShowEventEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnUserSelectObject event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnUserSelectObjectEventHandler OnUserSelectObject
		{
			add { onUserSelectObjectEvent += value; }
			remove { onUserSelectObjectEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnUserDeselectObject event from ImageEnX
		/// </summary>
		public event IImageEnXEvents_OnUserDeselectObjectEventHandler OnUserDeselectObject
		{
			add { onUserDeselectObjectEvent += value; }
			remove { onUserDeselectObjectEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnFinishWork event from ImageEnX
		/// </summary>
		public event System.EventHandler OnFinishWork
		{
			add { onFinishWorkEvent += value; }
			remove { onFinishWorkEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnActivateTextEdit event from ImageEnX
		/// </summary>
		public event System.EventHandler OnActivateTextEdit
		{
			add { onActivateTextEditEvent += value; }
			remove { onActivateTextEditEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnDeactivateTextEdit event from ImageEnX
		/// </summary>
		public event System.EventHandler OnDeactivateTextEdit
		{
			add { onDeactivateTextEditEvent += value; }
			remove { onDeactivateTextEditEvent -= value; }
		}

		/// <summary>
		/// Occurs on OnBeforeVectorialChanged event from ImageEnX
		/// </summary>
		public event System.EventHandler OnBeforeVectorialChanged
		{
			add { onBeforeVectorialChangedEvent += value; }
			remove { onBeforeVectorialChangedEvent -= value; }
		}

        #region Methods


        public virtual void LoadState2(IEStream stream)
		{
			// Every wrapper below follows the same guard. It runs before the control is created or
			// after it has been released, and throws AxHost.InvalidActiveXStateException instead
			// of a NullReferenceException. The exception names the method and marks the call as a
			// method invoke. New wrappers should keep this check first, so callers see the same
			// failure for every call.
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadState2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.LoadState2(stream);
		}

		/// <summary>
		/// IImageEnX Method SaveState1
		/// </summary>
		public virtual void SaveState1(ref string fileName)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveState1", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// fileName is passed by ref, so the control can write a different string back into the
			// caller's variable. Callers must not assume the value is unchanged after the call.
			ocx.SaveState1(ref fileName);
		}

		/// <summary>
		/// IImageEnX Method SaveState2
		/// </summary>
		public virtual void SaveState2(IEStream stream)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveState2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SaveState2(stream);
		}

		/// <summary>
		/// IImageEnX Method GetIndexFromObj
		/// </summary>
		public virtual int GetIndexFromObj(int hobj)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetIndexFromObj", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The returned index comes straight from the control. No translation or sentinel
			// handling happens in this wrapper.
			return ocx.GetIndexFromObj(hobj);
		}

		/// <summary>
		/// IImageEnX Method IOPropertySaveToFile
		/// </summary>
		public virtual void IOPropertySaveToFile(string fileName)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertySaveToFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The file name is forwarded as given. Errors from a missing or unwritable path come
			// from the control, not from this wrapper.
			ocx.IOPropertySaveToFile(fileName);
		}

		/// <summary>
		/// IImageEnX Method IOPropertyLoadFromFile
		/// </summary>
		public virtual void IOPropertyLoadFromFile(string fileName)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyLoadFromFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.IOPropertyLoadFromFile(fileName);
		}

		/// <summary>
		/// IImageEnX Method IOPropertySaveToStream
		/// </summary>
		public virtual void IOPropertySaveToStream(IEStream stream)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertySaveToStream", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.IOPropertySaveToStream(stream);
		}

		/// <summary>
		/// IImageEnX Method IOPropertyLoadFromStream
		/// </summary>
		public virtual void IOPropertyLoadFromStream(IEStream stream)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IOPropertyLoadFromStream", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The stream is passed straight through. Its position before and after the call is
			// left to the control.
			ocx.IOPropertyLoadFromStream(stream);
		}

		/// <summary>
		/// IImageEnX Method FTClearZone
		/// </summary>
		public virtual void FTClearZone(int tx1, int ty1, int tx2, int ty2, bool grayScale)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FTClearZone", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.FTClearZone(tx1, ty1, tx2, ty2, grayScale);
		}

		/// <summary>
		/// IImageEnX Method GetHash
		/// </summary>
		public virtual string GetHash(string algorithm)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetHash", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The algorithm name and the returned hash string pass through unchanged. An empty or
			// unknown name reaches the control as is.
			return ocx.GetHash(algorithm);
		}

		/// <summary>
		/// IImageEnX Method Convolve
		/// </summary>
		public virtual void Convolve(string kernel, int kernelWidth, int kernelHeight, double factor)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Convolve", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The kernel travels as a string together with its width and height. No check here
			// ties the number of entries in the string to kernelWidth × kernelHeight. For example,
			// a 3 × 3 kernel needs nine values.
			ocx.Convolve(kernel, kernelWidth, kernelHeight, factor);
		}

		/// <summary>
		/// IImageEnX Method CalcAverageRGB
		/// </summary>
		public virtual string CalcAverageRGB()
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcAverageRGB", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.CalcAverageRGB();
		}

		/// <summary>
		/// IImageEnX Method ParamsFromBuffer
		/// </summary>
		public virtual void ParamsFromBuffer(int buffer, int bufferSize)
		{
			// The buffer and bufferSize values reach the control without any range or null check
			// here. Any validation of the pointer and length is left to the control.
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParamsFromBuffer", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// This overload always passes 0 as the format. Calling ParamsFromBuffer(buffer, size)
			// does the same as ParamsFromBuffer(buffer, size, 0). Changing this literal silently
			// changes the behaviour of every caller that uses the short form.
			ocx.ParamsFromBuffer(buffer, bufferSize, 0);
		}

		/// <summary>
		/// IImageEnX Method ParamsFromBuffer
		/// </summary>
		public virtual void ParamsFromBuffer(int buffer, int bufferSize, int format)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParamsFromBuffer", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// format is forwarded unchanged. Passing 0 gives the same result as the two-argument
			// overload.
			ocx.ParamsFromBuffer(buffer, bufferSize, format);
		}

		/// <summary>
		/// IImageEnX Method MatchHSVRange
		/// </summary>
		public virtual int MatchHSVRange(int hueBegin, int hueEnd, int satBegin, int satEnd, int valBegin, int valEnd, bool colorizeMatched, string matchColor, bool colorizeNonMatched, string nonMatchColor)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MatchHSVRange", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// All six range bounds and both colour strings are forwarded unchecked. Reversed or
			// out-of-range bounds are handled only by the control.
			return ocx.MatchHSVRange(hueBegin, hueEnd, satBegin, satEnd, valBegin, valEnd, colorizeMatched, matchColor, colorizeNonMatched, nonMatchColor);
		}

		/// <summary>
		/// IImageEnX Method SetLayersBoxStyle
		/// </summary>
		public virtual void SetLayersBoxStyle(int penStyle, int penMode, int penWidth, string penColor)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetLayersBoxStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The pen values and the colour string are forwarded as given, with no validation.
			ocx.SetLayersBoxStyle(penStyle, penMode, penWidth, penColor);
		}

		/// <summary>
		/// IImageEnX Method UnsharpMask
		/// </summary>
		public virtual void UnsharpMask()
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UnsharpMask", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The parameterless overload fixes radius 4, amount 1 and threshold 0.05.
			// UnsharpMask() is therefore the same call as UnsharpMask(4, 1, 0.05). Keep these
			// values in step with any documentation of the short form.
			ocx.UnsharpMask(4, 1, 0.05);
		}

		/// <summary>
		/// IImageEnX Method UnsharpMask
		/// </summary>
		public virtual void UnsharpMask(int radius, double amount, double threshold)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UnsharpMask", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.UnsharpMask(radius, amount, threshold);
		}

		/// <summary>
		/// IImageEnX Method LoadFromResource
		/// </summary>
		public virtual void LoadFromResource(string modulePath, string resourceType, string resourceName, int format)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromResource", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.LoadFromResource(modulePath, resourceType, resourceName, format);
		}

		/// <summary>
		/// IImageEnX Method SetNavigator2
		/// </summary>
		public virtual void SetNavigator2(ImageEnX navigator, string options)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetNavigator2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The navigator is passed straight to the control. A null navigator is not rejected
			// here.
			ocx.SetNavigator2(navigator, options);
		}

		/// <summary>
		/// IImageEnX Method ObjIsClipboardAvailable
		/// </summary>
		public virtual bool ObjIsClipboardAvailable()
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjIsClipboardAvailable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ObjIsClipboardAvailable();
		}

		/// <summary>
		/// IImageEnX Method InjectTIFFEXIF1
		/// </summary>
		public virtual bool InjectTIFFEXIF1(string fileName, int pageIndex)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InjectTIFFEXIF1", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The boolean result comes from the control. This wrapper does not throw when it is
			// false, so callers must check it.
			return ocx.InjectTIFFEXIF1(fileName, pageIndex);
		}

		/// <summary>
		/// IImageEnX Method InjectTIFFEXIF2
		/// </summary>
		public virtual bool InjectTIFFEXIF2(string inputFileName, string outputFileName, int pageIndex)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InjectTIFFEXIF2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The same rule applies here. A false result is returned, not thrown.
			return ocx.InjectTIFFEXIF2(inputFileName, outputFileName, pageIndex);
		}

		/// <summary>
		/// IImageEnX Method IsWICAvailable
		/// </summary>
		public virtual bool IsWICAvailable()
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsWICAvailable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.IsWICAvailable();
		}

		/// <summary>
		/// IImageEnX Method LoadFromFileHDP
		/// </summary>
		public virtual void LoadFromFileHDP(string fileName)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFromFileHDP", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.LoadFromFileHDP(fileName);
		}

		/// <summary>
		/// IImageEnX Method SaveToFileHDP
		/// </summary>
		public virtual void SaveToFileHDP(string fileName)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveToFileHDP", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SaveToFileHDP(fileName);
		}

		/// <summary>
		/// IImageEnX Method MergeWithAlpha
		/// </summary>
		public virtual void MergeWithAlpha(ImageEnX source, int dstX, int dstY, int dstWidth, int dstHeight, int transparency, int resampleFilter, int operation)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MergeWithAlpha", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The source control and the destination rectangle are forwarded without clipping or
			// null checks.
			ocx.MergeWithAlpha(source, dstX, dstY, dstWidth, dstHeight, transparency, resampleFilter, operation);
		}

		/// <summary>
		/// IImageEnX Method BitmapRowLen
		/// </summary>
		public virtual int BitmapRowLen()
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BitmapRowLen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The row length is returned unchanged from the control. Callers that walk pixel rows
			// should use this value rather than width times bytes per pixel.
			return ocx.BitmapRowLen();
		}

		/// <summary>
		/// IImageEnX Method LoadImageFromStream
		/// </summary>
		public virtual void LoadImageFromStream(IEStream source)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadImageFromStream", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// This overload forwards format 0. LoadImageFromStream(s) is the same call as
			// LoadImageFromStream(s, 0).
			ocx.LoadImageFromStream(source, 0);
		}

		/// <summary>
		/// IImageEnX Method LoadImageFromStream
		/// </summary>
		public virtual void LoadImageFromStream(IEStream source, int format)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadImageFromStream", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.LoadImageFromStream(source, format);
		}

		/// <summary>
		/// IImageEnX Method SaveImageToStream
		/// </summary>
		public virtual void SaveImageToStream(IEStream dest, int format)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveImageToStream", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Unlike loading, saving to a stream has no overload with a default format. The caller
			// must always give one.
			ocx.SaveImageToStream(dest, format);
		}

		/// <summary>
		/// IImageEnX Method ExecuteOpenDialog2
		/// </summary>
		public virtual string ExecuteOpenDialog2(string initialDir, string initialFileName, bool alwaysAnimate, int filterIndex, string extendedFilters, string title, string filter)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExecuteOpenDialog2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The dialog result string is returned exactly as the control produced it. Callers
			// must handle whatever value it gives when the dialog is cancelled.
			return ocx.ExecuteOpenDialog2(initialDir, initialFileName, alwaysAnimate, filterIndex, extendedFilters, title, filter);
		}

		/// <summary>
		/// IImageEnX Method ExecuteSaveDialog2
		/// </summary>
		public virtual string ExecuteSaveDialog2(string initialDir, string initialFileName, bool alwaysAnimate, int filterIndex, string extendedFilters, string title, string filter)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExecuteSaveDialog2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// This follows the same rule as the open dialog. The returned string is passed through
			// untouched.
			return ocx.ExecuteSaveDialog2(initialDir, initialFileName, alwaysAnimate, filterIndex, extendedFilters, title, filter);
		}

		/// <summary>
		/// IImageEnX Method LayersAdd3
		/// </summary>
		public virtual int LayersAdd3(string fileName)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersAdd3", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// This overload places the new layer at position (0, 0). The value returned by the
			// control is passed back unchanged, as it is in the positioned overload.
			return ocx.LayersAdd3(fileName, 0, 0);
		}

		/// <summary>
		/// IImageEnX Method LayersAdd3
		/// </summary>
		public virtual int LayersAdd3(string fileName, int posX, int posY)
		{
			if ((ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LayersAdd3", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// posX and posY are forwarded without bounds checks against the image size.
			return ocx.LayersAdd3(fileName, posX, posY);
		}
        #endregion
	}
}
