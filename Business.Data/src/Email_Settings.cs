// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Email_Settings
    {
        public string EmailHost { get; set; }
        /// <summary>The settings row (a company keeps one, which its settings screen edits).</summary>
        public long Id { get; set; }
        public string EmailMailServer { get; set; }
        public string EmailName { get; set; }
        public string EmailPassword { get; set; }
        public int EmailPort { get; set; }
        public string EmailSenderAddress { get; set; }
        public string EmailUser { get; set; }
        public long EmailUserId { get; set; }
        public bool EnableSsl { get; set; }
        public int Notifyemail { get; set; }
        public string PaymentBody { get; set; }
        public string PaymentSubject { get; set; }
        public string SalesBody { get; set; }
        public string SalesSubject { get; set; }
        public bool? UseSSL { get; set; }
    }
}
