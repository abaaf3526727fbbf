/*
 * Exercises the booking web service end to end through the shared ServedSite fixture. Each test
 * puts users, groups, periods or deals straight into the database through site.Database. It then
 * drives service operations by name with site.Result and reads their XML answers back with Rows.
 * Reservations come from CreateProcess and placements from UpdateRazm, using the XML that
 * NewReservation and Placement build. Later steps depend on the ids those calls return.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using Xunit;

namespace Booking.Tests
{
    /// <summary>
    /// The "site" collection makes xUnit give every class in it the same ServedSite instance and
    /// keeps those classes from running in parallel with one another.
    /// </summary>
    [Collection("site")]
    public class BookingTests
    {
        /// <summary>
        /// Rayon is one of the districts LookUps expects RetrieveDistrict to list for Tip, and
        /// Format is one of the formats RetrieveFormat lists.
        /// </summary>
        const string Kazan = "Казань", Tip = "Стенд в подъезде", Rayon = "Вахитовский", Format = "A4";
        readonly ServedSite site;
        public BookingTests(ServedSite site) => this.site = site;

        /// <summary>
        /// Returns the child elements of the answer's root, one per row. An empty root gives an
        /// empty array, which the Assert.Empty checks rely on.
        /// </summary>
        XElement[] Rows(string op, params object[] args) => XDocument.Parse(site.Result(op, args)).Root.Elements().ToArray();

        /// <summary>
        /// Answers the new reservation's id as text. The "1" becomes its TipBroni, which the first
        /// listing in Reservations expects.
        /// </summary>
        string NewReservation(int user, string name) =>
            site.Result("CreateProcess", $"<Bron><Name>{name}</Name><Gorod>{Kazan}</Gorod><UserID>{user}</UserID></Bron>", "1");

        /// <summary>
        /// Builds one UpdateRazm payload. Id "-1" adds a placement and an existing id changes it.
        /// Parent ties it to a reservation, stend is the stand list, and deleted optionally names
        /// placement ids to drop in the same call.
        /// </summary>
        static string Placement(string id, string parent, long period, string rayon, string stend, string deleted = "") =>
            $"<Razm><OneRazm><Tip>{Tip}</Tip><District>{rayon}</District><Format>{Format}</Format><Period>{period}</Period>" +
            $"<IDRazm>{id}</IDRazm><Parent>{parent}</Parent>{stend}{deleted}</OneRazm></Razm>";

        // Reservations: a user's reservation is made, listed, changed, its placements confirmed, its deal marked deleted, and removed.
        [Fact]
        public void Reservations()
        {
            int user = site.Database.User("Иванов", "Сотрудники города Казань (Центральный Офис)");
            // The period starts 10 days ahead, so it is still to come when the placement is made.
            long period = site.Database.Period("Май", DateTime.Today.AddDays(10));
            string id = NewReservation(user, "Весна");
            // A non-numeric answer fails here with the answer in the message. The parsed bron is
            // the key Database.Deal needs later.
            Assert.True(int.TryParse(id, out int bron), "CreateProcess answered " + id);

            // Assert.Single also proves the fresh user has no other reservation. The five fields
            // are compared in order.
            var listed = Assert.Single(Rows("RetrieveBron", user.ToString()));
            Assert.Equal(new[] { id, "Весна", Kazan, "1", user.ToString() },
                new[] { "ID", "Name", "Gorod", "TipBroni", "UserID" }.Select(n => (string)listed.Element(n)));

            // Re-listing afterwards proves the new type "2" was stored.
            site.Result("UpdateProcess", id, "2");
            Assert.Equal("2", (string)Assert.Single(Rows("RetrieveBron", user.ToString())).Element("TipBroni"));

            site.Result("UpdateRazm", Placement("-1", id, period, Rayon, "<Stend><Item>7</Item></Stend>"));
            Assert.Equal("False", (string)Assert.Single(Rows("RetrieveRazm", id)).Element("IsConform"));
            // SetConform names no placement: it reaches this one because city, district, type and
            // period all match what Placement wrote.
            site.Result("SetConform", Kazan, Rayon, Tip, period.ToString());
            Assert.Equal("True", (string)Assert.Single(Rows("RetrieveRazm", id)).Element("IsConform"));

            long deal = site.Database.Deal(bron);
            // The cast matters because Call picks the Async overload by the arguments' runtime
            // types.
            Assert.Equal(deal.ToString(), (string)Assert.Single(Rows("RetrieveProcess", (int)deal)).Element("ID"));
            // DeleteProcess gets the reservation id. DealDeleted returns true only if the deal row
            // is still there with IsDeleted set.
            site.Result("DeleteProcess", id);
            Assert.True(site.Database.DealDeleted(deal));

            // Both lists come back empty afterwards, so the reservation and its placements go
            // together.
            site.Result("DeleteBronRazm", id);
            Assert.Empty(Rows("RetrieveBron", user.ToString()));
            Assert.Empty(Rows("RetrieveRazm", id));
        }

        // The look-ups: the document host's settings, a user's city and roles, a city's districts, types and formats,
        // and the periods still to come (an administrator also sees those begun in the last 30 days).
        [Fact]
        public void LookUps()
        {
            // These are the appSettings ServedSite writes into web.config.
            var host = XDocument.Parse(site.Result("GetHost")).Root;
            Assert.Equal($"http://127.0.0.1:{site.DocumentHostPort}/", (string)host.Element("HostElma"));
            Assert.Equal("test-token", (string)host.Element("ApplicationToken"));

            int admin = site.Database.User("Петров", "Сотрудники города Казань (КАЗГОРЖИЛРЕКЛАМА)", "Администраторы сайта бронирования");
            var user = Assert.Single(Rows("RetrieveUser", admin.ToString()));
            Assert.Equal(new[] { "Петров", Kazan, "True", "False" },
                new[] { "FullName", "Gorod", "IsAdmin", "IsROP" }.Select(n => (string)user.Element(n)));

            // Districts with a stand of the type, the social ones last.
            Assert.Equal(new[] { "Приволжский", "Советский", "Вахитовский" }, Rows("RetrieveDistrict", 1, Tip).Select(d => (string)d.Element("Rayony")));
            Assert.Empty(Rows("RetrieveDistrict", 1, "Лифт"));
            Assert.Equal(new[] { Tip, "Лифт" }, Rows("RetrieveTip", 2).Select(t => (string)t.Element("Tip")));
            Assert.Equal(new[] { "A4", "A5", "A6" }, Rows("RetrieveFormat", 7).Select(f => (string)f.Element("Format")));

            // The first period starts 40 days ahead. The second began 10 days ago and runs 30
            // days, so only the administrator's listing should include it.
            long coming = site.Database.Period("Июнь", DateTime.Today.AddDays(40));
            long begun = site.Database.Period("Апрель", DateTime.Today.AddDays(-10));
            // The argument is the administrator flag.
            var forUser = Rows("RetrievePeriod", false).Select(p => long.Parse((string)p.Element("ID"))).ToArray();
            var forAdmin = Rows("RetrievePeriod", true).Select(p => long.Parse((string)p.Element("ID"))).ToArray();
            Assert.Contains(coming, forUser);
            Assert.DoesNotContain(begun, forUser);
            Assert.Contains(begun, forAdmin);
        }

        // Placements of a reservation: added, listed with their period and booker, changed, found by the filter,
        // and removed (by an empty stand list, or by naming them as deleted).
        [Fact]
        public void Placements()
        {
            int user = site.Database.User("Сидоров", "Сотрудники города Казань (Центральный Офис)");
            long period = site.Database.Period("Июль", DateTime.Today.AddDays(70));
            string id = NewReservation(user, "Лето");
            // Each call with id "-1" answers the new placement's id.
            string first = site.Result("UpdateRazm", Placement("-1", id, period, Rayon, "<Stend><Item>7</Item></Stend>"));
            string second = site.Result("UpdateRazm", Placement("-1", id, period, "Советский", "<Stend><Item>9</Item></Stend>"));

            var listed = Rows("RetrieveRazm", id);
            // The listing comes newest first, so the second placement precedes the first.
            Assert.Equal(new[] { second, first }, listed.Select(r => (string)r.Element("ID")));
            // listed[1] is the first placement. Its row carries the period, reservation and user
            // names joined to it.
            Assert.Equal(new[] { Rayon, Tip, Format, "Июль", "Лето", "Сидоров", id },
                new[] { "Rayon", "Tip", "Format", "PeriodName", "BronName", "UserFIO", "Parent" }.Select(n => (string)listed[1].Element(n)));

            // Changing a placement keeps its id and replaces both its district and its stands.
            site.Result("UpdateRazm", Placement(first, id, period, "Приволжский", "<Stend><Item>8</Item></Stend>"));
            var changed = Rows("RetrieveRazmFilter", Kazan, period.ToString(), Tip).Single(r => (string)r.Element("ID") == first);
            Assert.Equal("Приволжский", (string)changed.Element("Rayon"));
            Assert.Equal("8", (string)changed.Element("MarkStend").Element("Stend").Element("Item"));
            // A type with no placements gives no rows.
            Assert.Empty(Rows("RetrieveRazmFilter", Kazan, period.ToString(), "Щит"));

            // The Deleted list drops the second placement in the same call that keeps the first.
            site.Result("UpdateRazm", Placement(first, id, period, "Приволжский", "<Stend><Item>8</Item></Stend>", $"<Deleted><Id>{second}</Id></Deleted>"));
            Assert.Equal(new[] { first }, Rows("RetrieveRazm", id).Select(r => (string)r.Element("ID")));
            // An empty stand list removes the placement itself.
            site.Result("UpdateRazm", Placement(first, id, period, "Приволжский", "<Stend />"));
            Assert.Empty(Rows("RetrieveRazm", id));
        }
    }
}
