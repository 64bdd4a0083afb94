/*
 * Turns an owner report template, stored in the settings under SetOwnerSms_Txt, into text filled
 * with figures for a date range. GetMessage reads the template and passes it to GetTxt. GetTxt
 * first expands the part between the first two asterisks into one line per doctor through
 * GetDrsSingleLineTxt, then fills the clinic-wide tokens. Every figure comes from a query built by
 * GetSqlString, summed over all doctors or grouped per doctor, and a query runs only when one of
 * its tokens is in the template. All queries share the parameters GetTxt builds from the range and
 * the attended label in ClinicSetting.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using JS.Core;
using System.Data;

using Elranor.Clinic.Core.Models;

namespace Elranor.Clinic.Core.Services
{
    public class SMSOwnerService : ISMSOwnerService
    {

        /// <summary>
        /// Read by Get&lt;ClinicSetting&gt;() when the service is created, so a ClinicSetting must
        /// be registered before then.
        /// </summary>
        private ClinicSetting setting = JS.Core.Global.Sl.Get<ClinicSetting>();


        /// <summary>
        /// An unset template gives an empty string, since GetTxt finds no tokens in it. Any
        /// exception below is returned as the text Error rather than thrown: a failed query, a
        /// doctor ID with no name, or a malformed asterisk pair.
        /// </summary>
        public string GetMessage(DateTime StartDate, DateTime EndDate)
        {
            try
            {
                string DefaultTxt = "";
                if (setting.SettingDictionary.ContainsKey("SetOwnerSms_Txt"))
                    DefaultTxt = (string)setting.SettingDictionary["SetOwnerSms_Txt"];

                return GetTxt(StartDate, EndDate, DefaultTxt);

            }
            catch (Exception)
            { return "Error"; }
        }



        #region Private

        /// <summary>
        /// Works in a fixed order: the doctor section first, then the payment, count, date and
        /// expense tokens over the whole text. Tokens the doctor pass leaves in the expanded lines
        /// are therefore filled here too. When a query returns no table or no row, its tokens stay
        /// in the text unreplaced.
        /// </summary>
        internal string GetTxt(DateTime aStartDate, DateTime aEndDate, string DefaultTxt)
        {
            System.Collections.Generic.Dictionary<string, object> parms = new System.Collections.Generic.Dictionary<string, object>
                    { 
                        {"@StartDateTime", aStartDate} ,
                        {"@EndDateTime", aEndDate } ,
                        {"@AttendAppointment", setting.AttendAppointment }
                    };

            DataTable dtDrs = null;


            string StrTxt = DefaultTxt;

            // Take the template Total yy1 *cc1: cc3*. The slice from the first asterisk to just
            // before the second is *cc1: cc3, and stripping asterisks leaves cc1: cc3. Every
            // occurrence of that text becomes the doctor lines, and the remaining asterisks are
            // then removed.
            if (DefaultTxt.Contains("*"))
            {
                int startIndex = DefaultTxt.IndexOf("*");
                // With a single asterisk this returns -1, so the Substring length is negative and
                // it throws. Two adjacent asterisks give an empty line text, and Replace with an
                // empty search string throws as well.
                int EndIndex = DefaultTxt.IndexOf("*", startIndex + 1);

                string aDrTxt = DefaultTxt.Substring(startIndex, EndIndex - startIndex);
                aDrTxt = aDrTxt.Replace("*", "");

                StrTxt = StrTxt.Replace(aDrTxt, GetDrsSingleLineTxt(parms, DefaultTxt, aDrTxt));
                StrTxt = StrTxt.Replace("*", "");

            }

            // aTotalInCome stays 0 unless the payment query runs, which is why xx6 is in this
            // list. Its income-minus-expenses figure below needs the total even when no yy or ya
            // token is present.
            decimal aTotalInCome = 0;
            if (
                StrTxt.Contains("yy1") ||
                StrTxt.Contains("yy2") ||
                StrTxt.Contains("yy3") ||
                StrTxt.Contains("yy4") ||
                StrTxt.Contains("xx6") ||
                StrTxt.Contains("ya1") ||
                StrTxt.Contains("ya2")
                )
            {


                dtDrs = JS.Core.Global.Storage.GetDataTable(GetSqlString(SQLTypeSingleDr.PaymentInfo, true), parms);
                if (dtDrs != null && dtDrs.Rows.Count > 0)
                {
                    aTotalInCome = (decimal)dtDrs.Rows[0]["Total"];
                    if (StrTxt.Contains("yy1")) StrTxt = StrTxt.Replace("yy1", aTotalInCome.ToString());
                    if (StrTxt.Contains("yy2")) StrTxt = StrTxt.Replace("yy2", dtDrs.Rows[0]["Cash"].ToString());
                    if (StrTxt.Contains("yy3")) StrTxt = StrTxt.Replace("yy3", dtDrs.Rows[0]["BANK"].ToString());
                    if (StrTxt.Contains("yy4")) StrTxt = StrTxt.Replace("yy4", dtDrs.Rows[0]["AllCount"].ToString());
                    if (StrTxt.Contains("ya1")) StrTxt = StrTxt.Replace("ya1", dtDrs.Rows[0]["ReturnValue"].ToString());
                    // ya2 is income before returns. ReturnValue is zero or negative, so a Total of
                    // 900 with a -100 return gives 900 - (-100) = 1000.
                    if (StrTxt.Contains("ya2")) StrTxt = StrTxt.Replace("ya2", (aTotalInCome - (decimal)dtDrs.Rows[0]["ReturnValue"]).ToString());
                }
            }


            // yy5 to yy9 each run their own count query only when present, reusing dtDrs. yy7
            // counts only appointments whose label equals the attended label.
            if (StrTxt.Contains("yy5"))
            {
                dtDrs = JS.Core.Global.Storage.GetDataTable(GetSqlString(SQLTypeSingleDr.WattingCount, true), parms);
                if (dtDrs != null && dtDrs.Rows.Count > 0)
                    StrTxt = StrTxt.Replace("yy5", dtDrs.Rows[0]["count"].ToString());
            }

            if (StrTxt.Contains("yy6"))
            {
                dtDrs = JS.Core.Global.Storage.GetDataTable(GetSqlString(SQLTypeSingleDr.Appointment, true), parms);
                if (dtDrs != null && dtDrs.Rows.Count > 0)
                    StrTxt = StrTxt.Replace("yy6", dtDrs.Rows[0]["count"].ToString());
            }

            if (StrTxt.Contains("yy7"))
            {
                dtDrs = JS.Core.Global.Storage.GetDataTable(GetSqlString(SQLTypeSingleDr.AppointmentAttended, true), parms);
                if (dtDrs != null && dtDrs.Rows.Count > 0)
                    StrTxt = StrTxt.Replace("yy7", dtDrs.Rows[0]["count"].ToString());
            }


            if (StrTxt.Contains("yy8"))
            {
                dtDrs = JS.Core.Global.Storage.GetDataTable(GetSqlString(SQLTypeSingleDr.MedicalVisit, true), parms);
                if (dtDrs != null && dtDrs.Rows.Count > 0)
                    StrTxt = StrTxt.Replace("yy8", dtDrs.Rows[0]["count"].ToString());
            }


            if (StrTxt.Contains("yy9"))
            {
                dtDrs = JS.Core.Global.Storage.GetDataTable(GetSqlString(SQLTypeSingleDr.FileCount, true), parms);
                if (dtDrs != null && dtDrs.Rows.Count > 0)
                    StrTxt = StrTxt.Replace("yy9", dtDrs.Rows[0]["count"].ToString());
            }


            // Date tokens need no query. xx1 and xx3 are the short dates of the range ends, and
            // xx2 and xx4 their 12-hour times with the AM/PM designator, all formatted by the
            // current thread culture.
            if (StrTxt.Contains("xx1"))
                StrTxt = StrTxt.Replace("xx1", aStartDate.Date.ToShortDateString());

            if (StrTxt.Contains("xx2"))
                StrTxt = StrTxt.Replace("xx2", aStartDate.ToString("hh:mm tt"));


            if (StrTxt.Contains("xx3"))
                StrTxt = StrTxt.Replace("xx3", aEndDate.Date.ToShortDateString());

            if (StrTxt.Contains("xx4"))
                StrTxt = StrTxt.Replace("xx4", aEndDate.ToString("hh:mm tt"));


            //xx5 المنصرف 
            if (StrTxt.Contains("xx5") || StrTxt.Contains("xx6"))
            {
                // xx5 is the expense total for the range, and xx6 is the payment total from above
                // minus it, so income 900 and expenses 300 give 600.
                dtDrs = JS.Core.Global.Storage.GetDataTable(GetSqlString(SQLTypeSingleDr.ExpensesInfo, true), parms);
                if (dtDrs != null && dtDrs.Rows.Count > 0)
                {
                    decimal allExpensed = (decimal)dtDrs.Rows[0]["TotalExpense"];

                    if (StrTxt.Contains("xx5")) StrTxt = StrTxt.Replace("xx5", allExpensed.ToString());
                    if (StrTxt.Contains("xx6")) StrTxt = StrTxt.Replace("xx6", (aTotalInCome - allExpensed).ToString());
                }
            }
            return StrTxt;
        }


        /// <summary>
        /// Returns aDrLineTxt filled once per doctor that has any queried figure, joined with
        /// Environment.NewLine. It returns an empty string when the line is empty or when the whole
        /// template has no cc or no asterisk, so a template whose only doctor tokens are ca tokens
        /// yields no lines. Token checks below also scan the whole template, so a cc token outside
        /// the asterisks still triggers its query.
        /// </summary>
        internal string GetDrsSingleLineTxt(System.Collections.Generic.Dictionary<string, object> parms, string DefaultTxt, string aDrLineTxt)
        {

            if (!(DefaultTxt.Contains("cc") && DefaultTxt.Contains("*"))) return "";
            if (aDrLineTxt == "") return "";

            Dictionary<int, DrsInfo> DrsDic = new Dictionary<int, DrsInfo>();
            Dictionary<int, string> DrDrsID_Name = new Dictionary<int, string>();

            // Rows with a NULL name are skipped. A doctor ID that has figures but no name makes
            // the DrDrsID_Name lookups below throw, and a repeated id makes Add throw.
            DataTable dtDrsNames = JS.Core.Global.Storage.GetDataTable(@"
Select 
drnmae as name , drid as id 
From drs");

            foreach (DataRow drName in dtDrsNames.Rows)
            {
                if (drName["name"] == DBNull.Value) continue;
                DrDrsID_Name.Add((int)drName["id"], drName["name"].ToString());
            }





            DataTable dtDrs = null;
            DataTable dtDrsAppointmentCount = null;
            DataTable dtDrsAppointmentAttendCount = null;
            DataTable dtDrsWattingCount = null;
            DataTable dtDrsMedicalVisit = null;
            DataTable dtDrsFileCount = null;

            // AllDrs false turns the commented doctor column and GROUP BY on, giving one row per
            // doctor. A template with no figure token, such as one with only cc1 and cc2, runs no
            // query, so DrsDic stays empty and the section expands to nothing.
            if (DefaultTxt.Contains("cc3") || DefaultTxt.Contains("cc4") || DefaultTxt.Contains("ca1") || DefaultTxt.Contains("ca2"))
                dtDrs = JS.Core.Global.Storage.GetDataTable(GetSqlString(SQLTypeSingleDr.PaymentInfo, false), parms);
            if (DefaultTxt.Contains("cc5"))
                dtDrsWattingCount = JS.Core.Global.Storage.GetDataTable(GetSqlString(SQLTypeSingleDr.WattingCount, false), parms);
            if (DefaultTxt.Contains("cc6"))
                dtDrsAppointmentCount = JS.Core.Global.Storage.GetDataTable(GetSqlString(SQLTypeSingleDr.Appointment, false), parms);
            if (DefaultTxt.Contains("cc7"))
                dtDrsAppointmentAttendCount = JS.Core.Global.Storage.GetDataTable(GetSqlString(SQLTypeSingleDr.AppointmentAttended, false), parms);
            if (DefaultTxt.Contains("cc8"))
                dtDrsMedicalVisit = JS.Core.Global.Storage.GetDataTable(GetSqlString(SQLTypeSingleDr.MedicalVisit, false), parms);
            if (DefaultTxt.Contains("cc9"))
                dtDrsFileCount = JS.Core.Global.Storage.GetDataTable(GetSqlString(SQLTypeSingleDr.FileCount, false), parms);



            #region Drs payments

            // Payments are read first and each adds a new entry; the grouping makes every DrID
            // occur once, so Add meets no duplicate here. In every section, rows with no doctor ID
            // are dropped.
            if (dtDrs != null)
                foreach (DataRow dr in dtDrs.Rows)
                {
                    if (dr["DrID"] == DBNull.Value) continue;

                    DrsInfo aDrInfo = new DrsInfo();
                    aDrInfo.ID = (int)dr["DrID"];
                    aDrInfo.Name = DrDrsID_Name[aDrInfo.ID];
                    // FName is the first whitespace-separated word of the name; a name that starts
                    // with a space yields an empty FName.
                    aDrInfo.FName = DrDrsID_Name[aDrInfo.ID].Split()[0];
                    aDrInfo.Income = (decimal)dr["Total"];
                    aDrInfo.IncomeBank = (decimal)dr["BANK"];
                    aDrInfo.IncomeCash = (decimal)dr["Cash"];
                    aDrInfo.IncomeCount = (int)dr["AllCount"];
                    aDrInfo.ReturnValue = (decimal)dr["ReturnValue"];
                    aDrInfo.IncomeBeforeReturn = aDrInfo.Income - aDrInfo.ReturnValue;
                    DrsDic.Add(aDrInfo.ID, aDrInfo);
                }
            #endregion

            #region Drs Appointments
            // Later tables merge by doctor ID: an existing entry gets the count, otherwise a new
            // entry holds only that count with every other figure at 0. So a doctor with
            // appointments but no payments prints 0 for cc3. Appointments key on ResourceID,
            // waiting and visits on DrID, and files on CustDr, all looked up as drs ids.
            if (dtDrsAppointmentCount != null)
                foreach (DataRow dr in dtDrsAppointmentCount.Rows)
                {
                    if (dr["ResourceID"] == DBNull.Value) continue;
                    int aDrID = (int)dr["ResourceID"];
                    if (DrsDic.ContainsKey(aDrID))
                        DrsDic[aDrID].AppointmentCount = (int)dr["count"];
                    else
                    {

                        DrsInfo aDrInfo = new DrsInfo();
                        aDrInfo.ID = aDrID;
                        aDrInfo.Name = DrDrsID_Name[aDrInfo.ID];
                        aDrInfo.FName = DrDrsID_Name[aDrInfo.ID].Split()[0];
                        aDrInfo.AppointmentCount = (int)dr["count"];
                        DrsDic.Add(aDrInfo.ID, aDrInfo);
                    }
                }
            #endregion

            #region Attened
            if (dtDrsAppointmentAttendCount != null)
                foreach (DataRow dr in dtDrsAppointmentAttendCount.Rows)
                {
                    if (dr["ResourceID"] == DBNull.Value) continue;
                    int aDrID = (int)dr["ResourceID"];
                    if (DrsDic.ContainsKey(aDrID))
                        DrsDic[aDrID].AppointmentAttededCount = (int)dr["count"];
                    else
                    {

                        DrsInfo aDrInfo = new DrsInfo();
                        aDrInfo.ID = aDrID;
                        aDrInfo.Name = DrDrsID_Name[aDrInfo.ID];
                        aDrInfo.FName = DrDrsID_Name[aDrInfo.ID].Split()[0];
                        aDrInfo.AppointmentAttededCount = (int)dr["count"];
                        DrsDic.Add(aDrInfo.ID, aDrInfo);
                    }
                }
            #endregion

            #region Watting
            if (dtDrsWattingCount != null)
                foreach (DataRow dr in dtDrsWattingCount.Rows)
                {
                    if (dr["DrID"] == DBNull.Value) continue;
                    int aDrID = (int)dr["DrID"];
                    if (DrsDic.ContainsKey(aDrID))
                        DrsDic[aDrID].WattingCount = (int)dr["count"];
                    else
                    {

                        DrsInfo aDrInfo = new DrsInfo();
                        aDrInfo.ID = aDrID;
                        aDrInfo.Name = DrDrsID_Name[aDrInfo.ID];
                        aDrInfo.FName = DrDrsID_Name[aDrInfo.ID].Split()[0];
                        aDrInfo.WattingCount = (int)dr["count"];
                        DrsDic.Add(aDrInfo.ID, aDrInfo);
                    }

                }
            #endregion

            #region MedicalVisit
            if (dtDrsMedicalVisit != null)
                foreach (DataRow dr in dtDrsMedicalVisit.Rows)
                {
                    if (dr["DrID"] == DBNull.Value) continue;
                    int aDrID = (int)dr["DrID"];
                    if (DrsDic.ContainsKey(aDrID))
                        DrsDic[aDrID].MedicalVisitCount = (int)dr["count"];
                    else
                    {

                        DrsInfo aDrInfo = new DrsInfo();
                        aDrInfo.ID = aDrID;
                        aDrInfo.Name = DrDrsID_Name[aDrInfo.ID];
                        aDrInfo.FName = DrDrsID_Name[aDrInfo.ID].Split()[0];
                        aDrInfo.MedicalVisitCount = (int)dr["count"];
                        DrsDic.Add(aDrInfo.ID, aDrInfo);
                    }

                }
            #endregion

            #region FileCount
            if (dtDrsFileCount != null)
                foreach (DataRow dr in dtDrsFileCount.Rows)
                {
                    if (dr["CustDr"] == DBNull.Value) continue;
                    int aDrID = (int)dr["CustDr"];
                    if (DrsDic.ContainsKey(aDrID))
                        DrsDic[aDrID].FileCount = (int)dr["count"];
                    else
                    {

                        DrsInfo aDrInfo = new DrsInfo();
                        aDrInfo.ID = aDrID;
                        aDrInfo.Name = DrDrsID_Name[aDrInfo.ID];
                        aDrInfo.FName = DrDrsID_Name[aDrInfo.ID].Split()[0];
                        aDrInfo.FileCount = (int)dr["count"];
                        DrsDic.Add(aDrInfo.ID, aDrInfo);
                    }

                }
            #endregion

            // Each doctor gets its own copy of the line with every token replaced; a figure that
            // was not queried prints as 0.
            string BaseLine = aDrLineTxt;
            List<string> mylist = new List<string>();

            if (DrsDic.Count == 0) return "";
            foreach (KeyValuePair<int, DrsInfo> DrInfo in DrsDic)
            {
                DrsInfo tmpDrInfo = DrInfo.Value;
                string tmpDrTxt = BaseLine;

                tmpDrTxt = tmpDrTxt.Replace("cc1", tmpDrInfo.Name);
                tmpDrTxt = tmpDrTxt.Replace("cc2", tmpDrInfo.FName);
                tmpDrTxt = tmpDrTxt.Replace("ca3", tmpDrInfo.ID.ToString());

                tmpDrTxt = tmpDrTxt.Replace("cc3", tmpDrInfo.Income.ToString());
                tmpDrTxt = tmpDrTxt.Replace("cc4", tmpDrInfo.IncomeCount.ToString());
                tmpDrTxt = tmpDrTxt.Replace("cc5", tmpDrInfo.WattingCount.ToString());
                tmpDrTxt = tmpDrTxt.Replace("cc6", tmpDrInfo.AppointmentCount.ToString());
                tmpDrTxt = tmpDrTxt.Replace("cc7", tmpDrInfo.AppointmentAttededCount.ToString());
                tmpDrTxt = tmpDrTxt.Replace("cc8", tmpDrInfo.MedicalVisitCount.ToString());
                tmpDrTxt = tmpDrTxt.Replace("cc9", tmpDrInfo.FileCount.ToString());
                tmpDrTxt = tmpDrTxt.Replace("ca1", tmpDrInfo.ReturnValue.ToString());
                tmpDrTxt = tmpDrTxt.Replace("ca2", tmpDrInfo.IncomeBeforeReturn.ToString());

                mylist.Add(tmpDrTxt);
            }

            return string.Join(Environment.NewLine, mylist);
        }

        /// <summary>
        /// Selects the aggregate GetSqlString builds. Appointment and AppointmentAttended share one
        /// query text, and the second adds the label filter.
        /// </summary>
        internal enum SQLTypeSingleDr
        {
            PaymentInfo,
            Appointment,
            AppointmentAttended,
            WattingCount,
            MedicalVisit,
            FileCount,
            ExpensesInfo
        }
        /// <summary>
        /// The doctor column and GROUP BY sit behind --cc comments. AllDrs true keeps them
        /// commented for one total row; false deletes each --cc, so select --cc DrID, becomes
        /// select  DrID, and the trailing group by turns active. The set dateformat dmy prefix
        /// makes string-to-date conversions in the batch read day before month.
        /// </summary>
        private string GetSqlString(SQLTypeSingleDr Source, bool AllDrs)
        {
            string StrSelectSql = "";
            switch (Source)
            {
                case SQLTypeSingleDr.PaymentInfo:
                    // Each payment joins to itself through c, d and e, picking its value only when
                    // it is CASH, BANK or negative. Payments of 500 CASH, 500 BANK and -100 CASH
                    // give Total 900, Cash 400, BANK 500, AllCount 3 and ReturnValue -100.
                    StrSelectSql = @"
                              
 select  --cc a.DrID,
 ISNULL( sum(a.Value),0) as Total    ,isnull ( sum( c.value),0) as Cash, ISNULL (sum( d.Value),0) as BANK ,count (a.ID ) as AllCount,IsNull(Sum(e.value),0) as ReturnValue from A1_payments as a 
 left join  A1_Invoces  as b on b.ID = a.OrderID
 left join
 (select   value,id from A1_payments where [Type] = 'CASH'  ) as c on a.id = c.ID 
 left join
 (select   value,id from A1_payments where [Type] = 'BANK'  ) as d on a.id = d.ID 
 left join
 (select   value,id from A1_payments where [Value] < 0  ) as e on a.id = e.ID 

   Where a.Date between @StartDateTime and @EndDateTime
   --cc group by a.DrID";
                    break;

                case SQLTypeSingleDr.ExpensesInfo:
                      // This query has no --cc markers, so AllDrs changes nothing. Date and Time
                      // are each cast to datetime and added, giving the day at that time. A NULL
                      // Time makes the sum NULL and leaves the row out of every range, as in the
                      // visit and file queries.
                      StrSelectSql = "Select IsNull(Sum(Value),0) as TotalExpense From A1_Expenses where  cast([Date]  as datetime) + cast([Time] as datetime) between @StartDateTime and @EndDateTime";
                        break;
                case SQLTypeSingleDr.WattingCount:
                    StrSelectSql = @"
 select   --cc DrID , 
  count(*) as count  from AppointmentsWatting  
 where RegDate between @StartDateTime and @EndDateTime  
 --cc group by  DrID

";
                    break;
                case SQLTypeSingleDr.Appointment:
                case SQLTypeSingleDr.AppointmentAttended:
                    StrSelectSql = @"
SELECT   --cc ResourceID,
count(*)  as count from Appointments 
where (StartDate between @StartDateTime and @EndDateTime) 
 --Attend    
 --cc group by ResourceID
";
                    // The search text keeps the spaces around --Attend, so changing that line's
                    // spacing stops the filter from being inserted. For other sources the line
                    // stays a SQL comment.
                    if (Source == SQLTypeSingleDr.AppointmentAttended)
                        StrSelectSql = StrSelectSql.Replace(" --Attend ", "And LabelName = @AttendAppointment");
                    break;
                case SQLTypeSingleDr.MedicalVisit:
                    StrSelectSql = @"

select --cc  DrID,
COUNT(*) as count from visitdata
where  cast([Date]  as datetime) + cast([Time] as datetime) between @StartDateTime and @EndDateTime
 --cc group by DrID

";
                    break;
                case SQLTypeSingleDr.FileCount:
                    StrSelectSql = @"

select --cc custdr,
COUNT(*) as count from customers
where  cast(CustFileDate  as datetime) + cast(CustFileTime as datetime)  between @StartDateTime and @EndDateTime
 --cc group by CustDr

";
                    break;
            }
            if (!AllDrs)
                StrSelectSql = StrSelectSql.Replace("--cc", "");
            
            
            return "set dateformat dmy;" + StrSelectSql;
        }
        /// <summary>
        /// Per-doctor figures collected by GetDrsSingleLineTxt. Name and FName are always set, and
        /// figures a section did not fill keep their default 0.
        /// </summary>
        private class DrsInfo
        {
            internal int ID;
            internal string Name;
            internal string FName;
            internal decimal IncomeBeforeReturn;
            internal decimal Income;
            internal decimal IncomeCash; 
            internal decimal IncomeBank;
            internal int IncomeCount;
            internal int AppointmentCount;
            internal int WattingCount; 
            internal int MedicalVisitCount;
            internal int AppointmentAttededCount;
            internal int FileCount;
            internal decimal ReturnValue;

        }

        #endregion
    }
}
