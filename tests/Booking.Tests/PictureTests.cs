using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using DocumentHostStandIn;
using VELLENO.WebServiceProxy;
using Xunit;

namespace Booking.Tests
{
    [Collection("site")]
    public class PictureTests
    {
        readonly ServedSite site;
        public PictureTests(ServedSite site) => this.site = site;

        // Pictures: UploadPicture posts the picture to the document host named by GetHost (its stand-in here, keeping the files
        // in the service's ElmaFilesFolder) and answers the host's reply, the file's name; GetPicture by that name gives
        // the same bytes back. When the host can't be reached the fault comes back to the client.
        [Fact]
        public void AnUploadedPictureComesBackByItsName()
        {
            byte[] picture;
            using (var bitmap = new Bitmap(8, 6))
            using (var stream = new MemoryStream())
            {
                bitmap.SetPixel(2, 3, Color.Red);
                bitmap.Save(stream, ImageFormat.Png);
                picture = stream.ToArray();
            }
            var hostXml = System.Xml.Linq.XDocument.Parse(site.Result("GetHost")).Root;
            using (var host = new DocumentHost(site.DocumentHostPort, site.FilesFolder, "test-token"))
            {
                host.Start();
                string name = site.Result("UploadPicture", picture, (string)hostXml.Element("HostElma"), (string)hostXml.Element("ApplicationToken"), "user-auth");
                Assert.True(Guid.TryParse(name, out _), name);

                var got = site.Call<GetPictureCompletedEventArgs>("GetPicture", name, 0);
                Assert.Null(got.Error);
                Assert.Equal(name, got.imageName);
                Assert.Equal(picture, got.image);
            }

            // With the document host away the service's call fails, and the client hands that fault on.
            var failed = site.Call<UploadPictureCompletedEventArgs>("UploadPicture", new byte[] { 1 }, $"http://127.0.0.1:{ServedSite.FreePort()}/", "t", "a");
            Assert.IsAssignableFrom<System.ServiceModel.FaultException>(failed.Error);
            Assert.Throws<System.Reflection.TargetInvocationException>(() => failed.Result);
        }
    }
}
