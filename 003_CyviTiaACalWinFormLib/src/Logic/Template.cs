namespace CyviTia.ACalWinFormLib.Logic {
    using Microsoft.Office.Interop.Outlook;
    using Microsoft.Office.Interop.Word;
    using System.Runtime.InteropServices;

    /// <summary>(2023-08-18) Class used to manage use of Templates in Appointments (copying template to an Appointment).</summary>
    public static class Template {
        private static string currentTemplateName = string.Empty;

        /// <summary>(2023-08-18) Store a template for use in Appointments.</summary>
        /// <param name="olTemplate">The template to store, as in an Outlook AppointmentItem.</param>
        public static void SetCurrentTemplate(AppointmentItem olTemplate) {
            // Only the subject is kept here. The body travels through the clipboard, so anything
            // copied between this call and ApplyTemplateToAppointment replaces the template.
            currentTemplateName = olTemplate.Subject;
            Document templateWordDoc = olTemplate.GetInspector.WordEditor;
            templateWordDoc.Range().Select();
            // Copying the whole Word range puts the formatted body, not just plain text, on the
            // clipboard.
            templateWordDoc.Range().Copy();
            if (templateWordDoc != null)
                _ = CyviTia.AddinUtils.ComObjects.ReleaseComObject(templateWordDoc);
        }

        /// <summary>(2023-08-18) Paste the current saved template as the body of an Outlook Appointment item.</summary>
        /// <param name="olAppointment">The outlook Appointment to insert the template into.</param>
        public static void ApplyTemplateToAppointment(AppointmentItem olAppointment) {
            Document wordDocToUpdate = olAppointment.GetInspector.WordEditor;
            wordDocToUpdate.Range().Select();
            // Paste over the whole range replaces the appointment's existing body.
            wordDocToUpdate.Range().Paste();
            if (wordDocToUpdate != null)
                _ = CyviTia.AddinUtils.ComObjects.ReleaseComObject(wordDocToUpdate);
        }
    }
}
