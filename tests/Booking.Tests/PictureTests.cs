using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using VELLENO.WebServiceProxy;
using Xunit;

namespace Booking.Tests
{
    [Collection("site")]
    public class PictureTests
    {
        readonly ServedSite site;
        public PictureTests(ServedSite site) => this.site = site;

        // B4: UploadPicture posts the bytes to the document host named by GetHost and answers its reply; when that host
        // can't be reached the fault comes back to the client.
        [Fact]
        public void UploadPicturePostsToTheDocumentHost()
        {
            // The picture folder is a Windows one (C:\ELMA3-Standart\UserConfig\Files\); here GetPicture stops at its folder
            // check and answers no picture, with the name handed back.
            var got = site.Call<GetPictureCompletedEventArgs>("GetPicture", "17", 0);
            Assert.Null(got.Error);
            Assert.Equal("17", got.imageName);
            Assert.Null(got.image);

            var host = new HttpListener();
            host.Prefixes.Add($"http://127.0.0.1:{site.DocumentHostPort}/");
            host.Start();
            try
            {
                var posted = Task.Run(() =>
                {
                    var context = host.GetContext();
                    var body = new MemoryStream();
                    context.Request.InputStream.CopyTo(body);
                    var seen = new Dictionary<string, string> { ["path"] = context.Request.Url.AbsolutePath, ["token"] = context.Request.Headers["ApplicationToken"],
                        ["auth"] = context.Request.Headers["AuthToken"], ["name"] = context.Request.Headers["FileName"], ["body"] = Convert.ToBase64String(body.ToArray()) };
                    var reply = System.Text.Encoding.UTF8.GetBytes("{\"Id\":\"5\"}");
                    context.Response.OutputStream.Write(reply, 0, reply.Length);
                    context.Response.Close();
                    return seen;
                });
                var hostXml = System.Xml.Linq.XDocument.Parse(site.Result("GetHost")).Root;
                string answer = site.Result("UploadPicture", new byte[] { 1, 2, 3 }, (string)hostXml.Element("HostElma"), (string)hostXml.Element("ApplicationToken"), "user-auth");
                Assert.Equal("{\"Id\":\"5\"}", answer);
                var seenBy = posted.Result;
                Assert.Equal("/API/REST/Files/Upload", seenBy["path"]);
                Assert.Equal("test-token", seenBy["token"]);
                Assert.Equal("user-auth", seenBy["auth"]);
                Assert.Equal("Stend.png", seenBy["name"]);
                Assert.Equal(Convert.ToBase64String(new byte[] { 1, 2, 3 }), seenBy["body"]);
            }
            finally { host.Stop(); }

            // With the document host away the service's call fails, and the client hands that fault on.
            var failed = site.Call<UploadPictureCompletedEventArgs>("UploadPicture", new byte[] { 1 }, $"http://127.0.0.1:{ServedSite.FreePort()}/", "t", "a");
            Assert.IsAssignableFrom<System.ServiceModel.FaultException>(failed.Error);
            Assert.Throws<System.Reflection.TargetInvocationException>(() => failed.Result);
        }
    }
}
