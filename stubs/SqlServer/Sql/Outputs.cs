// Stand-in for Microsoft SQL Server: what executing a batch produces (result sets, row counts, errors, environment
// changes), handed by the engine to the TDS layer.
using System.Collections.Generic;

namespace SqlServerStub.Sql
{
    public abstract class Output { }

    public sealed class ResultColumn
    {
        public string Name;
        public ColType Type;
        // browse mode (SET NO_BROWSETABLE ON, sent by SqlCommandBuilder): where the column comes from
        public int TableNum;
        public bool IsKey, IsExpression;
        public string BaseColumn;
    }

    public sealed class ResultSetOut : Output
    {
        public List<ResultColumn> Columns = new List<ResultColumn>();
        public List<object[]> Rows = new List<object[]>();
        public List<string> BaseTables; // set in browse mode
    }

    public sealed class DoneOut : Output
    {
        public long? Count;   // null: no row count (DDL, SET, NOCOUNT)
        public ushort CurCmd; // 0xC1 SELECT, 0xC3 INSERT, 0xC4 DELETE, 0xC5 UPDATE
    }

    public sealed class ErrorOut : Output
    {
        public int Number;
        public byte Class = 16;
        public byte State = 1;
        public string Message;
    }

    public sealed class InfoOut : Output
    {
        public int Number;
        public string Message;
    }

    public enum EnvKind : byte { Database = 1, Language = 2, PacketSize = 4, Collation = 7, BeginTran = 8, CommitTran = 9, RollbackTran = 10 }

    public sealed class EnvChangeOut : Output
    {
        public EnvKind Kind;
        public string NewValue, OldValue;       // database
        public byte[] NewBytes, OldBytes;       // transaction descriptors
    }

    public sealed class ParamIn
    {
        public string Name;    // with '@'
        public string Type;    // SQL Server type text, e.g. nvarchar(50), int, decimal(18,2)
        public object Value;   // .NET value or null
        public bool Output;
    }

    public sealed class Variable
    {
        public string Type;
        public object Value;
    }
}
