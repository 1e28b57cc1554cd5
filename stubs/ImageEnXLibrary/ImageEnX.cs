// Stand-ins for two more types of the COM type library ImageEnXLibrary (not in the repo): ImageEnX, the interface of
// the control's coclass, which the wrappers take to pass one control to another, and IEStream, the library's stream
// object, which they only hand through.
namespace ImageEnXLibrary
{
    public interface ImageEnX : IImageEnX
    {
    }

    public interface IEStream
    {
    }
}
