/*
 * Saves label settings and the company's financial year end to the sales database, each inside its
 * own transaction. Both methods open a sales connection, write within a transaction, commit, and
 * then refresh cached data: the master-data label list after labels are saved, or the global
 * company property after the year end is saved. When an exception is caught, the transaction is
 * rolled back, the error is logged and a FaultException carrying its message is thrown.
 */
using System;
using System.Collections.Generic;
using System.Collections.Concurrent;
using Business.Data;
using Business.Data.Common;
using InventoryPlusPlugIn;
using ModelBase;
using NLog;
using System.Data;
using Dapper;
using System.Data.SqlClient;
using System.Data.Common;
using System.Linq;
using DevExpress.Xpf.Printing;
using DevExpress.XtraPrinting;

using InventoryPlus;
using System.ServiceModel;
using DevExpress.Mvvm.Native;
using DevExpress.XtraReports.Parameters;


namespace InventoryPlus.Service
{
    public partial class RepositoryService : IRepositoryService
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Saves the label information.
        /// </summary>
        /// <param name="labelInfo">The label information.</param>
        /// <returns></returns>
        public bool SaveLabelInfo(List<Label_Info> labelInfo)
        {
            using (IDbConnection cn = DBSqlConnectionFactory.GetSalesConnection())
            {
                cn.GetOpenConnection();
                using (var tran = cn.BeginTransaction())
                {
                    try
                    {
                        foreach (var item in labelInfo)
                        {

                            // A null printer name is replaced with an empty string before the
                            // update, so a null is never written from this path.
                            if (item.Printer_name == null)
                            { item.Printer_name = ""; }

                            // Only items with a nonzero Label_no and a Label_code other than the
                            // empty string are updated; a null code still passes. Other items are
                            // skipped without notice.
                            if (item.Label_no != 0)
                            {
                                if (item.Label_code != "")
                                {
                                    cn.Update<Label_Info>(item, tran);
                                }
                            }

                        }

                        // All updates are committed together, so if any one of them fails, none
                        // are kept.
                        tran.Commit();

                    }
                    catch (Exception ex)
                    {
                        tran.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                }
            }


            //Return GetLabelInfo to get the updated label list.
            ServiceFactory.MasterData.GetLabelInfo(true);
            return true;
        }

        public bool SaveFinancialYear(DateTime period)
        {
            bool result = false;
            using (IDbConnection cn = DBSqlConnectionFactory.GetSalesConnection())
            {
                cn.GetOpenConnection();
                using (var tran = cn.BeginTransaction())
                {
                    try
                    {
                        cn.Execute("save_FinancialYear", new { company_id = InvPlusInfo.Instance.CompanyID, year_end = period.ToUTCDateTime() }, commandType: CommandType.StoredProcedure, transaction: tran);
                        tran.Commit();
                        // The global company record is reloaded after the commit. FirstOrDefault
                        // leaves GlobalProperty null if no company is returned.
                        ConfigurationSetting.GlobalProperty = ServiceFactory.Companies.Getcompany((long)ConfigurationSetting.GlobalProperty.company_id).FirstOrDefault();
                        result = true;
                    }
                    catch (Exception ex)
                    {
                        tran.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                }
            }

            // Only true is ever returned here; failures leave as a FaultException.
            return result;
        }
    }
}
