// Stand-in for the document host (the booking service's HostElma): the outside document system is not rebuilt, so this
// small HTTP server takes the files the service uploads and keeps them in a folder, where the service's GetPicture
// reads them (its setting ElmaFilesFolder names the same folder).
//
//   mono DocumentHost.exe --files <folder> [--port 8702] [--token <application token>]
//
// POST /API/REST/Files/Upload: the body is the file; the headers ApplicationToken (the service's setting, checked when
// --token is given), AuthToken (the user's, required) and FileName (its extension is kept). The file is kept as
// <uid><extension> in the folder, and the answer is the new file's uid (text), the name GetPicture takes.
using System;
using System.IO;
using System.Net;
using System.Text;

namespace DocumentHostStandIn
{
    public sealed class DocumentHost : IDisposable
    {
        readonly HttpListener listener = new HttpListener();
        readonly string folder, token;

        public DocumentHost(int port, string folder, string token)
        {
            this.folder = Path.GetFullPath(folder);
            this.token = token;
            Directory.CreateDirectory(this.folder);
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
        }

        public void Start()
        {
            listener.Start();
            listener.BeginGetContext(OnRequest, null);
        }

        void OnRequest(IAsyncResult ar)
        {
            HttpListenerContext context;
            try { context = listener.EndGetContext(ar); }
            catch (Exception) { return; }   // stopped
            listener.BeginGetContext(OnRequest, null);
            try { Answer(context); }
            catch (Exception ex) { Reply(context, 500, ex.Message); }
        }

        void Answer(HttpListenerContext context)
        {
            HttpListenerRequest request = context.Request;
            if (request.HttpMethod != "POST" || !request.Url.AbsolutePath.Equals("/API/REST/Files/Upload", StringComparison.OrdinalIgnoreCase))
            {
                Reply(context, 404, "not found");
                return;
            }
            if (token != null && request.Headers["ApplicationToken"] != token || string.IsNullOrEmpty(request.Headers["AuthToken"]))
            {
                Reply(context, 401, "ApplicationToken or AuthToken refused");
                return;
            }
            string fileName = request.Headers["FileName"];
            if (string.IsNullOrEmpty(fileName))
            {
                Reply(context, 400, "FileName missing");
                return;
            }
            string uid = Guid.NewGuid().ToString();
            string path = Path.Combine(folder, uid + Path.GetExtension(Path.GetFileName(fileName)).ToLowerInvariant());
            using (FileStream file = File.Create(path))
                request.InputStream.CopyTo(file);
            Console.WriteLine("kept " + fileName + " as " + path);
            Reply(context, 200, uid);
        }

        static void Reply(HttpListenerContext context, int status, string text)
        {
            byte[] body = Encoding.UTF8.GetBytes(text);
            context.Response.StatusCode = status;
            context.Response.ContentType = "text/plain; charset=utf-8";
            context.Response.ContentLength64 = body.Length;
            context.Response.OutputStream.Write(body, 0, body.Length);
            context.Response.Close();
        }

        public void Dispose()
        {
            listener.Close();
        }

        static int Main(string[] args)
        {
            int port = 8702;
            string files = null, token = null;
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                switch (args[i])
                {
                    case "--port": port = int.Parse(args[i + 1]); break;
                    case "--files": files = args[i + 1]; break;
                    case "--token": token = args[i + 1]; break;
                    default: Console.Error.WriteLine("unknown option " + args[i]); return 2;
                }
            }
            if (files == null)
            {
                Console.Error.WriteLine("usage: DocumentHost.exe --files <folder> [--port 8702] [--token <application token>]");
                return 2;
            }
            using (var host = new DocumentHost(port, files, token))
            {
                host.Start();
                Console.WriteLine("document host listening on 127.0.0.1:" + port + ", files in " + Path.GetFullPath(files));
                System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
            }
            return 0;
        }
    }
}
