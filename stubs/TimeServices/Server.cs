// Stand-in for the two SOAP time services that Alethea.LocalTime (LocalTime.asmx) and
// PelsaNia.ServerTime (servertime.asmx) call, which can't be reached from here. It answers their
// SOAP 1.1 document/literal requests on this machine, chosen by the SOAPAction header.
using System;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Xml;
using System.Xml.Linq;

namespace TimeServices
{
    public static class Server
    {
        const string Alethea = "http://www.alethea.net/webservices/";
        const string PelsaNia = "http://services.pelsania.com";
        static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";

        // The first three digits of a ZIP code, and the time zone of where they lead.
        static readonly (int First, int Last, string Zone)[] ZipZones =
        {
            (6, 9, "America/Puerto_Rico"),      // Puerto Rico, Virgin Islands
            (10, 349, "America/New_York"),      // New England to Florida, DC among them
            (350, 372, "America/Chicago"),      // Alabama, Middle Tennessee
            (373, 379, "America/New_York"),     // East Tennessee
            (380, 397, "America/Chicago"),      // West Tennessee, Mississippi
            (400, 499, "America/New_York"),     // Kentucky, Ohio, Indiana, Michigan
            (500, 588, "America/Chicago"),      // Iowa, Wisconsin, Minnesota, the Dakotas
            (590, 599, "America/Denver"),       // Montana
            (600, 797, "America/Chicago"),      // Illinois to Texas
            (798, 847, "America/Denver"),       // El Paso, Colorado, Wyoming, Idaho, Utah
            (850, 865, "America/Phoenix"),      // Arizona
            (870, 884, "America/Denver"),       // New Mexico
            (889, 961, "America/Los_Angeles"),  // Nevada, California
            (967, 968, "Pacific/Honolulu"),     // Hawaii
            (970, 994, "America/Los_Angeles"),  // Oregon, Washington
            (995, 999, "America/Anchorage"),    // Alaska
        };

        public static void Main(string[] args)
        {
            var listener = new HttpListener();
            listener.Prefixes.Add(args.Length > 0 ? args[0] : "http://127.0.0.1:8080/");
            listener.Start();
            Console.WriteLine("Listening on " + listener.Prefixes.First());
            while (true)
                Answer(listener.GetContext());
        }

        /// <summary>Starts this server as its own process on a free loopback port, with TZ set to
        /// timeZone, once it listens; the caller stops it with Kill.</summary>
        public static Process Start(string timeZone, out string url)
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            url = "http://127.0.0.1:" + ((IPEndPoint)probe.LocalEndpoint).Port + "/";
            probe.Stop();
            var info = new ProcessStartInfo("mono", "\"" + typeof(Server).Assembly.Location + "\" " + url)
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
            };
            info.EnvironmentVariables["TZ"] = timeZone;
            var process = Process.Start(info);
            process.StandardOutput.ReadLine();
            return process;
        }

        static void Answer(HttpListenerContext context)
        {
            XElement body;
            try
            {
                string action = (context.Request.Headers["SOAPAction"] ?? "").Trim('"');
                XElement request = XDocument.Load(context.Request.InputStream).Root.Element(Soap + "Body").Elements().First();
                string result = Call(context.Request.Url.AbsolutePath, action, request);
                // The wrapped reply: <{Method}Response><{Method}Result>, in the request's namespace.
                XNamespace ns = request.Name.Namespace;
                string method = request.Name.LocalName;
                body = new XElement(ns + (method + "Response"), new XElement(ns + (method + "Result"), result));
            }
            catch (Exception e)
            {
                // A fault of the body carries a detail element; without one it reads as a header's.
                context.Response.StatusCode = 500;
                body = new XElement(Soap + "Fault", new XElement("faultcode", "soap:Client"), new XElement("faultstring", e.Message), new XElement("detail"));
            }
            var envelope = new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap), new XElement(Soap + "Body", body));
            byte[] bytes = Encoding.UTF8.GetBytes(envelope.ToString(SaveOptions.DisableFormatting));
            context.Response.ContentType = "text/xml; charset=utf-8";
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
        }

        static string Call(string path, string action, XElement request)
        {
            if (path.Equals("/webservices/LocalTime.asmx", StringComparison.OrdinalIgnoreCase) && action == Alethea + "LocalTimeByZipCode")
                return LocalTimeByZipCode((string)request.Element(XName.Get("zipCode", Alethea)));
            if (path.Equals("/vsm/timeservice/servertime.asmx", StringComparison.OrdinalIgnoreCase) && action.StartsWith(PelsaNia + "/Get"))
            {
                // GetUTC... or GetLocal..., then the form: "", Serial, Int or Dts.
                string form = action.Substring(PelsaNia.Length + 4);
                DateTime now = DateTime.UtcNow;
                if (form.StartsWith("Local"))
                {
                    now = TimeZoneInfo.ConvertTimeFromUtc(now, TimeZoneInfo.Local);
                    form = form.Substring(5);
                }
                else
                    form = form.StartsWith("UTC") ? form.Substring(3) : null;
                switch (form)
                {
                    case "": return now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
                    case "Serial": return XmlConvert.ToString(now.ToOADate());
                    case "Int": return XmlConvert.ToString((long)(now - new DateTime(1970, 1, 1)).TotalSeconds);
                    case "Dts": return now.ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture);
                }
            }
            throw new ArgumentException("Unknown SOAPAction " + action + " at " + path);
        }

        static string LocalTimeByZipCode(string zipCode)
        {
            int prefix = zipCode != null && zipCode.Length == 5 && zipCode.All(c => c >= '0' && c <= '9') ? int.Parse(zipCode.Substring(0, 3)) : -1;
            string zoneId = ZipZones.FirstOrDefault(row => prefix >= row.First && prefix <= row.Last).Zone;
            if (zoneId == null)
                throw new ArgumentException("Unknown ZIP code: " + zipCode);
            var zone = TimeZoneInfo.FindSystemTimeZoneById(zoneId);
            return TimeZoneInfo.ConvertTimeFromUtc(DateTime.UtcNow, zone).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) + " " + zone.Id;
        }
    }
}
