/*
 * Collects unrelated helpers for the shared Utility class: a registry-based trial check, a
 * field-by-field comparison of document headers, a writer for the appSettings section of the
 * server's config file, startup loads, report event handlers, a remote-service check and chart
 * setup. Most helpers catch their own exceptions and log or ignore them. The config writer logs
 * and then rethrows. Nothing here holds state between calls beyond the shared logger and the
 * service singletons it reads and sets.
 */
using System;
using System.ComponentModel;
using System.Windows;
using DevExpress.Mvvm;
using System.Xml;
using System.IO;
using System.Reflection;
using Business.Data;
using InventoryPlus.Service;
using DevExpress.Xpf.Charts;
using NLog;
using DevExpress.XtraReports.UI;

namespace InventoryPlus.Library
{
    partial class Utility : BindableBase
    {


        /// <summary>
        /// One logger shared by every instance and by the static members of this partial class.
        /// </summary>
        static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        #region Trial Functions

        /// <summary>
        /// Returns true when the TRANSACTION value reads "UNREGISTERED" or DASH_TRIAL parses to an
        /// integer of 3 or more. A missing key, missing values, an unparsable count or any
        /// exception all give false.
        /// </summary>
        public bool CheckRegistryLicense()
        {
            try
            {
                using (Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"SOFTWARE\TorviTo"))
                {
                    if (key != null)
                    {
                        string val = key.GetValue("TRANSACTION") as string;
                        // A non-matching TRANSACTION value does not decide the result; the
                        // DASH_TRIAL count below is still checked.
                        if (!string.IsNullOrWhiteSpace(val))
                        {
                            if (string.Equals(val, "UNREGISTERED"))
                                return true;
                        }

                        // GetValue returns an object, so a DWORD value gives null here and the
                        // parse fails. For example "2" gives false and "3" gives true.
                        if (int.TryParse(key.GetValue("DASH_TRIAL") as string, out int val1))
                            return val1 < 3 ? false : true;

                    }
                }
            }
            catch
            {

            }

            return false;
        }

        #endregion

        #region WCF

        /// <summary>
        /// Checks whether any header field differs between the old and the new document header.
        /// New documents are not checked
        /// </summary>
        public bool IsHeadDataChanged(Heads OldData, Heads NewData)
        {
            #region Head

            // Null on either side counts as "no change" rather than throwing.
            if (OldData == null || NewData == null)
                return false;

            if (string.IsNullOrEmpty(NewData.sno))
                return false;

            // Headers still carrying the new-document number are skipped, matched
            // case-insensitively after trimming.
            if (string.Equals(TrimOrEmpty(NewData.sno), Constants.NEW_DOCUMENT_SNO, StringComparison.OrdinalIgnoreCase))
                return false;

            // Each string field is compared through TrimOrEmpty, so null, "" and "  " are equal,
            // and " A1 " equals "A1". The first difference found returns true.
            if (TrimOrEmpty(NewData.sno) != TrimOrEmpty(OldData.sno))
                return true;

            if (TrimOrEmpty(NewData.ref_no) != TrimOrEmpty(OldData.ref_no))
                return true;

            if (TrimOrEmpty(NewData.ref_type) != TrimOrEmpty(OldData.ref_type))
                return true;

            if (TrimOrEmpty(NewData.ref_header_id) != TrimOrEmpty(OldData.ref_header_id))
                return true;

            if (TrimOrEmpty(NewData.ref_header_sno) != TrimOrEmpty(OldData.ref_header_sno))
                return true;

            if (TrimOrEmpty(NewData.ref_header_no) != TrimOrEmpty(OldData.ref_header_no))
                return true;

            if (TrimOrEmpty(NewData.custom_field_1) != TrimOrEmpty(OldData.custom_field_1))
                return true;

            if (TrimOrEmpty(NewData.custom_field_2) != TrimOrEmpty(OldData.custom_field_2))
                return true;

            if (TrimOrEmpty(NewData.custom_field_3) != TrimOrEmpty(OldData.custom_field_3))
                return true;

            if (TrimOrEmpty(NewData.custom_field_4) != TrimOrEmpty(OldData.custom_field_4))
                return true;

            if (TrimOrEmpty(NewData.custom_field_5) != TrimOrEmpty(OldData.custom_field_5))
                return true;

            if (TrimOrEmpty(NewData.custom_field_6) != TrimOrEmpty(OldData.custom_field_6))
                return true;

            if (TrimOrEmpty(NewData.custom_field_7) != TrimOrEmpty(OldData.custom_field_7))
                return true;

            if (TrimOrEmpty(NewData.custom_field_8) != TrimOrEmpty(OldData.custom_field_8))
                return true;

            if (TrimOrEmpty(NewData.java_record_oid) != TrimOrEmpty(OldData.java_record_oid))
                return true;

            if (TrimOrEmpty(NewData.java_record_id) != TrimOrEmpty(OldData.java_record_id))
                return true;

            // This field is the only one compared with !=, without trimming.
            if (OldData.ref_header_date != NewData.ref_header_date)
                return true;

            if (TrimOrEmpty(NewData.status_name) != TrimOrEmpty(OldData.status_name))
                return true;

            #endregion Head

            return false;
        }

        /// <summary>
        /// Whitespace-only input also ends up as "" because Trim removes it all.
        /// </summary>
        internal static string TrimOrEmpty(string value) => string.IsNullOrEmpty(value) ? string.Empty : value.Trim();

        public void SaveXmlSetting(string key, string value)
        {
            try
            {
                // The config file is expected beside the executing assembly. Load throws if it is
                // absent, and the catch below rethrows.
                string doc_path = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
                string document_path = Path.Combine(doc_path, "PosServer.exe.Config");
                XmlDocument app_doc = new XmlDocument();
                // With no resolver, external entities and DTDs referenced by the file are not
                // fetched.
                app_doc.XmlResolver = null;
                app_doc.Load(document_path);

                XmlNode node = app_doc.SelectSingleNode("/configuration/appSettings");

                // A missing /configuration or appSettings element is created so the add element
                // always has a parent.
                if (node is null)
                {
                    XmlNode root = app_doc.SelectSingleNode("/configuration");
                    if (root is null)
                    {
                        root = app_doc.CreateElement("configuration");
                        app_doc.AppendChild(root);
                    }
                    node = app_doc.CreateElement("appSettings");
                    root.AppendChild(node);
                }

                // The leading // searches the whole document for an add element with this key, not
                // only the children of appSettings.
                var element = node.SelectSingleNode($"//add[@key='{key}']");

                if (element != null)
                {
                    element.Attributes["value"].Value = value;
                }
                else
                {
                    var elem = app_doc.CreateElement("add");
                    elem.SetAttribute("key", key);
                    elem.SetAttribute("value", value);
                    // Places the new entry last. When appSettings is empty, LastChild is null and
                    // InsertAfter puts it first, which is the same position.
                    node.InsertAfter(elem, node.LastChild);
                }
                app_doc.Save(document_path);

                logger.Info("Configuration value updated to " + value);
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Unable to save the configuration setting");
                // The error is logged and then passed to the caller, unlike the other helpers
                // here.
                throw;
            }
        }

        #endregion

        #region Post Accounts On Startup

        private void InvokeRefresh()
        {
            try
            {
                // Sync failures are logged and not rethrown, so the caller keeps going.
                SyncLocations();
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Unable to synchronize locations");
            }
        }
        void LoadInitialData()
        {
            // These loads are started and not awaited, so startup continues while they run.
            ServiceFactory.Accounting.LoadAllAccountsAsync();
            ServiceFactory.Inventory.LoadAllItemsAsync();
            ServiceFactory.Inventory.LoadItemsGroupsAsync();

            // Evaluates the ItemSearchColl getter and discards the value, keeping only the
            // getter's side effects.
            _ = ItemSearchColl;
            // The returned item is discarded.
            ServiceFactory.Inventory.GetItemById(1);
        }

        #endregion

        #region Report Events

        /// <summary>
        /// Both handlers cast the sender to XtraReport and throw InvalidCastException for any other
        /// sender. Neither sets Cancel, so closing and preview always go ahead.
        /// </summary>
        void OnReportClosing(object o, System.ComponentModel.CancelEventArgs i)
        {
            ApplyReportPrintSettings((XtraReport)o);
        }
        void OnReportPreview(object o, System.ComponentModel.CancelEventArgs i)
        {
            ApplyReportPrintSettings((XtraReport)o);
        }

        #endregion

        #region Private Methods

        private void EnsureSmartClientRunning()
        {
            // When the flag is already set, the busy call runs and no new check is made.
            if (RepositoryServiceRouter.Instance.IsRemoteServiceAvailable)
            {
                WindowBusy();
                return;
            }
            try
            {
                if (ServiceConnectionManager.Instance.repositoryClient != null)
                {
                    // The flag is refreshed only when a client exists. If the check throws, the
                    // catch leaves the flag unchanged.
                    RepositoryServiceRouter.Instance.IsRemoteServiceAvailable = ServiceConnectionManager.Instance.IsDatabaseTypeSupported();
                    if (RepositoryServiceRouter.Instance.IsRemoteServiceAvailable)
                    {
                        WindowBusy();
                    }
                }
            }
            catch { }
        }

        #endregion

        #region Common Chart


        public void InitializeChart(ChartControl chart)
        {
            if (chart == null) return;
            try
            {
                // Off the UI thread, the method re-runs itself synchronously through the
                // dispatcher and returns, so the chart is touched only on its owning thread.
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(new Action(() => InitializeChart(chart)));
                    return;
                }

                // The palette reset and the refreshes sit between BeginInit and EndInit. Errors
                // are logged and not rethrown.
                chart.BeginInit();
                chart.Palette = null;
                chart.UpdateData();
                chart.UpdateLayout();
                chart.EndInit();
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Unable to initialize the chart");
            }
        }
        #endregion
    }

}
