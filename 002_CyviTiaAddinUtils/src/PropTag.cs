/*
 * Holds quoted Outlook property names as public static strings, each one a MAPI property tag, a
 * named-property id, or a schema name. They are assigned once in the static constructor, which
 * runs before the first access to any of them. Each value includes literal surrounding double
 * quotes, so the fields can be joined straight into query text that expects quoted property names.
 * The fields are not read-only, so any code can replace a value for every later user.
 */
namespace CyviTia.AddinUtils
{
    public static class PropTag
    {
        public static string DisplayStringForTo;
        public static string DisplayStringForCC;
        public static string SentRepresentingEmailAddress;
        public static string SentRepresentingName;
        public static string SenderSimpleDisplayName;
        public static string CreatorSimpleDispName;
        public static string SenderSmtpAddress;
        public static string ContactsEmail1;
        public static string ContactsEmail2;
        public static string ContactsEmail3;
        public static string Body;
        public static string Start;
        public static string Category;

        /// <summary>
        /// All values are set here, before the first use of any field. Editing a value means
        /// keeping the embedded escaped quotes at both ends.
        /// </summary>
        static PropTag()
        {
            DisplayStringForTo = "\"http://schemas.microsoft.com/mapi/proptag/0x0e04001f\"";
            DisplayStringForCC = "\"http://schemas.microsoft.com/mapi/proptag/0x0e03001f\"";

            SentRepresentingEmailAddress = "\"http://schemas.microsoft.com/mapi/proptag/0x0065001f\"";
            SentRepresentingName = "\"http://schemas.microsoft.com/mapi/proptag/0x0042001f\"";

            SenderSimpleDisplayName = "\"http://schemas.microsoft.com/mapi/proptag/0x4030001F\"";
            CreatorSimpleDispName = "\"http://schemas.microsoft.com/mapi/proptag/0x4038001F\"";

            SenderSmtpAddress = "\"http://schemas.microsoft.com/mapi/proptag/0x5D01001F\"";
            // These three differ only in the last id segment after the shared property-set GUID. A
            // new entry of this kind follows the same pattern.
            ContactsEmail1 = "\"http://schemas.microsoft.com/mapi/id/{00062004-0000-0000-C000-000000000046}/8084001f\"";
            ContactsEmail2 = "\"http://schemas.microsoft.com/mapi/id/{00062004-0000-0000-C000-000000000046}/8094001f\"";
            ContactsEmail3 = "\"http://schemas.microsoft.com/mapi/id/{00062004-0000-0000-C000-000000000046}/80a4001f\"";

            Body = "\"http://schemas.microsoft.com/mapi/proptag/0x1000001F\"";
            Start = "\"urn:schemas:calendar:dtstart\"";

            Category = "\"urn:schemas-microsoft-com:office:office#Keywords\"";
        }
    }
}
