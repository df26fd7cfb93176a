using System.Data.SQLite;
using Business.Data;
using Dapper;
using Dapper.SPGeneration;
using Common;
using DBUtilities;
using HelperClasses;
using IDBProvider;
using LocalResources;
using MsgHub;
using NLog;


namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : ISqlHelper
    {
    }
}
