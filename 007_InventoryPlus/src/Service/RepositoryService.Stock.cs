/*
 * Stock movements, inventory counts, item bundles, bills of materials and work-order settings are
 * read from and written to the database through Dapper and SimpleCRUD. Each method opens its own
 * connection from ConnectionFactory with the configured connection string. The write methods run
 * inside a transaction and share one pattern: optional caller-supplied delete SQL first, then
 * header insert or update, then child rows, then optional follow-up SQL, then commit. On any
 * exception they roll back, log, and rethrow. They return true on success and never return false.
 * The read methods run caller-supplied SQL and return the mapped rows.
 */
using Business.Data;
using Dapper;
using System;
using System.Collections.Generic;
using System.Linq;
using NLog;
using InventoryPlus.Properties;

namespace InventoryPlus.Service
{
	/// <summary>
	/// Classe para lidar com o repositório
	/// </summary>
	public partial class RepositoryService : IRepositoryService
	{
		/// <summary>
		/// Atualiza o item
		/// </summary>
		public bool UpdateItemBundle(string deleteQuery, Item_Bundle productDetails, string postExecutionQuery)
		{
			// The using block disposes the connection when the method returns or throws, so
			// nothing from this connection outlives the call.
			using (var conn = ConnectionFactory.GetInstance(Settings.Default.DBConnectionString))
			{
				// The SQL type is configured before the SimpleCRUD Update and Insert calls below.
				SimpleCRUD.ConfigureSqlType(conn);
				using (var trans = conn.BeginTransaction())
				{
					try
					{
						// The delete runs before the update and the inserts, so a caller can clear
						// old detail rows here and have the loop below replace them.
						if (!string.IsNullOrWhiteSpace(deleteQuery))
							conn.Execute(deleteQuery);

						SimpleCRUD.Update(conn, productDetails);

						// The detail rows are only inserted, never updated, so any existing rows
						// for this bundle must be handled by deleteQuery or they remain alongside
						// the new ones.
						if (Convert.ToInt32(productDetails.Item_Bundle_Details.Count) > 0)
						{
							foreach (Item_Bundle_Details item_Bundle_Detail in productDetails.Item_Bundle_Details)
							{
								SimpleCRUD.Insert(conn, item_Bundle_Detail);
							}
						}

						if (!string.IsNullOrWhiteSpace(postExecutionQuery))
							conn.Execute(postExecutionQuery);

						// Commit comes after every step, including postExecutionQuery, so a
						// failure in any of them undoes all of them.
						trans.Commit();

						return true;
					}
					catch (Exception ex)
					{
						// Rolling back here discards the delete, the update and any inserts
						// already done in this call.
						trans.Rollback();

						logger.Error(ex);

						// Callers receive a plain Exception carrying only the message. The full
						// original exception reaches only the log.
						throw new Exception(ex.Message);
					}
				}
			}
		}

		/// <summary>
		/// Retorna as movimentações de stock
		/// </summary>
		public IEnumerable<Stock_register_header> GetStock_register_header(string selectQuery)
		{
			using (var conn = ConnectionFactory.GetInstance(Settings.Default.DBConnectionString))
			{
				// Dapper buffers results by default, so the rows are read before the connection is
				// disposed on return.
				return conn.Query<Stock_register_header>(selectQuery);
			}
		}

		/// <summary>
		/// Guarda um novo módulo de stock
		/// </summary>
		public bool SaveNewStockJournal(Stock_register_header stockJournal, string postExecutionQuery)
		{
			using (var conn = ConnectionFactory.GetInstance(Settings.Default.DBConnectionString))
			{
				SimpleCRUD.ConfigureSqlType(conn);
				using (var trans = conn.BeginTransaction())
				{
					try
					{
						// The SQL captures the new identity through OUTPUT into a table variable
						// and selects it back. The identity-insert helper statements wrap the
						// INSERT. Dapper binds each @name to the stockJournal property of the same
						// name. ToArray()[0] takes the single returned ID and throws if no row
						// came back.
						stockJournal.ID = conn.Query<long>(
						                             $@"DECLARE @RecordID TABLE (ID BIGINT); {SqlServerSqlHelper.ConfigureSQlServerIdentityInsert()} INSERT INTO Stock_Register_Header (Status,Tax_Exemption_Reason,ID_Establishment,ID_Detination_Establishment,Moviment_Type,Document_Type,Document_Number,Entity_Name,Date_Creation,NIF,Address,Country,Invoice_Address_Detail,User_Fiscal_Operation,Date_Fiscal_Operation,Hash,Hash_Control,Print_Format_Last_Invoice,Draft_Note,Mac_Validation_Code,File_Integrity_Validation_Code,Warehouse_Origin,Warehouse_Destination,Payment_Method,Taxable_Value_Total,Total_Tax_Rate,Payment_Value,Entity_Number,Cancel_Hash_Control,Is_Gens_Company_Setup,Reference_Key)
																				OUTPUT Inserted.ID INTO @RecordID(ID) VALUES (
																				@Status,
																				@Tax_Exemption_Reason,
																				@ID_Establishment,
																				@ID_Detination_Establishment,
																				@Moviment_Type,
																				@Document_Type,
																				@Document_Number,
																				@Entity_Name,
																				@Date_Creation,
																				@NIF,
																				@Address,
																				@Country,
																				@Invoice_Address_Detail,
																				@User_Fiscal_Operation,
																				@Date_Fiscal_Operation,
																				@Hash,
																				@Hash_Control,
																				@Print_Format_Last_Invoice,
																				@Draft_Note,
																				@Mac_Validation_Code,
																				@File_Integrity_Validation_Code,
																				@Warehouse_Origin,
																				@Warehouse_Destination,
																				@Payment_Method,
																				@Taxable_Value_Total,
																				@Total_Tax_Rate,
																				@Payment_Value,
																				@Entity_Number,
																				@Cancel_Hash_Control,
																				@Is_Gens_Company_Setup,
																				@Reference_Key); {SqlServerSqlHelper.ConfigureSQlServerIdentityInsertEnd()} SELECT ID FROM @RecordID", stockJournal)
						                             .ToArray()[0];

						// The header update runs only when there are register lines, and it writes
						// the header using the ID just assigned.
						if (stockJournal.Stock_Register.Count > 0)
						{
							conn.Update(stockJournal);
						}

						if (stockJournal.Stock_Register.Count > 0)
						{
							foreach (Stock_register stock in stockJournal.Stock_Register)
							{
								// Each line gets the new header ID before insertion so the child
								// rows reference the header created above.
								stock.Stock_Register_Header_ID = stockJournal.ID;

								conn.Insert(stock);
							}
						}

						if (stockJournal.Stock_Register_Ledger.Count > 0)
						{
							foreach (Stock_Register_Ledger stockJournalLedger in stockJournal.Stock_Register_Ledger)
							{
								stockJournalLedger.Stock_Register_Header_ID = stockJournal.ID;

								// Ledger lines are inserted independently of the register lines.
								// An empty register list still allows ledger rows.
								conn.Insert(stockJournalLedger);
							}
						}

						// Physical stock is set from the first ledger entry's ending balance,
						// matched on the header's ID. An empty ledger list makes the index fail,
						// which lands in the catch and rolls back the whole save.
						conn.Execute($"UPDATE Item_Warehouse SET Stock_Quantity_Physical = @Quantity, Date_Last_Modified = {SqlServerSqlHelper.ConfigureSqlServerGetDateFunction()} WHERE Item_Warehouse.ID = @ID", new { Quantity = stockJournal.Stock_Register_Ledger[0].Item_Warehouse_Balance_Quantity_End, ID = stockJournal.ID });

						// The follow-up SQL runs inside the same transaction, after all inserts.
						if (!string.IsNullOrWhiteSpace(postExecutionQuery))
							conn.Execute(postExecutionQuery);

						trans.Commit();

						return true;
					}
					catch (Exception ex)
					{
						trans.Rollback();

						logger.Error(ex);

						throw new Exception(ex.Message);
					}
				}
			}
		}

		/// <summary>
		/// Atualiza o módulo de stock
		/// </summary>
		public bool UpdateStockJournal(string deleteQuery, Stock_register_header stockJournal, string postExecutionQuery)
		{
			using (var conn = ConnectionFactory.GetInstance(Settings.Default.DBConnectionString))
			{
				SimpleCRUD.ConfigureSqlType(conn);
				using (var trans = conn.BeginTransaction())
				{
					try
					{
						// The caller's delete runs first, so old register and ledger rows it
						// removes are replaced by the inserts below.
						if (!string.IsNullOrWhiteSpace(deleteQuery))
							conn.Execute(deleteQuery);

						// The header is updated by its existing ID. Unlike the save path, no
						// Item_Warehouse quantity is written here.
						conn.Update(stockJournal);

						if (stockJournal.Stock_Register.Count > 0)
						{
							foreach (Stock_register stock in stockJournal.Stock_Register)
							{
								// The header ID is already set here, so each line is linked to the
								// header being updated.
								stock.Stock_Register_Header_ID = stockJournal.ID;

								conn.Insert(stock);
							}
						}

						if (stockJournal.Stock_Register_Ledger.Count > 0)
						{
							foreach (Stock_Register_Ledger stockJournalLedger in stockJournal.Stock_Register_Ledger)
							{
								stockJournalLedger.Stock_Register_Header_ID = stockJournal.ID;

								conn.Insert(stockJournalLedger);
							}
						}

						trans.Commit();

						return true;
					}
					catch (Exception ex)
					{
						trans.Rollback();

						logger.Error(ex);

						throw new Exception(ex.Message);
					}
				}
			}
		}

		/// <summary>
		/// Retorna os registos de stock
		/// </summary>
		public IEnumerable<Stock_Register_Ledger> GetStock_Register_Ledger(string selectQuery)
		{
			using (var conn = ConnectionFactory.GetInstance(Settings.Default.DBConnectionString))
			{
				return conn.Query<Stock_Register_Ledger>(selectQuery);
			}
		}

		public IEnumerable<BOM_Header> GetBOM_Header(string selectQuery)
		{
			// WholeQuery receives the table name and the caller's text. The resulting SQL is what
			// runs.
			return ConnectionFactory.GetInstance(Settings.Default.DBConnectionString).Query<BOM_Header>(WholeQuery("BOM_Header", selectQuery));
		}

		public IEnumerable<BOM_Details> GetBOM_Details(string selectQuery)
		{
			// The table name passed to WholeQuery matches the BOM_Details row type that Dapper
			// maps into.
			return ConnectionFactory.GetInstance(Settings.Default.DBConnectionString).Query<BOM_Details>(WholeQuery("BOM_Details", selectQuery));
		}

		/// <summary>
		/// Guarda um novo inventário de stock
		/// </summary>
		public bool SaveNewStockVerification(Stock_register_header stockJournal, string postExecutionQuery)
		{
			using (var conn = ConnectionFactory.GetInstance(Settings.Default.DBConnectionString))
			{
				SimpleCRUD.ConfigureSqlType(conn);
				using (var trans = conn.BeginTransaction())
				{
					try
					{
						// The header insert and ID capture are the same as in SaveNewStockJournal,
						// with the same single-row expectation.
						stockJournal.ID = conn.Query<long>(
						                                   $@"DECLARE @RecordID TABLE (ID BIGINT); {SqlServerSqlHelper.ConfigureSQlServerIdentityInsert()} INSERT INTO Stock_Register_Header (Status,Tax_Exemption_Reason,ID_Establishment,ID_Detination_Establishment,Moviment_Type,Document_Type,Document_Number,Entity_Name,Date_Creation,NIF,Address,Country,Invoice_Address_Detail,User_Fiscal_Operation,Date_Fiscal_Operation,Hash,Hash_Control,Print_Format_Last_Invoice,Draft_Note,Mac_Validation_Code,File_Integrity_Validation_Code,Warehouse_Origin,Warehouse_Destination,Payment_Method,Taxable_Value_Total,Total_Tax_Rate,Payment_Value,Entity_Number,Cancel_Hash_Control,Is_Gens_Company_Setup,Reference_Key)
																				OUTPUT Inserted.ID INTO @RecordID(ID) VALUES (
																				@Status,
																				@Tax_Exemption_Reason,
																				@ID_Establishment,
																				@ID_Detination_Establishment,
																				@Moviment_Type,
																				@Document_Type,
																				@Document_Number,
																				@Entity_Name,
																				@Date_Creation,
																				@NIF,
																				@Address,
																				@Country,
																				@Invoice_Address_Detail,
																				@User_Fiscal_Operation,
																				@Date_Fiscal_Operation,
																				@Hash,
																				@Hash_Control,
																				@Print_Format_Last_Invoice,
																				@Draft_Note,
																				@Mac_Validation_Code,
																				@File_Integrity_Validation_Code,
																				@Warehouse_Origin,
																				@Warehouse_Destination,
																				@Payment_Method,
																				@Taxable_Value_Total,
																				@Total_Tax_Rate,
																				@Payment_Value,
																				@Entity_Number,
																				@Cancel_Hash_Control,
																				@Is_Gens_Company_Setup,
																				@Reference_Key); {SqlServerSqlHelper.ConfigureSQlServerIdentityInsertEnd()} SELECT ID FROM @RecordID", stockJournal)
						                                   .ToArray()[0];

						// Here the header update depends on ledger lines, not register lines.
						// Register lines are not inserted by this method.
						if (stockJournal.Stock_Register_Ledger.Count > 0)
						{
							conn.Update(stockJournal);
						}

						if (stockJournal.Stock_Register_Ledger.Count > 0)
						{
							foreach (Stock_Register_Ledger stockJournalLedger in stockJournal.Stock_Register_Ledger)
							{
								// A line is skipped when both Unit_Cost and Physical_Quantity are
								// set and Physical_Total equals their product. For example,
								// quantity 3, cost 2 and total 6 is skipped, while total 5 is
								// inserted. A line with a null cost or quantity is always
								// inserted.
								if (stockJournalLedger.Unit_Cost != null && stockJournalLedger.Physical_Quantity != null && stockJournalLedger.Physical_Total == stockJournalLedger.Physical_Quantity * stockJournalLedger.Unit_Cost)
								{ }
								else
								{
									stockJournalLedger.Stock_Register_Header_ID = stockJournal.ID;

									conn.Insert(stockJournalLedger);
								}
							}
						}

						// The quantity comes from the first ledger entry even when the loop above
						// skipped that entry. An empty list fails here and rolls back.
						conn.Execute($"UPDATE Item_Warehouse SET Stock_Quantity_Physical = @Quantity, Date_Last_Modified = {SqlServerSqlHelper.ConfigureSqlServerGetDateFunction()} WHERE Item_Warehouse.ID = @ID", new { Quantity = stockJournal.Stock_Register_Ledger[0].Item_Warehouse_Balance_Quantity_End, ID = stockJournal.ID });

						// The follow-up SQL shares the transaction, so its failure also undoes the
						// header and ledger inserts.
						if (!string.IsNullOrWhiteSpace(postExecutionQuery))
							conn.Execute(postExecutionQuery);

						trans.Commit();

						return true;
					}
					catch (Exception ex)
					{
						trans.Rollback();

						logger.Error(ex);

						throw new Exception(ex.Message);
					}
				}
			}
		}

		/// <summary>
		/// Atualiza o inventário de stock
		/// </summary>
		public bool UpdateStockVerification(string deleteQuery, Stock_register_header stockJournal, string postExecutionQuery)
		{
			using (var conn = ConnectionFactory.GetInstance(Settings.Default.DBConnectionString))
			{
				SimpleCRUD.ConfigureSqlType(conn);
				using (var trans = conn.BeginTransaction())
				{
					try
					{
						if (!string.IsNullOrWhiteSpace(deleteQuery))
							conn.Execute(deleteQuery);

						// The header is updated after the optional delete and before any ledger
						// lines are re-inserted.
						conn.Update(stockJournal);

						if (stockJournal.Stock_Register_Ledger.Count > 0)
						{
							foreach (Stock_Register_Ledger stockJournalLedger in stockJournal.Stock_Register_Ledger)
							{
								// The skip rule is the same as in SaveNewStockVerification: both
								// values are present and the total matches quantity times cost.
								if (stockJournalLedger.Unit_Cost != null && stockJournalLedger.Physical_Quantity != null && stockJournalLedger.Physical_Total == stockJournalLedger.Physical_Quantity * stockJournalLedger.Unit_Cost)
								{ }
								else
								{
									stockJournalLedger.Stock_Register_Header_ID = stockJournal.ID;

									conn.Insert(stockJournalLedger);
								}
							}
						}

						trans.Commit();

						return true;
					}
					catch (Exception ex)
					{
						trans.Rollback();

						logger.Error(ex);

						throw new Exception(ex.Message);
					}
				}
			}
		}

		/// <summary>
		/// Retorna as definições das ordens de trabalho
		/// </summary>
		public IEnumerable<WorkOrder_Settings> GetWorkOrder_Settings(string selectQuery)
		{
			using (var conn = ConnectionFactory.GetInstance(Settings.Default.DBConnectionString))
			{
				// The settings table name goes into WholeQuery together with the caller's
				// selection text.
				return conn.Query<WorkOrder_Settings>(WholeQuery("WorkOrder_Settings", selectQuery));
			}
		}

		/// <summary>
		/// Guarda as definições da ordem de trabalho
		/// </summary>
		public bool SaveWorkOrder_Settings(WorkOrder_Settings saveOrderSettings)
		{
			using (var conn = ConnectionFactory.GetInstance(Settings.Default.DBConnectionString))
			{
				SimpleCRUD.ConfigureSqlType(conn);
				using (var trans = conn.BeginTransaction())
				{
					try
					{
						// Only an update is issued, never an insert. The affected-row count is not
						// checked, so true means only that no exception occurred.
						conn.Update(saveOrderSettings);

						trans.Commit();

						return true;
					}
					catch (Exception ex)
					{
						// Rollback here covers the single update, which is the only statement in
						// this transaction.
						trans.Rollback();

						logger.Error(ex);

						throw new Exception(ex.Message);
					}
				}
			}
		}
	}
}
