using System.Windows.Forms;
using AxImageEnXLibrary;
using Xunit;

// The event path that runs without the native control: the sink the control would call raises the wrapper's events,
// and a wrapper call before the control is attached is refused.
public class AxImageEnXTests
{
    [Fact]
    public void SinkOnProgress_RaisesOnProgressWithWrapperAndValue()
    {
        using (var viewer = new AxImageEnX())
        {
            object sender = null;
            int per = -1;
            viewer.OnProgress += (s, e) => { sender = s; per = e.per; };
            new AxImageEnXEventMulticaster(viewer).OnProgress(42);
            Assert.Same(viewer, sender);
            Assert.Equal(42, per);
        }
    }

    [Fact]
    public void SinkOnMeasureHint_CopiesHandlerTextBack()
    {
        using (var viewer = new AxImageEnX())
        {
            double value = 0;
            viewer.OnMeasureHint += (s, e) => { value = e.value; e.text = e.text + " (mm)"; };
            string text = "length";
            new AxImageEnXEventMulticaster(viewer).OnMeasureHint(ref text, 12.5);
            Assert.Equal(12.5, value);
            Assert.Equal("length (mm)", text);
        }
    }

    [Fact]
    public void CallBeforeAttachment_ThrowsInvalidActiveXState()
    {
        using (var viewer = new AxImageEnX())
        {
            Assert.Throws<AxHost.InvalidActiveXStateException>(() => viewer.LoadFromFile("image.png"));
        }
    }
}
