/*
 * Keeps the settings dictionary passed in, plus the AppType label text of type Attend, which
 * SMSOwnerService binds as @AttendAppointment to count attended appointments. The constructor runs
 * that lookup and then sets the current thread's culture and UI culture to CThread.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using JS.Core;
using System.Threading;
using System.Globalization;



namespace Elranor.Clinic.Core.Models
{
    public class ClinicSetting
    {

        public Dictionary<string, object> SettingDictionary { get; private set; }
        internal string AttendAppointment = "";



        public ClinicSetting(Dictionary<string, object> AppSet, CultureInfo CThread)
        {

            SettingDictionary = AppSet;
            

           AttendAppointment = "";
           var aObject =  JS.Core.Global.Storage.GetObject("select top 1 AppTypeTxt from AppType where type ='Attend'");
           // No row, or a NULL value, leaves the literal text Nothing.
           if (aObject == DBNull.Value || aObject == null)
               AttendAppointment = "Nothing"; else AttendAppointment = (string)aObject;


            System.Threading.Thread.CurrentThread.CurrentCulture = CThread;
            System.Threading.Thread.CurrentThread.CurrentUICulture = CThread;


        }

    }
}
