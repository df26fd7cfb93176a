/*
 * Supports SalesViewModel's sales bill report loading and its per-row helpers.
 * LoadReportStateMachine reuses the static cached report unless a reload is requested; otherwise
 * it runs ReportState.LoadSalesBillReport on the thread pool and completes its builder when that
 * load finishes or faults. The small classes each capture one value and expose a predicate or
 * action over ledger rows, upload rows or lookup tables.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Threading.Tasks;
using DevExpress.Mvvm;
using Business.Data;

namespace InventoryPlus.ViewModel
{
	public partial class SalesViewModel : BindableBase, IDisposable
	{
		[StructLayout(LayoutKind.Auto)]
		private struct LoadReportStateMachine : IAsyncStateMachine
		{
			public int State;

			public AsyncTaskMethodBuilder Builder;

			public bool needReload;

			public SalesViewModel ViewModel;

			private TaskAwaiter Awaiter;

			void IAsyncStateMachine.MoveNext()
			{
				// Any non-zero state is a fresh start. State 0 means the method is resuming after
				// the background load, where the stored awaiter is cleared and its GetResult
				// rethrows any load exception into SetException.
				int state = this.State;
				try
				{
					TaskAwaiter taskAwaiter;
					if (state != 0)
					{
						ReportState reportState = new ReportState();
						reportState.Owner = this.ViewModel;
						reportState.needReload = this.needReload;
						// The cache is used only when no reload is asked for and a report is
						// cached, and hasBundles is copied from isReportCacheReady alongside it.
						if (!reportState.needReload && SalesViewModel._cachedSalesBillReport != null)
						{
							this.ViewModel.BillReport = SalesViewModel._cachedSalesBillReport;
							this.ViewModel.hasBundles = SalesViewModel.isReportCacheReady;
						}
						else
						{
							taskAwaiter = Task.Run(new Action(reportState.LoadSalesBillReport)).GetAwaiter();
							if (!taskAwaiter.IsCompleted)
							{
								this.State = 0;
								this.Awaiter = taskAwaiter;
								// While the task is still running, the struct is passed to the
								// builder by ref, so it resumes here with State 0.
								this.Builder.AwaitUnsafeOnCompleted<TaskAwaiter, SalesViewModel.LoadReportStateMachine>(ref taskAwaiter, ref this);
								return;
							}
							taskAwaiter.GetResult();
						}
					}
					else
					{
						taskAwaiter = this.Awaiter;
						this.Awaiter = default(TaskAwaiter);
						this.State = -1;
						taskAwaiter.GetResult();
					}
				}
				catch (Exception exception)
				{
					this.State = -2;
					this.Builder.SetException(exception);
					return;
				}
				this.State = -2;
				this.Builder.SetResult();
			}

			[DebuggerHidden]
			void IAsyncStateMachine.SetStateMachine(IAsyncStateMachine stateMachine)
			{
				this.Builder.SetStateMachine(stateMachine);
			}
		}

		private sealed partial class HsnAmountMatcher
		{
			internal bool MatchesSelectedHsn(Sales_Ledger s)
			{
				// The HSN and the amount must both be equal, so a row with a matching HSN but a
				// different amount is rejected.
				return s.Items.HSN == Filter.selectedHSN && s.Amount == Amount;
			}
		}

		private sealed class NetDiscountState
		{
			public decimal percent;

			public NetDiscountState()
			{
			}

			internal void ApplyPercent(Sales_Ledger s)
			{
				s.DiscountPercent = percent;
				s.SalesReturnSecQuantity = 0m;
			}
		}

		private sealed class AmountDiscountState
		{
			public decimal percent;

			public AmountDiscountState()
			{
			}

			internal void ResetPercent(Sales_Ledger s)
			{
				s.DiscountPercent = percent;
				s.SalesReturnSecQuantity = 0m;
			}
		}

		private sealed class RowContext
		{
			public int rowNo;

			public Func<UploadDataContract, bool> RowPredicate;

			public RowContext()
			{
			}

			internal bool IsRowNumber(UploadDataContract s)
			{
				return s.RowNo == rowNo;
			}

			internal bool IsSameRowNumber(UploadDataContract s)
			{
				return s.RowNo == rowNo;
			}
		}

		private sealed class ColumnContext
		{
			public UploadDataContract columnSelected;

			public ColumnContext()
			{
			}

			internal bool MatchesItemColumn(Items s)
			{
				// Item names are trimmed on both sides and compared ignoring case, so " Soap "
				// matches "soap". Unit types trim only the cell, and heads and locations compare
				// case-sensitively.
				return s.Name.Trim().Equals(columnSelected.Data.Trim(), StringComparison.OrdinalIgnoreCase);
			}

			internal bool MatchesUnitTypeColumn(Unit_type s)
			{
				return s.Name.Equals(columnSelected.Data.Trim(), StringComparison.OrdinalIgnoreCase);
			}

			internal bool MatchesHeadColumn(Heads s)
			{
				return s.Name == columnSelected.Data.Trim();
			}

			internal bool MatchesLocationColumn(Locations s)
			{
				return s.Name == columnSelected.Data.Trim();
			}
		}

		/// <summary>
		/// Captures the owner and a head, so ProcessAsync can run as a parameterless action that
		/// selects that head as the customer.
		/// </summary>
		private sealed class HeadProcessor
		{
			public SalesViewModel Owner;

			public Heads value;

			public HeadProcessor()
			{
			}

			internal async void ProcessAsync()
			{
				await Owner.SelectCustomerAsync(value);
			}
		}
	}
}
