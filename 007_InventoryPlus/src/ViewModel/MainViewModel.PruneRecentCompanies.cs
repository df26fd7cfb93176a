/*
 * Removes recent-company entries whose file no longer exists from RecentCompanniesColl. It edits
 * that shared collection in place, so its change notifications fire for each removal.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using NLog;
using Business.Data;
using DevExpress.Mvvm;

namespace InventoryPlus.ViewModel
{
    public partial class MainViewModel : BindableBase
    {

        #region Private
        private static Logger logger = LogManager.GetCurrentClassLogger();

        #endregion Private



        private void LoadRecentCompanies()
        {
            try
            {
                // A null collection is replaced with an empty one, and there is nothing to prune.
                if (RecentCompanniesColl == null)
                {
                    RecentCompanniesColl = new ObservableCollection<RecentCompannies>();
                    return;
                }

                List<RecentCompannies> recentCompannies = new List<RecentCompannies>();

                // Iterating a snapshot and removing afterwards avoids changing the collection
                // while it is being enumerated, which would throw.
                foreach (var c in RecentCompanniesColl.ToList())
                {
                    // Entries whose path equals this resource string are kept without a file
                    // check.
                    if (c.FilePath == ResourceTable.GetString(182955))
                        continue;

                    if (File.Exists(c.FilePath))
                        continue;

                    recentCompannies.Add(c);
                }

                foreach (var item in recentCompannies)
                    RecentCompanniesColl.Remove(item);

            }
            catch
            {
                
            }

        }
    }
}
