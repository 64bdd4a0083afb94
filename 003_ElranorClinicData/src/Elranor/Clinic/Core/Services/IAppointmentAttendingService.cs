/*
 * Declares a single operation, Attend, which takes no arguments and returns an int.
 */
namespace Elranor.Clinic.Core.Services
{
    public interface IAppointmentAttendingService
    {
        int Attend();
    }
}
