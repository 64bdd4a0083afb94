using System;
using System.Collections.Generic;
using System.Linq;
using JS.Core;

using Elranor.Clinic.Core.Models;



namespace Elranor.Clinic.Core.Services
{
    public class AppointmentAttendingService: IAppointmentAttendingService
    {
        /// <summary>
        /// Relabels overdue scheduled appointments as the NotAttend label and returns the number of
        /// rows the update reports; returns 0 without touching the database when the feature is
        /// off.
        /// </summary>
        public int Attend()
        {
            //Get Setting
            bool isAutoNotAttendEnb = false;
            // Used only when the AutoNotAttendHours setting is absent; a stored value replaces it.
            int aHours = 12;
            var setting = JS.Core.Global.Sl.Get<ClinicSetting>();
            if (setting.SettingDictionary.ContainsKey("SetAppointmentDialog_AutoNotAttendEnb"))
                isAutoNotAttendEnb = Convert.ToBoolean(setting.SettingDictionary["SetAppointmentDialog_AutoNotAttendEnb"]);

            if (setting.SettingDictionary.ContainsKey("SetAppointmentDialog_AutoNotAttendHours"))
                aHours = Convert.ToInt32(setting.SettingDictionary["SetAppointmentDialog_AutoNotAttendHours"]);


            // Zero hours would make the grace window empty, so it is treated the same as disabled.
            if (isAutoNotAttendEnb == false || aHours == 0)
                return 0;
            //Get NotAttend label
            string aNotAttendName = (string)JS.Core.Global.Storage.GetObject("Select AppTypeTxt " +
                                                                              " From AppType " +
                                                                              "Where [Type] = 'NotAttend'");


            System.Collections.Generic.Dictionary<string, object> parms = new System.Collections.Generic.Dictionary<string, object>();
            // The same hour count sets both how long after StartDate activity is searched for and
            // how old an appointment must be before it is checked.
            parms.Add("@Hours", aHours);
            parms.Add("@LabelName", aNotAttendName);

            // An appointment is relabelled only when its label type is UnConv or Conv, it started
            // within the last day (one more day for each full 24 of @Hours, so that 24 hours or
            // more still leave a window), more than @Hours have passed since its start, and the seven
            // counts of visits, events, invoices, payments, prescriptions, waiting entries and
            // reports for the same doctor and patient between StartDate and StartDate plus @Hours
            // add up to zero. For example, with 12 hours an appointment at 08:00 is checked only
            // after 20:00 and counts activity from 08:00 to 20:00.
            string UpdateSqlString = @"
Update Appointments 
set LabelName = @LabelName
Where UniqueID in (

	Select Temp.UniqueID From (

		Select(
			select Count(*)  
			From VisitData a1 
			where a1.UserName = Appointments.DrName
			and  CAST(a1.Date AS DATETIME) + CAST(isnull(a1.Time,'') AS DATETIME ) between  Appointments.StartDate and DATEADD(HOUR, @Hours, Appointments.StartDate)
			and a1.CustID = Appointments.CustID )  

			+

			(select Count(*)  
			from ThtEvents a2 
			where a2.[User] = Appointments.DrName 
			and CAST(a2.Date AS DATETIME) + CAST(isnull(a2.Time,'') AS DATETIME ) between Appointments.StartDate and DATEADD(HOUR, @Hours, Appointments.StartDate)
			and a2.PatId = Appointments.CustID) 
	
			+

			(select Count(*)  
			from A1_Invoces a3 
			where a3.DrName = Appointments.DrName 
			and a3.Date between Appointments.StartDate and DATEADD(HOUR, @Hours, Appointments.StartDate)
			and a3.CustID = Appointments.CustID)

			+

			(select Count(*)  
			from A1_payments a0 Left Join A1_Invoces as aa on a0.OrderID = aa.ID
			where a0.DrName = Appointments.DrName 
			and a0.Date between Appointments.StartDate and DATEADD(HOUR, @Hours, Appointments.StartDate)
			and aa.CustID = Appointments.CustID)

			+

			(select Count(*)  
			from Prescription a4 
			where a4.[User] = Appointments.DrName 
			and CAST(a4.Date AS DATETIME) + CAST(isnull(a4.Time,'') AS DATETIME) between Appointments.StartDate and DATEADD(HOUR, @Hours, Appointments.StartDate)
			and a4.PatID = Appointments.CustID)

			+

			(select Count(*)  
			from AppointmentsWatting a5 
			where a5.DrName = Appointments.DrName 
			and a5.RegDate between Appointments.StartDate and DATEADD(HOUR, @Hours, Appointments.StartDate)
			and a5.PatID = Appointments.CustID)

			+

			(select Count(*)  
			from MedicRep a6 
			where a6.Dr = Appointments.DrName 
			and CAST(a6.Date AS DATETIME) + CAST(isnull(a6.Time,'') AS DATETIME) between Appointments.StartDate and DATEADD(HOUR, @Hours, Appointments.StartDate)
			and a6.PatID = Appointments.CustID)

			as ActionCount

		,AppType.Type as AppType,Appointments.*

		From Appointments Left Join AppType on Appointments.LabelName = AppType.AppTypeTxt

		Where 

		(AppType.Type in ('UnConv','Conv')) 
		and (StartDate between DATEADD(DAY,-1 - @Hours / 24, GetDate()) and GetDate())
		and GetDate() > DATEADD(Hour,@Hours, StartDate)

		) as Temp

	Where Temp.ActionCount = 0
)
";
            return JS.Core.Global.Storage.Update(UpdateSqlString, parms);
        }
    }
}
