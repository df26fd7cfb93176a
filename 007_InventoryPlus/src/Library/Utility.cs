/*
 * A single shared object holds client-wide state and helpers: the login date, currency, license
 * and registration flags, the plugin view, cached units of measure, item rates, configured
 * endpoint names and master-data loading. Most lookups fetch from the service layer on first read
 * and keep the result in a field, so later reads reuse it until a setter replaces it. Setting
 * LoginDate to a new day writes through to Global.globalProperty and then calls ReloadItemRate.
 * TryLoadMasterData checks that the master data set exists, builds the inventory-type choice list
 * and starts SyncLocations on a background task. Reload blocks until ReloadAsync finishes.
 */
using DevExpress.Mvvm;
using DevExpress.Xpf.Core;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Data.SqlClient;
using System.Windows.Controls;
using Business.Data;
using Business.Data.Common;
using System.Security.Claims;
using ModelBase;
using InventoryPlus.Service;
using System.ServiceModel;
using System.ServiceModel.Discovery;
using FluentScheduler;
using static Business.Data.Constants;
using Microsoft.Win32;
using System.Security.Principal;
using DevExpress.Xpf.LayoutControl;
using System.ServiceModel.Description;
using InventoryPlusPlugIn;
using System.Collections.ObjectModel;
using DevExpress.Xpf.Grid;
using System.Data;
using DevExpress.XtraReports.UI;
using DevExpress.Xpf.Printing;
using System.Text.RegularExpressions;
using DevExpress.XtraEditors.DXErrorProvider;
using System.Windows.Data;
using Binding = System.Windows.Data.Binding;
using NLog;
using DevExpress.Data;
using Newtonsoft.Json;
namespace InventoryPlus.Library
{
    internal partial class Utility : BindableBase
    {
        /// <summary>
        /// The constructor is private, so code outside the class gets the object only through
        /// Instance.
        /// </summary>
        private Utility() { }

        private static Utility instance;
        /// <summary>
        /// Creates the shared object on the first read and returns that same object on every later
        /// read.
        /// </summary>
        public static Utility Instance { get { if (instance == null) instance = new Utility(); return instance; } }

        private bool isLoading;
        private DateTime? cachedServerDate;

        /// <summary>
        /// Reads and writes Global.globalProperty.LoginDate instead of a field of its own, so every
        /// reader of that global sees the same date.
        /// </summary>
        public DateTime LoginDate
        {
            get
            {
                return Global.globalProperty.LoginDate;
            }
            set
            {
                // A value whose text, formatted with a resource-table format in the invariant
                // culture, equals another resource-table string is ignored and changes nothing.
                if (value.ToString(ResourceTable.GetString(257043), CultureInfo.InvariantCulture) == ResourceTable.GetString(257048))
                {
                    return;
                }

                DateTime time = Global.globalProperty.LoginDate;

                // Only the date part is compared: if the stored value is 08:00 and 17:30 on the
                // same day is assigned, nothing changes and no reload runs.
                if (time.Date == value.Date)
                {
                    return;
                }
                // The new date is stored before ReloadItemRate is called, so the reload sees the
                // new day.
                Global.globalProperty.LoginDate = value;

                ReloadItemRate();
            }
        }

        private static string currency;
        /// <summary>
        /// The value sits in a static field, so it is the same for every caller.
        /// </summary>
        public static string Currency { get { return currency; } set { currency = value; } }
        private Dictionary<string, string> attributes = new Dictionary<string, string>();
        public Dictionary<string, string> Attributes { get { return attributes; } set { attributes = value; } }
        private bool isActive;
        public bool IsActive { get { return isActive; } set { isActive = value; } }
        private bool isRegistered;
        public bool IsRegistered { get { return isRegistered; } set { isRegistered = value; } }
        private bool isLicensed;
        public bool IsLicensed { get { return isLicensed; } set { isLicensed = value; } }

        private RegisterationInfo registrationInfo;
        public RegisterationInfo Registration { get { return registrationInfo; } set { registrationInfo = value; } }

        /// <summary>
        /// Holds three states: null means not checked yet, and true or false is a cached answer.
        /// </summary>
        bool? hasVisualPlugin;
        public bool HasVisualPlugins
        {
            get
            {
                if (hasVisualPlugin == true)
                    return true;
                if (hasVisualPlugin.HasValue)
                    return false;
                // With no plugins loaded it returns false without caching, so a later read checks
                // again once plugins are present.
                if (App.Plugins == null || App.Plugins.Count() == 0)
                    return false;
                // Caches true when at least one plugin lists TallyIntegration among its
                // PluginTypes.
                hasVisualPlugin = App.Plugins.Where(s => s.PluginTypes.Any(ex => ex == InventoryPlusPlugIn.PluginType.TallyIntegration)).Count() > 0;
                if (hasVisualPlugin == true)
                {
                    // Takes the first matching plugin, clears its UserName and stores it as the
                    // view; the cast to UserControl throws InvalidCastException if that plugin is
                    // not one.
                    var plugin = App.Plugins.Where(s => s.PluginTypes.Any(ex => ex == InventoryPlusPlugIn.PluginType.TallyIntegration)).FirstOrDefault();
                    plugin.UserName = "";

                    pluginView = (System.Windows.Controls.UserControl)plugin;
                }
                return hasVisualPlugin == true;
            }
        }

        /// <summary>
        /// Stays null until HasVisualPlugins finds a matching plugin.
        /// </summary>
        public object pluginView;

        bool? hasUnitsOfMeasure;
        public bool? HasUnitsOfMeasure
        {
            get
            {
                // Computed only once from ItemUoms, and reading ItemUoms may itself set this field
                // first.
                if (!hasUnitsOfMeasure.HasValue)
                    hasUnitsOfMeasure = ItemUoms.Any(IsUomEmpty);
                return hasUnitsOfMeasure;
            }
            set { hasUnitsOfMeasure = value; }
        }

        /// <summary>
        /// The lock object is static, so every thread that enters the fetch below takes the same
        /// lock.
        /// </summary>
        private static readonly object itemUomSyncRoot = new object();
        IEnumerable<Item_uom> itemUoms;
        public IEnumerable<Item_uom> ItemUoms
        {
            get
            {
                if (itemUoms == null)
                {
                    lock (itemUomSyncRoot)
                    {
                        // Fetches with an empty string argument and keeps the result, so later
                        // reads skip the service call.
                        itemUoms = RepositoryServiceRouter.Instance.GetItemUom("");
                        HasUnitsOfMeasure = itemUoms.Any(IsUomBlank);
                    }
                }
                return itemUoms;
            }
            set
            {
                // Assigning null makes the next read fetch the list again.
                itemUoms = value;

            }
        }
        public ObservableCollection<Items> ItemSearchColl
        {
            // Nothing is cached here, so every read calls the inventory service.
            get { return ServiceFactory.Inventory.GetItemSearchCollection(); }
        }

        List<Item_rates> itemRates;
        public List<Item_rates> ItemRates
        {
            get
            {
                return itemRates;
            }
            set
            {
                itemRates = value;
            }
        }

        public static List<Label_Info> LabelInfoColl
        {
            get
            {
                try
                {
                    // On any exception the error is logged and an empty list is returned, so
                    // callers can still iterate the result.
                    return (InventoryPlus.Service.ServiceFactory.MasterData.GetLabelInfo());
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Utility.LabelInfoColl.get() - Failed to Fetch Label List");
                    return new List<Label_Info>();

                }
            }

        }

        public CustomIdentity CurrentIdentity
        {
            get
            {
                // If the current principal is not a CustomPrincipal, the as cast gives null and
                // reading Identity throws NullReferenceException.
                return (Thread.CurrentPrincipal as CustomPrincipal).Identity as CustomIdentity;
            }
        }

        List<string> registeredNames;
        public List<string> RegisteredNames
        {
            get
            {
                if (registeredNames == null)
                {
                    try
                    {
                        // The list is created before the loop, so if reading the endpoints throws,
                        // the names added so far are kept and the list is not built again.
                        registeredNames = new List<string>();
                        foreach (string item in ModelBase.Services.Configurations.Settings.Instance.ServiceEndPoints)
                        {
                            registeredNames.Add(item);
                        }
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex);
                    }
                }
                return registeredNames;
            }
        }

        List<EndpointDiscoveryMetadata> discoveryEndpoints;
        public List<EndpointDiscoveryMetadata> DiscoveryEndpoints { get { return discoveryEndpoints; } set { discoveryEndpoints = value; } }

        /// <summary>
        /// Returns false only when the master data set is null or the outer block throws; a failure
        /// inside the inner block is logged and true is still returned.
        /// </summary>
        public bool TryLoadMasterData()
        {
            try
            {
                logger.Debug(ResourceTable.GetString(257269));
                if (ServiceFactory.MasterData.GetMasterDataSet() == null)
                {
                    logger.Error(ResourceTable.GetString(257244));
                    return false;
                }
                logger.Debug("GetMasterDataSet() executed");

                try
                {
                    logger.Info("Execution : GlobalProperty = Global.globalProperty ");
                    // One ChoiceList is built per InventoryType member, with its numeric value as
                    // Id and the result of Value() as its text.
                    Global.globalProperty.GlobalPropertySettingCollection = new System.Collections.ObjectModel.ObservableCollection<global::Business.Data.ChoiceList>(Enum.GetValues(typeof(global::Business.Data.Constants.InventoryType))
                                                                                                                                                                                                        .Cast<global::Business.Data.Constants.InventoryType>()
                                                                                                                                                                                                        .Select(_stockType => new global::Business.Data.ChoiceList()
                                                                                                                                                                                                        {
                                                                                                                                                                                                            // Each InventoryType member becomes one choice, with
                                                                                                                                                                                                            // its numeric value as Id and the text from Value().
                                                                                                                                                                                                            Id = (int)_stockType,
                                                                                                                                                                                                            Value = _stockType.Value()
                                                                                                                                                                                                        }
                                                                                                                                                                                                        ));

                    // The task is not awaited, so this method returns before SyncLocations
                    // finishes; its errors are only logged inside the task.
                    Task.Factory.StartNew(() =>
                    {
                        try
                        {
                            SyncLocations();
                        }
                        catch (Exception ex)
                        {
                            logger.Error(ex, " Utility.CheckMasterData - Failed to Reload Location");

                        }
                    });

                    logger.Debug(ResourceTable.GetString(256949));
                }
                catch (Exception ex)
                {
                    logger.Error(ex, " Utility.CheckMasterData - Failed to Fetch Stock Group");
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, " Utility.CheckMasterData - Master data Not loaded");
                return false;
            }
            return true;
        }

        public void SyncLocations()
        {
            // Every location's Location text is cleared first, before the titles are rebuilt
            // below.
            InventoryPlus.Service.ServiceFactory.MasterData.GetLocations().ForEach(s => s.Location = "");

            foreach (var itm in InventoryPlus.Service.ServiceFactory.MasterData.GetLocations())
            {
                // For a location with Id 5, this counts non-null locations whose Location equals
                // "a5"; when there are none, the title comes from GetLocationTitle(5).
                if (InventoryPlus.Service.ServiceFactory.MasterData.GetLocations().Count(s => !s.IsNull() && s.Location == "a" + itm.Id) == 0)
                {
                    itm.Location = GetLocationTitle(itm.Id);
                }
                else
                {
                    // Otherwise it takes the first matching Location text, with the Id as text
                    // (for example "5") as the fallback when nothing matches.
                    itm.Location = InventoryPlus.Service.ServiceFactory.MasterData.GetLocations().Where(s => s.Location == "a" + itm.Id).Select(s => s.Location).DefaultIfEmpty(itm.Id.ToString()).FirstOrDefault();
                }
            }

        }

        public void Reload()
        {
            // Blocks the calling thread until ReloadAsync completes; GetResult rethrows the task's
            // exception directly rather than wrapped in an AggregateException.
            ReloadAsync().GetAwaiter().GetResult();
        }

        private Task pendingTask;
        /// <summary>
        /// The setter is private, so only code in this class can replace the pending task.
        /// </summary>
        public Task PendingTask { get { return pendingTask; } private set { pendingTask = value; } }

        private bool isDirty;
        public bool IsDirty { get { return isDirty; } set { isDirty = value; } }
    }
}
