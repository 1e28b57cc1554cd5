// Stand-ins for the event source interfaces of the COM type library ImageEnXLibrary (not in the repo): the methods the
// controls call on a connected sink, as AxImageEnXEventMulticaster and AxImageEnMultiXEventMulticaster implement them.
namespace ImageEnXLibrary
{
    /// <summary>
    /// Unlike the imported event interfaces, which mark each method with the dispatch ID the
    /// control raises it under, neither interface in this stub carries Guid, InterfaceType or
    /// DispId attributes, so none of their methods is bound to a dispatch ID.
    /// </summary>
    public interface IImageEnXEvents
    {
        void OnActivateTextEdit();
        void OnBeforeVectorialChanged();
        void OnClick();
        void OnDShowEvent();
        void OnDShowNewFrame();
        void OnDblClick();
        void OnDeactivateTextEdit();
        void OnDragLenEnd(double value);
        void OnFinishWork();
        void OnImageChange();
        void OnKeyDown(ref int key, string shift);
        void OnKeyPress(ref short key);
        void OnKeyUp(ref int key, string shift);
        void OnLayerNotify(int layer, int @event);
        void OnMeasureHint(ref string text, double value);
        void OnMouseDown(int button, string shift, int x, int y);
        void OnMouseInSel();
        void OnMouseMove(string shift, int x, int y);
        void OnMouseUp(int button, string shift, int x, int y);
        void OnMouseWheel(string shift, int wheelDelta, int mouseX, int mouseY);
        void OnNewObject(int hobj);
        void OnProgress(int per);
        void OnSelectObject();
        void OnSelectionChange();
        void OnSelectionChanging();
        void OnSpecialKey(int charCode, ref bool handled);
        void OnTextKeyDown(ref int key, string shift);
        void OnUserDeselectObject(int hobj);
        void OnUserSelectObject(int hobj);
        void OnVectorialChanged();
        void OnViewChange(int change);
        void OnVirtualKey(int virtualKey, int keyData, bool keyDown);
    }

    public interface IImageEnMultiXEvents
    {
        void OnBeforeImageDraw(int idx);
        void OnClick();
        void OnDblClick();
        void OnDrawProgress(int per, int idx);
        void OnFinishWork();
        void OnImageDeselect(int idx);
        void OnImageDraw(int idx, int left, int top, int imageLeft, int imageTop, int imageRight, int imageBottom, int hDC);
        void OnImageSelect(int idx);
        void OnKeyPress(ref short key);
        void OnMouseDown(int button, string shift, int x, int y);
        void OnMouseMove(string shift, int x, int y);
        void OnMouseUp(int button, string shift, int x, int y);
        void OnProgress(int per);
        void OnViewChange(int change);
    }
}
