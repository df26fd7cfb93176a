using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using Business.Data;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel
    {
        /// <summary>
        /// Imports sales lines from a file (SalesImport): the rows of the CSV file, read as Sales_Ledger lines; null when
        /// the file has no rows (as ImportPurchase does for purchases). Runs through ImportSalesStateMachine.
        /// </summary>
        internal Task<List<Sales_Ledger>> ImportSales(string filePath, long selectedTemplateId)
        {
            var stateMachine = new ImportSalesStateMachine
            {
                Builder = AsyncTaskMethodBuilder<List<Sales_Ledger>>.Create(),
                State = -1,
                filePath = filePath,
                selectedTemplateId = selectedTemplateId,
                ViewModel = this,
            };
            stateMachine.Builder.Start(ref stateMachine);
            return stateMachine.Builder.Task;
        }

        private partial struct ImportSalesStateMachine
        {
            private Task<List<Sales_Ledger>> reading;

            public void MoveNext()
            {
                try
                {
                    if (State != 0)
                    {
                        reading = new CsvFileHelper().ReadCsvFile<Sales_Ledger>(filePath, ",");
                        Awaiter = ((Task)reading).GetAwaiter();
                        if (!Awaiter.IsCompleted)
                        {
                            State = 0;
                            Builder.AwaitUnsafeOnCompleted(ref Awaiter, ref this);
                            return;
                        }
                    }
                    State = -1;
                    Awaiter.GetResult();
                    List<Sales_Ledger> rows = reading.Result;
                    State = -2;
                    Builder.SetResult(rows.Count == 0 ? null : rows);
                }
                catch (Exception ex)
                {
                    State = -2;
                    Builder.SetException(ex);
                }
            }

            public void SetStateMachine(IAsyncStateMachine stateMachine) => Builder.SetStateMachine(stateMachine);
        }
    }
}
