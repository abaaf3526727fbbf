/*
 * Serves the booking web service as it runs for real. The constructor fills a site folder with the
 * service assembly, the .asmx page and a web.config naming a fresh Database and a document host
 * port. It also writes an nginx config forwarding every request over FastCGI, starts
 * fastcgi-mono-server4 and nginx on free loopback ports, and waits until the WSDL answers. Tests
 * call operations by name through Call or Result, which find the client's OpAsync method and
 * OpCompleted event by reflection and block until the event fires. SiteCollection makes xUnit
 * build one instance for the "site" collection and dispose it afterwards.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.CompilerServices;
using System.ServiceModel;
using System.Threading;
using VELLENO.WebServiceProxy;
using Xunit;

namespace Booking.Tests
{
    /// <summary>
    /// The booking service as the program serves it: a site folder with ProcessParamManager.asmx, bin/VELLENO.Web.dll
    /// and a web.config, run by fastcgi-mono-server4 behind nginx on 127.0.0.1, with its database on the SQL Server
    /// stand-in; the tests call it through the client library 001.
    /// </summary>
    public sealed class ServedSite : IDisposable
    {
        /// <summary>
        /// The folder two levels above this source file's directory, found at compile time through
        /// CallerFilePath.
        /// </summary>
        public static readonly string Repo = RepoRoot();
        public readonly string Folder = Path.Combine(Path.GetTempPath(), "booking-site-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Only a number here: nothing listens on it until a test starts a host there. It becomes
        /// HostElma in web.config.
        /// </summary>
        public readonly int DocumentHostPort = FreePort();
        /// <summary>The document host's files folder (the service's setting ElmaFilesFolder).</summary>
        public string FilesFolder => Path.Combine(Folder, "files") + "/";
        public readonly ProcessParamManagerSoapClient Client;
        readonly Process fastCgi, nginx;

        public ServedSite()
        {
            int fastCgiPort = FreePort(), httpPort = FreePort();
            Directory.CreateDirectory(Path.Combine(Folder, "bin"));
            // The service runs the same build of the assembly these tests load.
            File.Copy(typeof(VELLENO.Web.ProcessParamManager).Assembly.Location, Path.Combine(Folder, "bin", "VELLENO.Web.dll"));
            File.Copy(Path.Combine(Repo, "004_velleno/src/web/ProcessParamManager.asmx"), Path.Combine(Folder, "ProcessParamManager.asmx"));
            // The Database property exists by now because property initializers run before the
            // constructor body.
            File.WriteAllText(Path.Combine(Folder, "web.config"), $@"<?xml version=""1.0""?>
<configuration>
  <connectionStrings>
    <add name=""sqlConnectionString"" connectionString=""{Database.ConnectionString}"" providerName=""System.Data.SqlClient"" />
  </connectionStrings>
  <appSettings>
    <add key=""HostElma"" value=""http://127.0.0.1:{DocumentHostPort}/"" />
    <add key=""ApplicationToken"" value=""test-token"" />
    <add key=""ElmaFilesFolder"" value=""{FilesFolder}"" />
  </appSettings>
</configuration>");
            // daemon off keeps nginx in the foreground so its Process handle tracks it. Pid, logs
            // and temp files stay under Folder, so separate instances don't clash. Doubled braces
            // are literal braces in the interpolated string.
            File.WriteAllText(Path.Combine(Folder, "nginx.conf"), $@"daemon off; worker_processes 1; pid {Folder}/nginx.pid; error_log {Folder}/nginx-error.log;
events {{ worker_connections 64; }}
http {{ access_log off; client_body_temp_path {Folder}/tmp;
  server {{ listen 127.0.0.1:{httpPort}; root {Folder};
    location / {{ fastcgi_pass 127.0.0.1:{fastCgiPort}; include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME $document_root$fastcgi_script_name; fastcgi_param PATH_INFO """"; }} }} }}");

            // Serves Folder as the application root "/" over FastCGI on a TCP port.
            fastCgi = Start("fastcgi-mono-server4", $"/applications=/:{Folder}/ /socket=tcp:127.0.0.1:{fastCgiPort}");
            nginx = Start("nginx", $"-p {Folder} -c {Folder}/nginx.conf");
            // The message limit is raised from its default of 65536 bytes so large replies such as
            // picture bytes are accepted.
            Client = new ProcessParamManagerSoapClient(new BasicHttpBinding { MaxReceivedMessageSize = int.MaxValue },
                new EndpointAddress($"http://127.0.0.1:{httpPort}/ProcessParamManager.asmx"));
            // If the site never answers, Dispose stops the processes and database first. No caller
            // ever gets an object whose constructor threw, so nothing else would dispose it.
            try { WaitForService(httpPort); }
            catch { Dispose(); throw; }
        }

        public Database Database { get; } = new Database();

        /// <summary>Calls Op through the client's event-based API (OpAsync, then OpCompleted) and returns its event arguments.</summary>
        public T Call<T>(string op, params object[] args) where T : AsyncCompletedEventArgs
        {
            // Each call gets its own Waiter, so concurrent results can't mix.
            var waiter = new Waiter();
            var completed = typeof(ProcessParamManagerSoapClient).GetEvent(op + "Completed");
            // On takes AsyncCompletedEventArgs, so it can bind to any Completed handler whose
            // argument type derives from it.
            var handler = Delegate.CreateDelegate(completed.EventHandlerType, waiter, typeof(Waiter).GetMethod(nameof(Waiter.On)));
            completed.AddEventHandler(Client, handler);
            try
            {
                // The overload is matched on the arguments' exact runtime types: an int must be
                // passed as int, a bool as bool, and a null argument fails in GetType.
                typeof(ProcessParamManagerSoapClient).GetMethod(op + "Async", args.Select(a => a.GetType()).ToArray()).Invoke(Client, args);
                // After 60 s without the event the test fails. The finally block unhooks the
                // handler so later calls on the shared Client don't reach this waiter.
                Assert.True(waiter.Done.Wait(TimeSpan.FromSeconds(60)), op + " did not complete");
            }
            finally { completed.RemoveEventHandler(Client, handler); }
            return (T)waiter.Args;
        }

        /// <summary>The Result of an operation, raising its fault if it had one.</summary>
        public string Result(string op, params object[] args)
        {
            var e = Call<AsyncCompletedEventArgs>(op, args);
            // A faulted call makes the Result getter throw. Reflection wraps that in
            // TargetInvocationException, so the inner fault is rethrown instead.
            try { return (string)e.GetType().GetProperty("Result").GetValue(e); }
            catch (System.Reflection.TargetInvocationException ex) { throw ex.InnerException; }
        }

        class Waiter
        {
            public readonly ManualResetEventSlim Done = new ManualResetEventSlim();
            public AsyncCompletedEventArgs Args;
            public void On(object sender, AsyncCompletedEventArgs e) { Args = e; Done.Set(); }
        }

        void WaitForService(int port)
        {
            // Tries 120 times at 500 ms, about a minute. A WebException, such as a refused
            // connection or an nginx error before FastCGI is up, just means retry.
            for (int i = 0; i < 120; i++)
            {
                try
                {
                    using (var web = new WebClient())
                        if (web.DownloadString($"http://127.0.0.1:{port}/ProcessParamManager.asmx?wsdl").Contains("ProcessParamManager")) return;
                }
                catch (WebException) { }
                Thread.Sleep(500);
            }
            throw new InvalidOperationException("the site did not answer; see " + Folder);
        }

        Process Start(string file, string arguments)
        {
            var start = new ProcessStartInfo(file, arguments) { UseShellExecute = false, WorkingDirectory = Folder, RedirectStandardOutput = true, RedirectStandardError = true };
            var process = Process.Start(start);
            // Empty handlers with asynchronous reads drain the pipes so a chatty process can't
            // block on a full one.
            process.OutputDataReceived += (s, e) => { };
            process.ErrorDataReceived += (s, e) => { };
            process.BeginOutputReadLine();
            process.BeginErrorReadLine();
            return process;
        }

        public void Dispose()
        {
            // Abort doesn't wait on the channel; any failure is ignored.
            try { Client.Abort(); } catch { }
            // The same prefix and config let "-s stop" find the running nginx through its pid
            // file. Each wait is capped at 10 s.
            using (var stop = Process.Start(new ProcessStartInfo("nginx", $"-p {Folder} -c {Folder}/nginx.conf -s stop") { UseShellExecute = false })) stop.WaitForExit(10000);
            nginx.WaitForExit(10000);
            if (!fastCgi.HasExited) fastCgi.Kill();
            Database.Dispose();
            try { Directory.Delete(Folder, true); } catch { }
        }

        public static int FreePort()
        {
            // Port 0 lets the system choose a free port. The listener is then stopped so the port
            // can be handed to another process.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        static string RepoRoot([CallerFilePath] string file = "") => Path.GetFullPath(Path.Combine(Path.GetDirectoryName(file), "../.."));
    }

    [CollectionDefinition("site")]
    public class SiteCollection : ICollectionFixture<ServedSite> { }
}
