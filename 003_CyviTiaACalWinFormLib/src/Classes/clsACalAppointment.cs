/*
 * Carries one appointment's data between the add-in's steps: subject, body, location and category,
 * start and end held as separate date and time values, an all-day flag, reminder minutes, an
 * update action string and its AppointmentType.
 */
namespace CyviTia.ACalWinFormLib.Classes
{
    using System;
    using CyviTia.ACalWinFormLib.Logic;
    
    public class clsACalAppointment
    {
        
        public string Subject { get; set; }
        public string Body { get; set; }
        public string Location { get; set; }
        public string Category { get; set; }
        public DateTime StartDate { get; set; }
        public DateTime EndDate { get; set; }
        public DateTime StartTime { get; set; }
        public DateTime EndTime { get; set; }
        public bool AllDay { get; set; }
        public int ReminderMinutes { get; set; }    
        public string UpdateAction { get; set; }
        public ACalRef.AppointmentType AppointmentType { get; set; }
    }

}
