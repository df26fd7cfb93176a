/*
 * Scheduling parameter panel for general ledger reports. The constructor takes a view model from
 * the factory, binds it as DataContext and loads its content once the control is loaded.
 * GetParameters joins three checkbox values, then two comma-led id lists: the selected heads, and
 * the heads that belong to the selected groups. When a filter is off, its list is left as an empty
 * slot. OnChkAllLedger_Click uses each checkbox's Tag to keep the three scope choices from being
 * checked together.
 */
using InventoryPlus.ViewModel;
using LocalResources;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.Scheduling.ParameterControl
{
    /// <summary>
    /// Interaction logic for UCGeneralLedgerParameters.xaml
    /// </summary>
    public partial class UCGeneralLedgerParameters : UserControl
    {
        public GeneralLedgerViewModel Vm { get; private set; }
        public UCGeneralLedgerParameters()
        {
            InitializeComponent();
            // The lambda reads Vm only when Loaded fires, which is after the constructor has
            // assigned it, so subscribing before the assignment is fine.
            Loaded += (s, e) => { Vm.LoadContent(); };
            Vm = ViewModelFactory.GetGeneralLedgerViewModel();
            DataContext = Vm;
        }
        public string GetParameters()
        {
            var parms = "";

            // The three checkbox values are appended back to back with no separator added here, so
            // any delimiters come from the helper outputs.
            parms = parms + CommonHelper.CheckBoxHelper.GetValueYN(chkAllZeroLedger);
            parms += CommonHelper.CheckBoxHelper.GetValueN(chkShowOnlyBalance);
            parms += CommonHelper.CheckBoxHelper.GetValueYN(chkAllLedger);


            if(chkAllFilterByLedger.IsChecked == true)
            {
                string strParms = "";
                // A null or non-list EditValue falls back to an empty list, which leaves strParms
                // empty.
                foreach (var itm in cbHeads.EditValue as List<object> ?? new List<object>())
                {
                    strParms += "," + itm;
                }
                // strParms already starts with a comma, so selecting heads 5 and 7 appends
                // ",,5,7"; with nothing selected it appends a lone ",".
                parms += "," + strParms;
            }
            else
            {
                // This appends the same leading comma the checked branch would, so the group
                // section starts at a consistent position.
                parms += ",";
            }


            #region group parameter
            if (chkFilterByGroup.IsChecked == true)
            {
                string strParms = "";
                foreach (var itm in cbGroups.EditValue as List<object> ?? new List<object>())
                {
                    // Each selected group id expands to the AcHeadId of every head in Vm.HeadsColl
                    // with that GroupId, so the output lists head ids rather than group ids, and a
                    // group with no heads adds nothing.
                    var headsIds = Vm.HeadsColl.Where(s => s.GroupId == itm.ToInt32());
                    foreach (var head in headsIds)
                    {
                        strParms += "," + head.AcHeadId;
                    }
                }

                parms += "," + strParms;
            }
            else
            {
                parms += ",";
            }

            #endregion
            return parms;
        }

        private void OnChkAllLedger_Click(object sender, RoutedEventArgs e)
        {
            // Until IsInitialized is true the handler returns at once, so the sibling checkboxes
            // are not touched while the XAML is still being built.
            if (!IsInitialized)
                return;

            var checkBox = sender as CheckBox;
            // Tag comparisons are case-sensitive: this block matches "ChkAllLedger" while a later
            // one matches "chkAllLedger", so which blocks run depends on the exact Tag in the
            // XAML.
            if (checkBox.Tag.ToString() == "ChkAllLedger")
            {
                chkAllFilterByLedger.IsChecked = false;
                chkFilterByGroup.IsChecked = false;
            }
            if (checkBox.Tag.ToString() == "chkAllFilterByLedger")
            {
                chkAllLedger.IsChecked = false;
                chkFilterByGroup.IsChecked = false;
            }
            if (checkBox.Tag.ToString() == "chkFilterByGroup")
            {
                chkAllLedger.IsChecked = false;
                chkAllFilterByLedger.IsChecked = false;
            }

            // These switches run after the clearing above; a true state clears chkAllLedger and a
            // false one clears chkFilterByGroup, each returning early, while an indeterminate
            // state falls through to the later checks.
            if (checkBox.Tag.ToString() == "chkAllFilterByLedger")
            {
                switch (checkBox.IsChecked)
                {
                    case true:
                        chkAllLedger.IsChecked = false;
                        return;
                    case false:
                        chkFilterByGroup.IsChecked = false;
                        return;
                    default:
                        break;
                }
            }
            if (checkBox.Tag.ToString() == "chkAllLedger")
            {
                switch (checkBox.IsChecked)
                {
                    case true:
                        chkAllFilterByLedger.IsChecked = false;
                        return;
                    case false:
                        chkFilterByGroup.IsChecked = false;
                        return;
                    default:
                        break;
                }
            }
            if (checkBox.Tag.ToString() == "chkFilterByGroup")
            {
                switch (checkBox.IsChecked)
                {
                    case true:
                        chkAllLedger.IsChecked = false;
                        return;
                    // Unchecking the group filter clears both other scope boxes, so afterwards
                    // none of the three is checked.
                    case false:
                        chkAllFilterByLedger.IsChecked = false;
                        chkAllLedger.IsChecked = false;
                        return;
                    default:
                        break;
                }
            }

        }
    }
}
