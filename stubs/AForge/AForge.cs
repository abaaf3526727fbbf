// Stand-in for the AForge.NET libraries (AForge, AForge.Video, AForge.Video.DirectShow: webcam capture). The
// institute app names these namespaces in `using` lines only and uses none of their types (its webcam form is its
// own), so each namespace holds one empty marker type, which is all a namespace needs to exist.
namespace AForge
{
    public static class NamespaceMarker
    {
    }
}

namespace AForge.Video
{
    public static class NamespaceMarker
    {
    }
}

namespace AForge.Video.DirectShow
{
    public static class NamespaceMarker
    {
    }
}
