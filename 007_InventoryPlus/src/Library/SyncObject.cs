/*
 * Holds eleven string values, each kept in a private field and read or written unchanged through
 * its matching property.
 */
using System;

namespace InventoryPlus.Library
{
    public class SyncObject
    {
        /// <summary>
        /// Every field is a plain string, including the date values, so no format is checked here,
        /// and each stays null until it is set.
        /// </summary>
        private String _fromdate;
        private String _todate;
        private String _report_id;
        private String _deliveredon;
        private String _email;
        private String _email_subject;
        private String _email_message;
        private String _export;
        private String _comments;
        private String _unique_report_id;
        private String _registration_id;

        /// <summary>
        /// Each property passes values straight through, so null, empty or malformed text is stored
        /// and returned exactly as given, and any parsing falls to callers.
        /// </summary>
        public String FromDate { get => _fromdate; set => _fromdate = value; }
        public String ToDate { get => _todate; set => _todate = value; }
        public String Report_Id { get => _report_id; set => _report_id = value; }
        public String DeliveredOn { get => _deliveredon; set => _deliveredon = value; }
        public String Email { get => _email; set => _email = value; }
        public String Email_Subject { get => _email_subject; set => _email_subject = value; }
        public String Email_Message { get => _email_message; set => _email_message = value; }
        public String Export { get => _export; set => _export = value; }
        public String Comments { get => _comments; set => _comments = value; }
        public String unique_report_id { get => _unique_report_id; set => _unique_report_id = value; }
        public String RegistrationId { get => _registration_id; set => _registration_id = value; }
    }
}
