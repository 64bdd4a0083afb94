// Example for Elranor.Clinic.Data: today's appointments and a customer note through AppContext, then the owner's report SMS text.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Elranor.Clinic.Core.Models;
using Elranor.Clinic.Core.Services;
using Elranor.Clinic.Data;
using JS.Core.Sql;

class Program
{
    static void Main(string[] args)
    {
        var db = args.Length > 0 ? args[0] : "ClinicExample";
        JS.Core.Global.Storage = new SqlHelper(new ConnectionStringInfo(true, "127.0.0.1", db, "elranor", "Elranor.2026"));
        DateTime today = DateTime.Today, tomorrow = today.AddDays(1);
        using (var ctx = new Elranor.Clinic.Data.AppContext())
        {
            Func<List<AppointmentEntity>> todays = () => ctx.Appointments.Where(a => a.StartDate >= today && a.StartDate < tomorrow).OrderBy(a => a.StartDate).ToList();
            var list = todays();
            if (list.Count == 0)
            {
                var dr = ctx.Doctors.FirstOrDefault() ?? ctx.Doctors.Add(new DoctorEntity { DrNmae = "Sara Ali" });
                ctx.SaveChanges();
                ctx.Appointments.Add(new AppointmentEntity { StartDate = today.AddHours(10), EndDate = today.AddHours(10.5), Subject = "Check-up", CustID = 1, CutName = "Omar Hassan", ResourceID = dr.DrID, DrName = dr.DrNmae });
                ctx.SaveChanges();
                list = todays();
            }
            foreach (var a in list)
                Console.WriteLine($"{a.StartDate:HH:mm} {a.CutName} with {a.DrName}: {a.Subject}");
            var note = ctx.CustomerNotes.Add(new CustomerNoteEntity { CustID = list[0].CustID, CustName = list[0].CutName, Titile = "Follow-up", Comment = "Call about the results.", UserName = "example", DateTime = DateTime.Now, Disabled = false });
            ctx.SaveChanges();
            Console.WriteLine($"Saved customer note {note.ID} for {note.CustName}");
        }
        Elranor.Clinic.Core.Global.RegisterDefaultServices();
        JS.Core.Global.Sl.Register(new ClinicSetting(new Dictionary<string, object> { { "SetOwnerSms_Txt", "Report xx1: yy6 appointments, yy7 attended, income yy1\n*cc1: cc6 appointments*" } }, CultureInfo.InvariantCulture), true);
        Console.WriteLine("Owner SMS:\n" + JS.Core.Global.Sl.Get<ISMSOwnerService>().GetMessage(today, tomorrow));
    }
}
