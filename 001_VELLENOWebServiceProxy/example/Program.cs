// Example: books a placement through the client library 001 (its event-based XxxAsync/XxxCompleted API), against
// the booking service served by the site. The service's address is the endpoint in BookingExample.exe.config.
using System;
using System.ComponentModel;
using System.Threading;
using VELLENO.WebServiceProxy;

static class Program
{
    /// <summary>
    /// Signals one finished call: each Completed sets it, and each Show waits on it once. Every
    /// XxxAsync call must be followed by exactly one Show before the next call starts, or results
    /// get paired with the wrong call.
    /// </summary>
    static readonly AutoResetEvent done = new AutoResetEvent(false);
    /// <summary>
    /// Arguments of the most recent completed call, whatever its operation; Show casts them to the
    /// type it expects.
    /// </summary>
    static AsyncCompletedEventArgs last;

    /// <summary>
    /// One handler serves every operation. It stores the arguments before Set, so the waiting Show
    /// sees them once it wakes.
    /// </summary>
    static void Completed(object sender, AsyncCompletedEventArgs e) { last = e; done.Set(); }

    /// <summary>Waits for the call just started and prints what came back (or the fault).</summary>
    static string Show<T>(string call, Func<T, string> result) where T : AsyncCompletedEventArgs
    {
        // Blocks the main thread until the handler fires; the event resets itself on release,
        // ready for the next call.
        done.WaitOne();
        string text;
        // The generated Result getters call RaiseExceptionIfNecessary, so a faulted or cancelled
        // call throws here. Only the first line of the inner message (or the outer one if there is
        // none) is printed and returned as "fault: ...".
        try { text = result((T)last); }
        catch (Exception ex) { text = "fault: " + (ex.InnerException ?? ex).Message.Split('\n')[0]; }
        Console.WriteLine(call + " -> " + text);
        return text;
    }

    /// <summary>A small PNG picture (a stand's sketch).</summary>
    static byte[] Picture()
    {
        // The 24 by 16 rectangle drawn at (4, 4) leaves a 4-pixel white border on each side of the
        // 32 by 24 bitmap: 4 + 24 + 4 = 32 and 4 + 16 + 4 = 24.
        using (var bitmap = new System.Drawing.Bitmap(32, 24))
        using (var g = System.Drawing.Graphics.FromImage(bitmap))
        using (var stream = new System.IO.MemoryStream())
        {
            g.Clear(System.Drawing.Color.White);
            g.FillRectangle(System.Drawing.Brushes.SteelBlue, 4, 4, 24, 16);
            bitmap.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
            return stream.ToArray();
        }
    }

    static int Main()
    {
        var client = new ProcessParamManagerSoapClient();
        Console.WriteLine("service: " + client.Endpoint.Address.Uri);
        // All handlers are attached before the first call, so no completion goes unobserved.
        client.CreateProcessCompleted += Completed; client.GetHostCompleted += Completed; client.UpdateProcessCompleted += Completed;
        client.SetConformCompleted += Completed; client.DeleteBronRazmCompleted += Completed; client.DeleteProcessCompleted += Completed;
        client.GetPictureCompleted += Completed; client.UpdateRazmCompleted += Completed; client.RetrieveProcessCompleted += Completed;
        client.RetrieveUserCompleted += Completed; client.RetrieveRazmCompleted += Completed; client.RetrieveRazmFilterCompleted += Completed;
        client.RetrieveBronCompleted += Completed; client.RetrieveDistrictCompleted += Completed; client.RetrieveTipCompleted += Completed;
        client.RetrieveFormatCompleted += Completed; client.UploadPictureCompleted += Completed; client.RetrievePeriodCompleted += Completed;

        // Look-ups
        client.GetHostAsync();
        // GetHost answers an XML document; its root's HostElma and ApplicationToken elements are
        // passed to UploadPicture later. If the call faults, Show returns "fault: ..." and Parse
        // throws.
        var settings = System.Xml.Linq.XDocument.Parse(Show<GetHostCompletedEventArgs>("GetHost", e => e.Result)).Root;
        const string user = "1", gorod = "Казань";
        const int gorodId = 1;
        client.RetrieveUserAsync(user);
        Show<RetrieveUserCompletedEventArgs>("RetrieveUser(" + user + ")", e => e.Result);
        client.RetrievePeriodAsync(true);
        Show<RetrievePeriodCompletedEventArgs>("RetrievePeriod(admin)", e => e.Result);
        client.RetrieveTipAsync(gorodId);
        Show<RetrieveTipCompletedEventArgs>("RetrieveTip(1)", e => e.Result);
        client.RetrieveFormatAsync(gorodId);
        Show<RetrieveFormatCompletedEventArgs>("RetrieveFormat(1)", e => e.Result);
        const string tip = "Стенд в подъезде", rayon = "Вахитовский", format = "A4", period = "1";
        client.RetrieveDistrictAsync(gorodId, tip);
        Show<RetrieveDistrictCompletedEventArgs>("RetrieveDistrict(1, " + tip + ")", e => e.Result);

        // A reservation and one placement in it
        client.CreateProcessAsync("<Bron><Name>Example booking</Name><Gorod>" + gorod + "</Gorod><UserID>" + user + "</UserID></Bron>", "1");
        // The reservation's id comes back as text. It is passed as a string to most later calls
        // and, parsed, as an int to RetrieveProcess.
        string id = Show<CreateProcessCompletedEventArgs>("CreateProcess", e => e.Result);
        // A "fault: ..." text also fails to parse, so any failure of CreateProcess ends the run
        // with exit code 1.
        if (!int.TryParse(id, out int processId))
        {
            Console.WriteLine("The service made no reservation (it answers \"\" when its database can't be reached).");
            return 1;
        }
        // Template with {0} for the placement id and {1} for the stand value; Parent ties the
        // placement to the reservation just made.
        string razm = "<Razm><OneRazm><Tip>" + tip + "</Tip><District>" + rayon + "</District><Format>" + format + "</Format><Period>" + period +
                      "</Period><IDRazm>{0}</IDRazm><Parent>" + id + "</Parent><Stend><Stend>{1}</Stend></Stend></OneRazm></Razm>";
        // "-1" as the placement id makes a new placement, and the id answered is reused below to
        // change it, with stand 12 becoming 14.
        client.UpdateRazmAsync(string.Format(razm, "-1", "12"));
        string razmId = Show<UpdateRazmCompletedEventArgs>("UpdateRazm(new placement)", e => e.Result);
        client.RetrieveBronAsync(user);
        Show<RetrieveBronCompletedEventArgs>("RetrieveBron(" + user + ")", e => e.Result);
        client.RetrieveRazmAsync(id);
        Show<RetrieveRazmCompletedEventArgs>("RetrieveRazm(" + id + ")", e => e.Result);

        // Changes
        client.UpdateProcessAsync(id, "2");
        Show<UpdateProcessCompletedEventArgs>("UpdateProcess(" + id + ", 2)", e => e.Result);
        client.UpdateRazmAsync(string.Format(razm, razmId, "14"));
        Show<UpdateRazmCompletedEventArgs>("UpdateRazm(" + razmId + ")", e => e.Result);
        client.SetConformAsync(gorod, rayon, tip, period);
        Show<SetConformCompletedEventArgs>("SetConform", e => e.Result);
        client.RetrieveRazmFilterAsync(gorod, period, tip);
        Show<RetrieveRazmFilterCompletedEventArgs>("RetrieveRazmFilter", e => e.Result);
        client.RetrieveProcessAsync(processId);
        Show<RetrieveProcessCompletedEventArgs>("RetrieveProcess(" + id + ")", e => e.Result);
        client.DeleteProcessAsync(id);
        Show<DeleteProcessCompletedEventArgs>("DeleteProcess(" + id + ")", e => e.Result);

        // Pictures: UploadPicture posts a picture to the document host, which answers the file's name; GetPicture reads
        // it back by that name from the host's file folder.
        byte[] picture = Picture();
        client.UploadPictureAsync(picture, (string)settings.Element("HostElma"), (string)settings.Element("ApplicationToken"), "auth");
        string name = Show<UploadPictureCompletedEventArgs>("UploadPicture(" + picture.Length + " bytes)", e => e.Result);
        // Zero is sent as the length, because that member does not drop default values.
        client.GetPictureAsync(name, 0);
        // Compares the returned bytes with the uploaded PNG byte for byte. A null image reports
        // "none" and "not the uploaded bytes".
        Show<GetPictureCompletedEventArgs>("GetPicture(" + name + ")", e => "image " + (e.image == null ? "none" : e.image.Length + " bytes")
            + (e.image != null && System.Linq.Enumerable.SequenceEqual(e.image, picture) ? ", the same bytes as uploaded" : ", not the uploaded bytes"));

        // Delete the reservation with its placements, and list again
        client.DeleteBronRazmAsync(id);
        Show<DeleteBronRazmCompletedEventArgs>("DeleteBronRazm(" + id + ")", e => e.Result);
        client.RetrieveBronAsync(user);
        Show<RetrieveBronCompletedEventArgs>("RetrieveBron(" + user + ")", e => e.Result);
        // The close is started but not waited for before the process returns 0.
        client.CloseAsync();
        return 0;
    }
}
