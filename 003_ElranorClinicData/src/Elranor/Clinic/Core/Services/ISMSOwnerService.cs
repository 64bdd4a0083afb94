/*
 * Declares GetMessage, which takes a start date and an end date and returns a string.
 */
using System;

namespace Elranor.Clinic.Core.Services
{
    public interface ISMSOwnerService
    {
        string GetMessage(DateTime StartDate, DateTime EndDate);

    }


}
