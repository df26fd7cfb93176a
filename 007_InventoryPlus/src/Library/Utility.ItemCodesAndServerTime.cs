/*
 * Collects shared helpers for the inventory screens: building item codes from an item group's
 * labelling settings, reserving auto numbers, picking the default printer, turning a worksheet
 * into a DataTable, reading the server clock, fetching text over HTTP, gathering a group or
 * category with all its descendants, setting the login time and resolving the connected service
 * address. BuildItemLabel reads and advances a per-group counter in the database for the "Auto"
 * mode. GetServerTime keeps its result in ServerDateCache, and PreloadAsync calls it with a forced
 * refresh to set LoginDate.
 */
using DevExpress.Mvvm;
using NLog;
using System;
using System.Linq;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Net.Http;
using System.Net.Http.Headers;
using InventoryPlusPlugIn;
using System.Globalization;
using System.Net;
using System.Threading.Tasks;
using DevExpress.Spreadsheet;
using System.ServiceModel.Discovery;
using Business.Data;

namespace InventoryPlus.Library
{
    partial class Utility : BindableBase
    {
        #region Properties

        /// <summary>
        /// Null means no server time is held; GetServerTime fills it and clears it when a refresh
        /// is forced.
        /// </summary>
        private DateTime? ServerDateCache { get => cachedServerDate; set => cachedServerDate = value; }

        #endregion

        #region Methods

        /// <summary>
        /// Build item label according to group of item
        /// </summary>
        /// <param name="grpItm">Item group in which item exist</param>
        /// <param name="itm">Existing item in database</param>
        /// <param name="rate">Sale rate given to item at pos sale time</param>
        /// <returns>Label according to group of item</returns>
        public string BuildItemLabel(Item_groups grpItm, Items itm = null, string code = "", decimal rate = 0)
        {
            // Empty prefix is stored back on the group so the ToUpper calls below cannot fail on
            // null.
            if (string.IsNullOrEmpty(grpItm.Perc_method))
            {
                grpItm.Perc_method = "";
            }

            // Discount_perc picks the labelling mode. "Date" gives the upper-cased prefix and six
            // digits (year, month, day), so prefix "ab" yields "AB" followed by those digits.
            if (grpItm.Discount_perc == "Date")
            {
                return grpItm.Perc_method.ToUpper() + DateTime.Now.ToString("yyMMdd");
            }
            if (grpItm.Discount_perc == "DateTime")
            {
                return grpItm.Perc_method.ToUpper() + DateTime.Now.ToString("yyMMddHHmmss");
            }
            // Auto mode prefers prefix plus the group's next counter value, with the timestamp
            // label as fallback.
            if (grpItm.Discount_perc == "Auto")
            {
                string dateLabel = grpItm.Perc_method.ToUpper() + DateTime.Now.ToString("yyMMddHHmmss");
                try
                {
                    // No numbering row gives FirstOrDefault's 0, so the label becomes the prefix
                    // plus "0".
                    var nextNumber = RepositoryServiceRouter.Instance.QueryReturnLongValue("SELECT Next_No FROM Item_Group_Numbering WHERE Group_Id = " + grpItm.Id).FirstOrDefault();
                    // The counter advances even when the number is later rejected as taken, so
                    // that value is not offered again.
                    RepositoryServiceRouter.Instance.Execute("UPDATE Item_Group_Numbering SET Next_No = Next_No + 1 WHERE Group_Id IN (" + grpItm.Id + ")");
                    string numberLabel = grpItm.Perc_method.ToUpper() + nextNumber;
                    // Single quotes are doubled so the label can sit inside the SQL string
                    // literal.
                    string safeLabel = numberLabel.Replace("'", "''");
                    var query = "SELECT COUNT(*) FROM Items WHERE Item_code = '" + safeLabel + "' OR Barcode = '" + safeLabel + "'";

                    // The numbered label is used only when no item already has it as code or
                    // barcode; otherwise, or on any database error, the timestamp label is
                    // returned.
                    if (RepositoryServiceRouter.Instance.QueryReturnLongValue(query).FirstOrDefault() <= 0)
                    {
                        return numberLabel;
                    }
                    return dateLabel;
                }
                catch
                {
                    return dateLabel;
                }
            }
            // Any mode other than Date, DateTime, Auto or Custom gives a bare timestamp with no
            // prefix.
            if (grpItm.Discount_perc != "Custom")
            {
                return DateTime.Now.ToString("yyMMddHHmmss");
            }

            // Custom pattern is "dateFormat^mask^rateSource" and needs at least three parts for
            // the indexing below. Example: "YYMM^XXX^SalePrice" with code "widget" and sale price
            // 12.5 gives the current yyMM digits + "WID" + "12.50".
            string[] query_details = grpItm.Perc_method.Split('^');
            string result = "";
            int start_num;

            // Upper-case Y is lowered so "YYMM" works as a .NET year format.
            result += DateTime.Now.ToString(query_details[0].Replace("Y", "y"));
            // Only the length of the mask is used: it caps how many leading characters of code are
            // kept.
            start_num = query_details[1].Length;

            if (!string.IsNullOrEmpty(code))
                result += (code.Length > start_num ? code.Substring(0, start_num) : code).ToUpper();
            else result += "";
            // Empty rate source ends the label after the date and code parts.
            if (string.IsNullOrEmpty(query_details[2]))
                return result;
            // Without an item the given rate is appended, whatever source the pattern names.
            if (itm == null)
                return result + rate.ToString("0.00");

            var qry = query_details[2].Trim();

            // Prices use the current culture's decimal separator in the "0.00" format; unknown
            // source names fall back to the given rate.
            switch (qry)
            {
                case "SalePrice":
                    result += (itm?.Sale_price ?? 0).ToString("0.00");
                    break;
                case "IAlt1":
                    result += (itm?.Alt_rate1 ?? 0).ToString("0.00");
                    break;
                case "IAlt2":
                    result += (itm?.Alt_rate2 ?? 0).ToString("0.00");
                    break;
                default:
                    result += rate.ToString("0.00");
                    break;
            }
            return result;
        }

        /// <summary>
        /// Get next index number and reserve in Auto numbering for New Item
        /// </summary>
        /// <param name="Id">Existing item Id</param>
        /// <returns>Gets incremented index number</returns>
        public long RunUpdateAndGetId(long Id)
        {

            // The update runs before the read, so the caller gets the value as it stands after the
            // update.
            RepositoryServiceRouter.Instance.Execute(string.Format(ERPConst.autonumUpdateQuery, "Item_Master", Id));
            return RepositoryServiceRouter.Instance.QueryReturnLongValue(String.Format(ERPConst.autonumQuery, "Item_Master", Id)).FirstOrDefault();
        }

        /// <summary>
        /// To choose default printer for reports and other modules printing
        /// </summary>
        /// <param name="defaultPrinter_Module">current reference Default System printer</param>
        /// <returns>System Default printer name or the given value if not exist</returns>
        public string GetDefaultPrinter(string defaultPrinter_Module)
        {
            // Loop body runs at most once because of the break. A new PrinterSettings starts on
            // the system default printer, so its name replaces the argument when it is non-empty.
            while (!(string.IsNullOrEmpty(new System.Drawing.Printing.PrinterSettings().PrinterName)))
            {
                defaultPrinter_Module = new System.Drawing.Printing.PrinterSettings().PrinterName;

                break;
            }

            return defaultPrinter_Module;
        }

        /// <summary>
        /// To convert spreadsheet data to datatable
        /// </summary>
        /// <param name="worksheet">Spreadsheet worksheet</param>
        /// <returns>Returns converted as Datatable object</returns>
        public DataTable ImportWorksheet(Worksheet worksheet)
        {
            // Row 0 of the data range supplies column names; every later row becomes a DataRow.
            // Two equal header texts make Columns.Add throw DuplicateNameException.
            DataTable dtGrid = new DataTable();
            int rows = worksheet.GetDataRange().RowCount;
            int columns = worksheet.GetDataRange().ColumnCount;

            for (int i = 0; i < columns; i++)
            {
                dtGrid.Columns.Add(new DataColumn(worksheet.Cells[0, i].Value.ToString()));
            }

            // Starts at 1 because row 0 has already been used for the headers.
            int rowIndex = 1;
            for (; rowIndex < rows; rowIndex++)
            {
                // skipping headers
                DataRow row = dtGrid.NewRow();
                for (int starting_column = 0; starting_column < columns; starting_column++)
                {
                    row[starting_column] = worksheet.Cells[rowIndex, starting_column].Value;
                }
                dtGrid.Rows.Add(row);
            }

            return dtGrid;
        }

        public DateTime GetServerTime(bool forceRefresh = false)
        {
            try
            {
                // Forcing a refresh drops the cached value, so a new request is made.
                if (forceRefresh)
                {
                    ServerDateCache = null;
                }

                if (ServerDateCache != null)
                {
                    return ServerDateCache ?? DateTime.Now;
                }

                // Local time is cached before the request, so every failure path below returns it.
                // Later calls also get this cached local time, with no new request, until a
                // refresh is forced.
                ServerDateCache = DateTime.Now;

                // These ServicePointManager settings are process-wide and also apply to every
                // later connection in the application.
                ServicePointManager.Expect100Continue = true;
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

                var httpClientHandler = new HttpClientHandler();

                using (var httpClient = new HttpClient(httpClientHandler))
                {
                    HttpRequestHeaders headers = httpClient.DefaultRequestHeaders;

                    // No-cache and no-store ask intermediaries not to return a stored response
                    // whose Date header would be stale.
                    headers.CacheControl = new System.Net.Http.Headers.CacheControlHeaderValue
                    {
                        NoCache = true,
                        NoStore = true,
                    };

                    // Result blocks the calling thread until the response arrives.
                    using (HttpResponseMessage response = httpClient.GetAsync("/").Result)
                    {
                        // A non-success status throws, and the catch below returns the cached
                        // local time.
                        response.EnsureSuccessStatusCode();
                        IEnumerable<string> values;

                        if (response.Headers.TryGetValues("Date", out values))
                        {
                            if (!string.IsNullOrEmpty(values.FirstOrDefault()))
                            {
                                // The Date header is in RFC 1123 form. AssumeUniversal without
                                // AdjustToUniversal gives a local-time DateTime for the server's
                                // instant.
                                ServerDateCache = DateTime.ParseExact(values.FirstOrDefault(), "ddd, dd MMM yyyy HH:mm:ss 'GMT'", System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, DateTimeStyles.AssumeUniversal);
                                return ServerDateCache ?? DateTime.Now;
                            }
                        }
                    }
                }
            }
            catch
            {
                return ServerDateCache ?? DateTime.Now;
            }
            return ServerDateCache ?? DateTime.Now;
        }

        /// <summary>
        /// to get string result from given url
        /// </summary>
        /// <param name="url">current url</param>
        /// <param name="accessToken">token to get access to the api</param>
        /// <returns>string result from api</returns>
        public async Task<string> FetchTextAsync(string url, string accessToken = "")
        {
            using (HttpClient client = new HttpClient())
            {
                client.DefaultRequestHeaders.Accept.TryParseAdd("application/json");
                client.DefaultRequestHeaders.TryAddWithoutValidation("Accept-Charset", "utf-8");
                // The token is sent exactly as given, so the caller must include any scheme such
                // as "Bearer ". A non-success status is not caught and reaches the caller as
                // HttpRequestException.
                client.DefaultRequestHeaders.TryAddWithoutValidation("Authorization", accessToken);
                using (var response = await client.GetAsync(url))
                {
                    response.EnsureSuccessStatusCode();

                    return await response.Content.ReadAsStringAsync();
                }
            }
        }

        /// <summary>
        /// to get the selected groupId together with all of its child groupId's
        /// </summary>
        /// <param name="selectedGroupId">current input groupId</param>
        /// <param name="ItemsGroups">To fetch itemsgroups details</param>
        /// <returns>List of groupId's</returns>
        public List<long> CollectChildGroupIds(long selectedGroupId, ObservableCollection<Item_groups> ItemsGroups)
        {
            // Depth-first, parent before children. With groups 2 and 3 under 1 and group 4 under
            // 2, selecting 1 returns [1, 2, 4, 3]. Parent links must not form a cycle, or the
            // recursion never ends.
            List<long> _id = new List<long>();
            List<long> id = new List<long>();
            id.Add(selectedGroupId);
            if (ItemsGroups.Where(c => c.Parent_Id == selectedGroupId).Count() > 0)
            {
                foreach (long lid in ItemsGroups.Where(found => found.Parent_Id == selectedGroupId).Select(a => a.Id))
                {
                    _id = CollectChildGroupIds(lid, ItemsGroups);
                    if (_id.Count() > 0)
                    {
                        id.AddRange(_id);
                    }
                }
            }

            return id;

        }

        /// <summary>
        /// to get the selected categoryId together with all of its child categoryId's
        /// </summary>
        /// <param name="selectedCategoryId">current input categoryId</param>
        /// <param name="ItemsCategories">To fetch itemsCategories details</param>
        /// <returns>List of categoryIds's</returns>
        public List<long> CollectChildCategoryIds(long selectedCategoryId, ObservableCollection<Item_Category> ItemsCategories)
        {
            // Same depth-first walk as CollectChildGroupIds, over Parent_Id links between
            // categories; the selected id always comes first.
            List<long> _ids = new List<long>();
            List<long> ids = new List<long>();
            ids.Add(selectedCategoryId);
            if (ItemsCategories.Where(c => c.Parent_Id == selectedCategoryId).Count() > 0)
            {
                foreach (long lid in ItemsCategories.Where(found => found.Parent_Id == selectedCategoryId).Select(a => a.Id))
                {
                    _ids = CollectChildCategoryIds(lid, ItemsCategories);
                    if (_ids.Count() > 0)
                    {
                        ids.AddRange(_ids);
                    }
                }
            }

            return ids;

        }


        /// <summary>
        /// To Set Date and time for IST zone
        /// </summary>
        public async Task PreloadAsync()
        {
            // Runs on a thread-pool thread, so the blocking HTTP call in GetServerTime does not
            // hold the caller.
            await Task.Run(() =>
            {
                if (InstanceVM.Instance.vsb.ConfData != null)
                {
                    // The first call may return a cached value; the next call forces a fresh
                    // server read for LoginDate before the time zone is updated.
                    if (Utility.Instance.GetServerTime() != null)
                    {
                        //Getting Login time from remote except localtime 
                        Utility.Instance.LoginDate = Utility.Instance.GetServerTime(true);
                        ConfigurationVM.Config_Js JsConf = new ConfigurationVM.Config_Js();
                        JsConf.UpdateTimeZone();
                    }
                    else
                    {
                        //Fall back to localtime
                        Utility.Instance.LoginDate = System.DateTime.Now;
                    }

                }
                else
                {
                    // Without configuration data, no server request is made and local time is
                    // used.
                    Utility.Instance.LoginDate = System.DateTime.Now;
                }

            });
        }

        /// <summary>
        /// to get the service address of the connected server
        /// </summary>
        /// <returns>service address as string</returns>
        public string GetDiscoveryUrl()
        {
            var serverUrl = string.Empty;
            try
            {
                // A discovered endpoint takes precedence over the repository client's configured
                // endpoint; with neither, an empty string is returned.
                if (Instance.DiscoveryEndpoints != null && Instance.DiscoveryEndpoints.Count() > 0)
                {
                    serverUrl = Instance.DiscoveryEndpoints.FirstOrDefault().Address.Uri.ToString();
                }
                else if (ServiceConnectionManager.Instance.repositoryClient != null)
                {
                    serverUrl = ServiceConnectionManager.Instance.repositoryClient.Endpoint.Address.Uri.ToString();
                }
            }
            catch (Exception ex)
            {
                // Any failure while reading an address is logged as fatal and reported as an empty
                // string instead of being thrown.
                logger.Fatal(ex, ERPConst.UserDefinedErrMsg);
                return string.Empty;
            }
            return serverUrl;
        }
        #endregion
    }
}
