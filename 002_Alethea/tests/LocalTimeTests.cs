/*
 * Checks LocalTime against a local server process: xUnit makes a fresh instance per test, so each
 * test starts its own server with TZ set to Asia/Kolkata, and Dispose kills it. Answers are
 * checked against the time computed here in the zone they name, so an answer given in the server's
 * own zone fails.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.Web.Services.Protocols;
using Xunit;

namespace Alethea
{
    // LocalTime against the stand-in in stubs/TimeServices, whose own zone is not UTC.
    public class LocalTimeTests : IDisposable
    {
        readonly Process server;
        readonly LocalTime service = new LocalTime();

        public LocalTimeTests()
        {
            server = TimeServices.Server.Start("Asia/Kolkata", out string url);
            service.Url = url + "webservices/LocalTime.asmx";
        }

        public void Dispose() => server.Kill();

        static void AssertNowIn(string zoneId, string answer)
        {
            Assert.EndsWith(" " + zoneId, answer);
            // The first 19 characters are the yyyy-MM-dd HH:mm:ss part, and the zone id follows
            // after a space.
            DateTime time = DateTime.ParseExact(answer.Substring(0, 19), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            DateTime now = TimeZoneInfo.ConvertTimeFromUtc(DateTime.UtcNow, TimeZoneInfo.FindSystemTimeZoneById(zoneId));
            // The range of 0 to 5 seconds allows for the time since the answer was made, but
            // rejects an answer that is ahead of now.
            Assert.InRange((now - time).TotalSeconds, 0, 5);
        }

        [Fact]
        public void ZipCodesGiveTheTimeNowInTheirZone()
        {
            AssertNowIn("America/New_York", service.LocalTimeByZipCode("10001"));
            AssertNowIn("America/Los_Angeles", service.LocalTimeByZipCode("90001"));
            AssertNowIn("America/New_York", service.EndLocalTimeByZipCode(service.BeginLocalTimeByZipCode("10001", null, null)));
        }

        [Fact]
        public void UnknownZipCodeIsAFault()
        {
            IAsyncResult call = service.BeginLocalTimeByZipCode("00000", null, null);
            // The prefix 000 falls below every row of the server's ZIP table, so the server
            // faults, and End raises that fault as a SoapException whose message names the code.
            Assert.Contains("00000", Assert.Throws<SoapException>(() => service.EndLocalTimeByZipCode(call)).Message);
        }
    }
}
