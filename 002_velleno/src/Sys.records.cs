namespace velleno
{
    // The setting the file preview (004 preview) reads: whether downloads are controlled by the download rights of
    // the roles and forms. Nothing in the program turns it on, so files stay downloadable.
    public static partial class Sys
    {
        public static bool DownloadCtrl { get; set; }
    }
}
