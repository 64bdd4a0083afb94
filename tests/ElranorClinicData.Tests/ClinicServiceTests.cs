/*
 * Runs the appointment attending and owner SMS services against the test database. Each test first
 * inserts its rows through ClinicDb.Insert. Service then registers a ClinicSetting built from a
 * dictionary and registers the default services. Only after that does it resolve the requested
 * interface, so each resolved service uses the settings given to that call.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Elranor.Clinic.Core.Models;
using Elranor.Clinic.Core.Services;
using Xunit;
using static Elranor.Clinic.Data.Tests.ClinicDb;

namespace Elranor.Clinic.Data.Tests
{
    [Collection("ClinicDb")]
    public class ClinicServiceTests
    {
        /// <summary>
        /// Settings and default services are registered again on every call, so one test can
        /// resolve the same service twice with different settings.
        /// </summary>
        private static T Service<T>(Dictionary<string, object> settings)
        {
            Use();
            JS.Core.Global.Sl.Register(new ClinicSetting(settings, CultureInfo.InvariantCulture), true);
            Elranor.Clinic.Core.Global.RegisterDefaultServices();
            return JS.Core.Global.Sl.Get<T>();
        }

        private static string Label(int id) => (string)JS.Core.Global.Storage.GetObject("select LabelName from Appointments where UniqueID = @p0", new Dictionary<string, object> { { "@p0", id } });

        [Fact]
        public void AttendRelabelsAppointmentsWithoutActivityOfTheirDoctor()
        {
            Use();
            Insert("insert into AppType (AppTypeTxt, Type) values (N'Not attended', 'NotAttend')");
            Insert("insert into AppType (AppTypeTxt, Type) values (N'Unconfirmed', 'UnConv')");
            var now = DateTime.Now;
            // Each appointment belongs to Dr A, starts hoursAgo before now, and is labelled
            // Unconfirmed. Visit records its date and its time of day in separate columns.
            int Appointment(int cust, double hoursAgo) => Insert("insert into Appointments (StartDate, DrName, CustID, LabelName) values (@p0, 'Dr A', @p1, N'Unconfirmed')", now.AddHours(-hoursAgo), cust);
            void Visit(string dr, int cust, double hoursAgo) => Insert("insert into VisitData (UserName, CustID, Date, Time) values (@p0, @p1, @p2, @p3)", dr, cust, now.AddHours(-hoursAgo).Date, now.AddHours(-hoursAgo).TimeOfDay);

            // With a 2-hour setting, the test expects these results. A visit by Dr A 4 hours ago
            // keeps a 5-hour-old appointment Unconfirmed. No visit, a visit by another doctor, or
            // a Dr A visit only 1 hour ago gets it relabelled. Appointments 1 hour or 30 hours old
            // are left alone.
            var idle = Appointment(1, 5);
            var visited = Appointment(2, 5); Visit("Dr A", 2, 4);
            var otherDoctor = Appointment(3, 5); Visit("Dr B", 3, 4);
            var visitAfterWindow = Appointment(4, 5); Visit("Dr A", 4, 1);
            var tooRecent = Appointment(5, 1);
            var tooOld = Appointment(6, 30);

            var off = new Dictionary<string, object> { { "SetAppointmentDialog_AutoNotAttendEnb", "False" }, { "SetAppointmentDialog_AutoNotAttendHours", "2" } };
            // When the setting is disabled, Attend changes nothing and returns 0. When it is
            // enabled, it returns 3, the number of appointments relabelled.
            Assert.Equal(0, Service<IAppointmentAttendingService>(off).Attend());
            var on = new Dictionary<string, object> { { "SetAppointmentDialog_AutoNotAttendEnb", "True" }, { "SetAppointmentDialog_AutoNotAttendHours", "2" } };
            Assert.Equal(3, Service<IAppointmentAttendingService>(on).Attend());

            foreach (var id in new[] { idle, otherDoctor, visitAfterWindow }) Assert.Equal("Not attended", Label(id));
            foreach (var id in new[] { visited, tooRecent, tooOld }) Assert.Equal("Unconfirmed", Label(id));
        }

        [Fact]
        public void OwnerMessageSumsIncomeAndExpensesOfTheWindowPerDoctor()
        {
            Use();
            var day = new DateTime(2026, 1, 10);
            var sara = Insert("insert into Drs (DrNmae) values (N'Sara Ali')");
            var omar = Insert("insert into Drs (DrNmae) values (N'Omar')");
            void Pay(int dr, decimal value, string type, DateTime at) => Insert("insert into A1_payments (DrID, Value, Type, Date) values (@p0, @p1, @p2, @p3)", dr, value, type, at);
            // The window runs from 08:00 to 20:00 of day, so the next-day payment of 1000 and the
            // next-day expense of 500 fall outside it.
            Pay(sara, 300, "CASH", day.AddHours(9));
            Pay(sara, 200, "BANK", day.AddHours(10));
            Pay(omar, 100, "CASH", day.AddHours(11));
            Pay(omar, -50, "CASH", day.AddHours(12));
            Pay(omar, 1000, "CASH", day.AddDays(1));
            Insert("insert into A1_Expenses (Value, Date, Time) values (120, @p0, '10:00')", day);
            Insert("insert into A1_Expenses (Value, Date, Time) values (500, @p0, '10:00')", day.AddDays(1));

            // The first template line takes the totals. The line between asterisks repeats once
            // per doctor, with cc2 replaced by the name and cc3 by that doctor's sum.
            var template = "Income yy1 cash yy2 bank yy3 count yy4 returns ya1 expenses xx5 net xx6\n*cc2 cc3*";
            var message = Service<ISMSOwnerService>(new Dictionary<string, object> { { "SetOwnerSms_Txt", template } }).GetMessage(day.AddHours(8), day.AddHours(20));

            var lines = message.Split(new[] { "\n", "\r\n" }, StringSplitOptions.None);
            // Income 550 = 300 + 200 + 100 − 50. Cash 350 = 300 + 100 − 50. The count is 4,
            // returns are −50, expenses are 120, and net 430 = 550 − 120.
            Assert.Equal("Income 550.00 cash 350.00 bank 200.00 count 4 returns -50.00 expenses 120.00 net 430.00", lines[0]);
            // The second doctor's sum is 100 − 50 = 50 and the first's is 300 + 200 = 500. The
            // lines are sorted because the test does not fix the doctor order.
            Assert.Equal(new[] { "Omar 50.00", "Sara 500.00" }, new[] { lines[1], lines[2] }.OrderBy(l => l));

            // A template whose per-doctor block has no closing asterisk makes GetMessage return
            // "Error" instead of a message.
            var broken = Service<ISMSOwnerService>(new Dictionary<string, object> { { "SetOwnerSms_Txt", "Income yy1 *cc3" } }).GetMessage(day, day.AddDays(1));
            Assert.Equal("Error", broken);
        }
    }
}
