/*
 * Binds IAppointmentAttendingService and ISMSOwnerService to their classes through Register on
 * JS.Core's Sl, passing false for both.
 */
using JS.Core;

using Elranor.Clinic.Core.Models;
using Elranor.Clinic.Core.Services;

namespace  Elranor.Clinic.Core
{
    public static class Global
    {
        public static void RegisterDefaultServices()
        {
            JS.Core.Global.Sl.Register<IAppointmentAttendingService, AppointmentAttendingService>(false);
            JS.Core.Global.Sl.Register<ISMSOwnerService, SMSOwnerService>(false);
        }
    }
}
