using System.Data.SQLite;
using Business.Data;
using Dapper;
using Common;
using IDBProvider;
using NLog;


namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : ISqlHelper
    {
    }
}
