// Stand-in for the FluentScheduler package (JobManager, Registry, Schedule, TimeUnit, IJob, JobExceptionInfo):
// only the members 007_InventoryPlus calls. Schedules really run: each one is a System.Threading.Timer that runs its job
// on the thread pool at its interval (an interval of 0 or less leaves it unscheduled); failures are raised through JobManager.JobException.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

namespace FluentScheduler
{
    /// <summary>A job the scheduler runs.</summary>
    public interface IJob
    {
        void Execute();
    }

    /// <summary>Details of a job run that threw.</summary>
    public class JobExceptionInfo
    {
        public string Name { get; internal set; }
        public Exception Exception { get; internal set; }
    }

    /// <summary>A set of schedules, declared in the constructor of a subclass.</summary>
    public class Registry
    {
        internal readonly List<Schedule> Schedules = new List<Schedule>();

        public Schedule Schedule<T>() where T : IJob
        {
            var schedule = new Schedule(typeof(T).Name, () => Activator.CreateInstance<T>());
            Schedules.Add(schedule);
            return schedule;
        }
    }

    /// <summary>One job and when it runs.</summary>
    public class Schedule
    {
        private readonly Func<IJob> _factory;
        private Timer _timer;
        private int _running;

        internal Schedule(string name, Func<IJob> factory)
        {
            Name = name;
            _factory = factory;
        }

        public string Name { get; }
        internal bool Reentrant { get; private set; } = true;
        internal TimeSpan? Interval { get; set; }

        /// <summary>A run is skipped while the previous run of this schedule is still going.</summary>
        public Schedule NonReentrant()
        {
            Reentrant = false;
            return this;
        }

        public TimeUnit ToRunEvery(int interval) => new TimeUnit(this, interval);

        internal void Start()
        {
            if (_timer != null || Interval == null) return;
            _timer = new Timer(_ => Run(), null, Interval.Value, Interval.Value);
        }

        internal void Stop()
        {
            _timer?.Dispose();
            _timer = null;
        }

        internal bool IsRunning => Volatile.Read(ref _running) > 0;

        private void Run()
        {
            if (!Reentrant && Interlocked.CompareExchange(ref _running, 1, 0) != 0) return;
            if (Reentrant) Interlocked.Increment(ref _running);
            try
            {
                _factory().Execute();
            }
            catch (Exception ex)
            {
                JobManager.RaiseException(new JobExceptionInfo { Name = Name, Exception = ex });
            }
            finally
            {
                if (Reentrant) Interlocked.Decrement(ref _running);
                else Volatile.Write(ref _running, 0);
            }
        }
    }

    /// <summary>The unit of a schedule's interval.</summary>
    public class TimeUnit
    {
        private readonly Schedule _schedule;
        private readonly int _interval;

        internal TimeUnit(Schedule schedule, int interval)
        {
            _schedule = schedule;
            _interval = interval;
        }

        /// <summary>An interval of 0 or less is no period: the schedule stays unscheduled (it never runs).</summary>
        public void Minutes()
        {
            _schedule.Interval = _interval > 0 ? TimeSpan.FromMinutes(_interval) : (TimeSpan?)null;
        }
    }

    /// <summary>Holds the schedules of the initialized registries and runs them.</summary>
    public static class JobManager
    {
        private static readonly object Sync = new object();
        private static readonly List<Schedule> All = new List<Schedule>();
        private static bool _started;

        public static event Action<JobExceptionInfo> JobException;

        internal static void RaiseException(JobExceptionInfo info) => JobException?.Invoke(info);

        /// <summary>Takes the schedules of the registries and starts running them.</summary>
        public static void Initialize(params Registry[] registries)
        {
            lock (Sync)
            {
                foreach (var registry in registries)
                    All.AddRange(registry.Schedules);
            }
            Start();
        }

        public static void Start()
        {
            lock (Sync)
            {
                _started = true;
                foreach (var schedule in All) schedule.Start();
            }
        }

        /// <summary>Stops every schedule and waits until no job is running.</summary>
        public static void StopAndBlock()
        {
            Schedule[] schedules;
            lock (Sync)
            {
                _started = false;
                schedules = All.ToArray();
                foreach (var schedule in schedules) schedule.Stop();
            }
            while (schedules.Any(s => s.IsRunning)) Thread.Sleep(50);
        }
    }
}
