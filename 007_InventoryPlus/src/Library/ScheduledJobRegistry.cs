using FluentScheduler;
using InventoryPlus.ViewModel;
using System;

namespace InventoryPlus.Library
{
    public class ScheduledJobRegistry : Registry
    {
        public ScheduledJobRegistry()
        {
            // Registered in the constructor, so the schedule exists once this registry is built.
            InstanceHolder1412.AddSchedule(InstanceHolder1402.SetInterval(InstanceHolder1392.Configure(Schedule<InventoryPlusScheduler>()), ConstantProvider.DecodeInt(9)));
        }
    }

    public class InventoryPlusScheduler : IJob
    {
        public void Execute()
        {
            SchedulingViewModel vm = ViewModelFactory.GetSchedulingViewModel();
            vm.ProcessScheduleJob();
            // Set only after ProcessScheduleJob returns, so a run that throws keeps the previous
            // time.
            ReportScheduler.SystemParameterSaver.LastRunTime = new Nullable<DateTime>(CurrentDateProvider.Now());

        }
    }
}
