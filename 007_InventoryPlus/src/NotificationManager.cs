/*
 * Gathers due reminders and shows them as bottom-right popups through a notification service
 * assigned from outside. One lazily created instance holds that service and the list of collected
 * items, and the service must be assigned before anything is shown. StartNotificationsAsync runs
 * collection on a background task and hands each result to the UI thread through the application
 * dispatcher, where ShowNotification builds and displays it. IsInitialized is set once that loop
 * finishes.
 */
using Business.Data;
using DevExpress.Mvvm;
using DevExpress.Mvvm.UI;
using InventoryPlus.Library;
using InventoryPlus.Properties;
using NLog;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Threading;

class NotificationManager
{
    //should be singelton
    static NotificationManager _instance;
    public List<NotificationInfo> Notifications;

    public INotificationService NotificationService;
    NotificationManager()
    {           
    }

    public static NotificationManager Instance
    {
        get
        {
            if (_instance == null)
            {
                _instance = new NotificationManager();
                // The list is created together with the instance, so Notifications is not null
                // once Instance has been read.
                _instance.Notifications = new List<NotificationInfo>();
            }
            return _instance;
        }
    }

    //show popup notification that is desplayed when there a new is
    public void ShowNotification(NotificationInfo notify)
    {
        if (Instance.NotificationService is DevExpress.Mvvm.UI.NotificationService s)
        {
            s.CustomNotificationPosition = NotificationPosition.BottomRight;
            s.PredefinedNotificationTemplate = null;
        }

        // The caption goes through DataConverter.Ascii85Decode and is joined with Description1 on
        // a new line as the first text; Description2 is the second text, with an empty third text.
        NotificationService.CreatePredefinedNotification(
            DataConverter.Ascii85Decode(notify.Caption) + Environment.NewLine + notify.Description1, 
            notify.Description2, 
            string.Empty, 
            notify.icon).ShowAsync();
    }


    public List<NotificationInfo> CollectNotifications()
    {
        // Each call replaces the list, so results from an earlier call are dropped rather than
        // merged.
        Notifications = new List<NotificationInfo>();

        //check for backup
        if (InvPlusDbHelper.Instance.DataBaseType == Constants.DataBaseType.LocalDataBase)
        {
            if (Settings.Default.Does_BackupNotification)
            {
                DateTime currentDate = DateTime.Now.Date;

                // Comparing whole dates makes the reminder appear on the stored date and on every
                // day after it.
                if (currentDate >= Settings.Default.BackupNotificationDate.Date)
                {
                    Notifications.Add(new NotificationInfo
                    {
                        Caption = "Backup",
                        Description1 = "Create a backup Today"
                    });
                }

            }
        }

        //if license is about to exprire
        if (Utility.Instance.Registration != null)
        {
           var dataBaseType = Utility.Instance.Registration.DataBaseType;
           if (dataBaseType == Constants.DataBaseType.LocalDataBase
               || dataBaseType == Constants.DataBaseType.LocalNetworkDataBase
               || dataBaseType == Constants.DataBaseType.LocalServerDataBase)
           {
               DateTime? expireDate = Utility.Instance.Registration.ExpireDate;
               if (expireDate.HasValue)
               {
                   // Looking 30 days ahead flags licenses that expire within a month as well as
                   // those already expired; for example, an expiry 20 days from now is earlier
                   // than now plus 30 days, so it is reported.
                   DateTime currentDate = DateTime.Now.AddDays(30);
                   if (currentDate >= expireDate.Value)
                   {
                       Notifications.Add(new NotificationInfo()
                       {
                           Caption = "License Expiring",
                           Description1 = "License expiring on "
                                          + expireDate.Value.ToShortDateString()
                       });
                   }
               }
           }
        }

        return Notifications;
    }

    public bool IsInitialized { get; set; }

    private static NLog.Logger _logger = LogManager.GetCurrentClassLogger();

    //Notification methos
    async public void StartNotificationsAsync()
    {
        // The task runs on the thread pool, so the caller returns at once while collection runs
        // off the UI thread.
        new System.Threading.Tasks.Task(_GetNotification, null).Start();
    }

    void _GetNotification(object state)
    {
        try
        {
            //get notification and display one by one
            foreach (var itm in CollectNotifications())
            {
                // Invoke waits for the UI thread, so popups are shown one at a time in list order,
                // and a failure in one is caught without stopping the rest.
                Application.Current.Dispatcher.Invoke(() => 
                {
                    try
                    {
                        ShowNotification(itm);
                    }
                    catch (Exception)
                    {
                    }
                }, DispatcherPriority.Normal);
            }
            // Reached only if collection and dispatching completed without throwing; otherwise
            // IsInitialized keeps its previous value.
            IsInitialized = true;
        }
        catch (Exception)
        {
        }
    }
}
