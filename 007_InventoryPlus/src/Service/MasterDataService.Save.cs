/*
 * Saves a master data set into the shared cache on a task started with Task.Factory.StartNew and
 * awaits it. Cancellation is passed through to the caller, and any other failure is logged and
 * rethrown.
 */
using System;
using System.Threading.Tasks;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using Business.Data;
using System.Threading;
using NLog;

namespace InventoryPlus.Service
{
    public sealed partial class MasterDataService : IMasterDataService, IDisposable
    {

        #region Methods

        #region SaveMasterData

        #region a named method to save MasterData
        /// <summary>
        /// a named method to save MasterData
        /// </summary>
        /// <param name="masterData"></param>
        /// <param name="cancellationToken"></param>
        public async Task SaveMasterData(MasterDataSet masterData, CancellationToken cancellationToken)
        {
            try
            {
                // Locking syncRoot keeps this cache write exclusive with other code that locks the
                // same object. If the token is already cancelled, StartNew never runs the task.
                Task taskSaveMasterData = Task.Factory.StartNew(() => { lock (syncRoot) cache.SetMasterData(masterData, cancellationToken); }, cancellationToken);
                await taskSaveMasterData;
            }
            catch (OperationCanceledException)
            {
                // Cancellation is rethrown without being logged as an error.
                throw;
            }
            catch (Exception ex)
            {
                // The bare throw that follows keeps the original stack trace.
                logger.Error(ex, @"Service call error - " + "SaveMasterData");
                throw;
            }

        #endregion

        }

        #endregion

        #endregion
     }
}
