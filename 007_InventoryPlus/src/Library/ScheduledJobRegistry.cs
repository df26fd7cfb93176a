/*
 * Registers a recurring FluentScheduler job that runs the scheduling view model's processing and
 * then records the local time of that run.
 */
using FluentScheduler;
using InventoryPlus.ViewModel;
using System;

namespace InventoryPlus.Library
{
    public class ScheduledJobRegistry : Registry
    {
        public ScheduledJobRegistry()
        {
            // NonReentrant stops a new run from starting while the previous run is still
            // executing.
            Schedule<InventoryPlusScheduler>().NonReentrant().ToRunEvery(ConstantProvider.DecodeInt(9)).Minutes();
        }
    }

    public class InventoryPlusScheduler : IJob
    {
        public void Execute()
        {
            SchedulingViewModel vm = ViewModelFactory.GetSchedulingViewModel();
            vm.ProcessScheduleJob();
            // The timestamp is set only after processing returns, so a run that throws leaves the
            // previous value in place.
            ReportScheduler.SystemParameterSaver.LastRunTime = new Nullable<DateTime>(DateTime.Now);

        }
    }
}
