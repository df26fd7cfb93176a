/*
 * Holds backup state for display and tells bound views when it changes. Each setter stores its
 * field and raises PropertyChanged for itself and for every computed property that reads that
 * field. The computed properties build display text from the stored fields on each read and cache
 * nothing. The date-based values read DateTime.Now, so they drift as time passes without raising
 * any event until LastBackupDate is set again. Setters raise events even when the new value equals
 * the old one.
 */
using System;
using System.ComponentModel;

namespace InventoryPlus.Models
{
    public partial class BackupStatusInfo : INotifyPropertyChanged
    {
        private DateTime? _lastBackupDate;
        private bool _isBackupConfigured;
        private bool _isAutoBackupEnabled;
        private bool _isCloudBackupEnabled;
        private string _backupLocation;
        private int _totalBackupFiles;
        private long _totalBackupSize;
        /// <summary>
        /// Stored as ready-made text; nothing in this class parses or formats it.
        /// </summary>
        private string _nextBackupDate;
        private BackupStatus _status;
        /// <summary>
        /// Only the whole-number part matters to BackupFrequencyText, so 1.9 reads as 1.
        /// </summary>
        private float _backupFrequency;
        private bool _isBackupOverdue;
        private string _lastBackupResult;

        // 属性
        public DateTime? LastBackupDate
        {
            get => _lastBackupDate;
            set
            {
                _lastBackupDate = value;
                // LastBackupDateFormatted and DaysSinceLastBackup are computed from this field, so
                // they are raised here too; otherwise bound views would keep showing stale text.
                OnPropertyChanged(nameof(LastBackupDate));
                OnPropertyChanged(nameof(LastBackupDateFormatted));
                OnPropertyChanged(nameof(DaysSinceLastBackup));
            }
        }

        public bool IsBackupConfigured
        {
            get => _isBackupConfigured;
            set
            {
                _isBackupConfigured = value;
                OnPropertyChanged(nameof(IsBackupConfigured));
            }
        }

        public bool IsAutoBackupEnabled
        {
            get => _isAutoBackupEnabled;
            set
            {
                _isAutoBackupEnabled = value;
                OnPropertyChanged(nameof(IsAutoBackupEnabled));
            }
        }

        public bool IsCloudBackupEnabled
        {
            get => _isCloudBackupEnabled;
            set
            {
                _isCloudBackupEnabled = value;
                OnPropertyChanged(nameof(IsCloudBackupEnabled));
            }
        }

        public string BackupLocation
        {
            get => _backupLocation;
            set
            {
                _backupLocation = value;
                OnPropertyChanged(nameof(BackupLocation));
            }
        }

        public int TotalBackupFiles
        {
            get => _totalBackupFiles;
            set
            {
                _totalBackupFiles = value;
                OnPropertyChanged(nameof(TotalBackupFiles));
            }
        }

        public long TotalBackupSize
        {
            get => _totalBackupSize;
            set
            {
                _totalBackupSize = value;
                OnPropertyChanged(nameof(TotalBackupSize));
                // The formatted size is derived from this field, so its binding must be told as
                // well.
                OnPropertyChanged(nameof(TotalBackupSizeFormatted));
            }
        }

        public string NextBackupDate
        {
            get => _nextBackupDate;
            set
            {
                _nextBackupDate = value;
                OnPropertyChanged(nameof(NextBackupDate));
            }
        }

        public BackupStatus Status
        {
            get => _status;
            set
            {
                _status = value;
                OnPropertyChanged(nameof(Status));
                // StatusText and StatusColor both switch on Status, so each status change
                // refreshes both.
                OnPropertyChanged(nameof(StatusText));
                OnPropertyChanged(nameof(StatusColor));
            }
        }

        public float BackupFrequency
        {
            get => _backupFrequency;
            set
            {
                _backupFrequency = value;
                OnPropertyChanged(nameof(BackupFrequency));
                OnPropertyChanged(nameof(BackupFrequencyText));
            }
        }

        public bool IsBackupOverdue
        {
            get => _isBackupOverdue;
            set
            {
                _isBackupOverdue = value;
                OnPropertyChanged(nameof(IsBackupOverdue));
            }
        }

        public string LastBackupResult
        {
            get => _lastBackupResult;
            set
            {
                _lastBackupResult = value;
                OnPropertyChanged(nameof(LastBackupResult));
            }
        }

        // 计算属性
        public string LastBackupDateFormatted
        {
            get
            {
                if (!LastBackupDate.HasValue)
                    return "从未备份";

                // Local clock time minus the stored value. The result is only as meaningful as the
                // kind of DateTime that was stored.
                var timeSpan = DateTime.Now - LastBackupDate.Value;

                // TimeSpan.Days counts whole 24-hour periods, not calendar days, so a backup made
                // 23 hours ago late yesterday still shows as today. For example, 10 days gives 10
                // / 7 = 1 week, 29 days gives 4 weeks, and 30 or more days shows the plain date.
                if (timeSpan.Days == 0)
                    return "今天";
                else if (timeSpan.Days == 1)
                    return "昨天";
                else if (timeSpan.Days < 7)
                    return $"{timeSpan.Days}天前";
                else if (timeSpan.Days < 30)
                    return $"{timeSpan.Days / 7}周前";
                else
                    return LastBackupDate.Value.ToString("yyyy-MM-dd");
            }
        }

        public int DaysSinceLastBackup
        {
            get
            {
                // Never backed up maps to int.MaxValue, so any "more than N days" check treats it
                // as the oldest possible backup.
                if (!LastBackupDate.HasValue)
                    return int.MaxValue;

                return (DateTime.Now - LastBackupDate.Value).Days;
            }
        }

        public string TotalBackupSizeFormatted
        {
            get
            {
                // Each branch uses integer division, so the value is truncated and not rounded.
                // For example, 1,572,864 bytes is at least 1024 * 1024, so it prints as 1 MB and
                // not 1.5 MB. The 1024 * 1024 * 1024 constant still fits in an int.
                if (TotalBackupSize < 1024)
                    return $"{TotalBackupSize} B";
                else if (TotalBackupSize < 1024 * 1024)
                    return $"{TotalBackupSize / 1024} KB";
                else if (TotalBackupSize < 1024 * 1024 * 1024)
                    return $"{TotalBackupSize / (1024 * 1024)} MB";
                else
                    return $"{TotalBackupSize / (1024 * 1024 * 1024)} GB";
            }
        }

        public string StatusText
        {
            get
            {
                // Any enum value that is not named in a case, including a cast integer, falls to
                // the unknown text.
                switch (Status)
                {
                    case BackupStatus.Good:
                        return "良好";
                    case BackupStatus.Warning:
                        return "警告";
                    case BackupStatus.Critical:
                        return "严重";
                    case BackupStatus.NotConfigured:
                        return "未配置";
                    case BackupStatus.InProgress:
                        return "进行中";
                    default:
                        return "未知";
                }
            }
        }

        public string StatusColor
        {
            get
            {
                // Returns hex colour strings for the view to bind to. The default reuses the
                // not-configured grey, so unexpected values look inactive.
                switch (Status)
                {
                    case BackupStatus.Good:
                        return "#28a745"; // 绿色
                    case BackupStatus.Warning:
                        return "#ffc107"; // 黄色
                    case BackupStatus.Critical:
                        return "#dc3545"; // 红色
                    case BackupStatus.NotConfigured:
                        return "#6c757d"; // 灰色
                    case BackupStatus.InProgress:
                        return "#0d6efd"; // 蓝色
                    default:
                        return "#6c757d";
                }
            }
        }

        public string BackupFrequencyText
        {
            get
            {
                // The cast truncates toward zero, so 2.5 selects case 2 and 0.9 selects case 0.
                // Values of 3 and above, or negative values of -1 and below, hit the default.
                switch ((int)BackupFrequency)
                {
                    case 0:
                        return "未设置";
                    case 1:
                        return "每天";
                    case 2:
                        return "每周";
                    default:
                        return "未知";
                }
            }
        }

        // INotifyPropertyChanged 实现
        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged(string propertyName)
        {
            // The null-conditional call makes raising safe when nobody is subscribed. Handlers run
            // synchronously on the thread that ran the setter.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
