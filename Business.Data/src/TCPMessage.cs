// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class TCPMessage
    {
        public int allBranches { get; set; }
        public TCPCommand command { get; set; }
        public string data { get; set; }
        public string Message { get; set; }
        public string MessageText { get; set; }
        public int MessageToSend { get; set; }
        public int MessageType { get; set; }
        public int ProcessID { get; set; }
        public enum TCPMessageType { Server }
        public TCPMessageType TCPMessageTypeFrom { get; set; }
    }

    public enum TCPCommand { INVALIDATECACHE }
}
