/*
 * Collects static helpers for WPF and DevExpress screens. They cover a wait cursor that clears
 * itself once the dispatcher goes idle, visual-tree searches by type and name, focus movement and
 * window blur. They also handle culture setup, grid editing, print preview and relabelling of
 * controls from the GlobalProperty label settings. SetBusyState and its timer callback share the
 * IsBusy flag, and FindChild backs RefreshLables. GridViewPreview calls SetBusyState so the cursor
 * shows wait while the preview is prepared.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Threading;
using System.Windows;
using System.Windows.Input;
using System.Windows.Markup;
using System.Windows.Media;
using System.Windows.Media.Effects;
using System.Windows.Threading;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.LayoutControl;
using DevExpress.Xpf.Printing;

using System.Linq;
using InventoryPlus.ViewModel;
using InventoryPlus.Views;
using Business.Data.Common;
using Business.Data;
using InventoryPlus.Library;
using Microsoft.Win32;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Security.Cryptography;
using DevExpress.Xpf.Editors;
using CsvHelper;
using System.Data;
using CsvHelper.Configuration;
using DevExpress.Mvvm.Native;
using DevExpress.Data.PivotGrid;
using InventoryPlusPlugIn;
using System.Web.Script.Serialization;

namespace InventoryPlus
{
    internal static class UiServices
    {
        // Set a wait cursor

        static bool IsBusy;

        /// <summary>
        /// Callers can only switch the wait cursor on; the timer created below switches it off
        /// again.
        /// </summary>
        public static void SetBusyState()
        {
            SetBusyState(true);
        }

        private static void SetBusyState(bool busy)
        {
            // Skipping when the state is unchanged keeps repeated calls during one busy period
            // from creating extra timers.
            if (busy != IsBusy)
            {
                IsBusy = busy;
                Mouse.OverrideCursor = busy ? Cursors.Wait : null;
               // This DispatcherTimer constructor starts the timer at once. With a zero interval
               // at ApplicationIdle priority, Tick fires only after the dispatcher has finished
               // higher-priority work such as layout and rendering, and that is when the wait
               // cursor is removed.
               if(IsBusy )            
                new DispatcherTimer(TimeSpan.FromSeconds(0),
                    DispatcherPriority.ApplicationIdle, dispatcherTimer_Tick,
                    Application.Current.Dispatcher);                
            }
        }

        private static void dispatcherTimer_Tick(object sender, EventArgs e)
        {
            try
            {
                DispatcherTimer timer = sender as DispatcherTimer;
                if (timer != null)
                {
                    // Stopping the timer makes the reset one-shot, so the next SetBusyState call
                    // needs a fresh timer.
                    SetBusyState(false);
                    timer.Stop();
                }
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Returns the cell at the given column index of a row container. It returns null when the
        /// row is null or no cells presenter can be built. Virtualized rows and columns are
        /// materialized first.
        /// </summary>
        public static DataGridCell GetCell(DataGrid dataGrid, DataGridRow rowContainer, int column)
        {
            if (rowContainer != null)
            {
                DataGridCellsPresenter presenter = FindVisualChild<DataGridCellsPresenter>(rowContainer);
                if (presenter == null)
                {
                    /* if the row has been virtualized away, call its ApplyTemplate() method
                     * to build its visual tree in order for the DataGridCellsPresenter
                     * and the DataGridCells to be created */
                    rowContainer.ApplyTemplate();
                    presenter = FindVisualChild<DataGridCellsPresenter>(rowContainer);
                }
                if (presenter != null)
                {
                    DataGridCell cell = presenter.ItemContainerGenerator.ContainerFromIndex(column) as DataGridCell;
                    if (cell == null)
                    {
                        /* bring the column into view
                         * in case it has been virtualized away */
                        dataGrid.ScrollIntoView(rowContainer, dataGrid.Columns[column]);
                        cell = presenter.ItemContainerGenerator.ContainerFromIndex(column) as DataGridCell;
                    }
                    return cell;
                }
            }
            return null;
        }

        /// <summary>
        /// Searches depth-first in pre-order: each child is tested before its own descendants. The
        /// first match in that order is returned, or null when none exists.
        /// </summary>
        public static T FindVisualChild<T>(DependencyObject obj) where T : DependencyObject
        {
            for (int i = 0; i < VisualTreeHelper.GetChildrenCount(obj); i++)
            {
                DependencyObject child = VisualTreeHelper.GetChild(obj, i);
                if (child != null && child is T)
                {
                    return (T)child;
                }

                T childOfChild = FindVisualChild<T>(child);
                if (childOfChild != null)
                {
                    return childOfChild;
                }
            }

            return null;
        }

        public static void MoveToNextUIElement(KeyEventArgs e)
        {
            // Creating a FocusNavigationDirection object and setting it to a
            // local field that contains the direction selected.
            FocusNavigationDirection focusDirection = FocusNavigationDirection.Next;

            // MoveFocus takes a TraveralReqest as its argument.
            TraversalRequest request = new TraversalRequest(focusDirection);

            // Gets the element with keyboard focus.
            UIElement elementWithFocus = Keyboard.FocusedElement as UIElement;

            // Change keyboard focus.
            if (elementWithFocus != null)
            {
                // Handled is set only when focus really moved. A key handler can therefore use
                // this like Tab and still let the key through when focus cannot move.
                if (elementWithFocus.MoveFocus(request)) e.Handled = true;
            }

        }

        public static void ApplyEffect(Window win)
        {
            BlurEffect objBlur = new BlurEffect();
            // ClearEffect sets Effect to null, which removes whatever effect the window has, not
            // only this blur.
            objBlur.Radius = 5;
            win.Effect = objBlur;
        }

        public static void ClearEffect(Window win)
        {
            win.Effect = null;
        }

        /// <summary>
        /// Lazy iterator in the same pre-order as FindVisualChild. It yields every match, including
        /// ones nested inside other matches, and a null root yields nothing.
        /// </summary>
        public static IEnumerable<T> FindVisualChildren<T>(DependencyObject depObj) where T : DependencyObject
        {
            if (depObj != null)
            {
                for (int i = 0; i < VisualTreeHelper.GetChildrenCount(depObj); i++)
                {
                    DependencyObject child = VisualTreeHelper.GetChild(depObj, i);
                    if (child != null && child is T)
                    {
                        yield return (T)child;
                    }

                    foreach (T childOfChild in FindVisualChildren<T>(child))
                    {
                        yield return childOfChild;
                    }
                }
            }
        }

        /// <summary>
        /// Unlike FindVisualChild, a child that is already of type T is not searched further. If
        /// its name differs, its descendants are skipped and the loop moves on to the next sibling.
        /// With a null or empty name, the first T found is returned.
        /// </summary>
        public static T FindChild<T>(DependencyObject parent, string childName)
           where T : DependencyObject
        {
            // Confirm parent is valid. 
            if (parent == null)
                return null;

            T foundChild = null;

            int childrenCount = VisualTreeHelper.GetChildrenCount(parent);
            for (int i = 0; i < childrenCount; i++)
            {
                var child = VisualTreeHelper.GetChild(parent, i);
                // If the child is not of the request child type child
                T childType = child as T;
                if (childType == null)
                {
                    // recursively drill down the tree
                    foundChild = FindChild<T>(child, childName);

                    // If the child is found, break so we do not overwrite the found child. 
                    if (foundChild != null) break;
                }
                else if (!string.IsNullOrEmpty(childName))
                {
                    // Only FrameworkElements carry a Name, so other T instances can never match a
                    // non-empty childName.
                    var frameworkElement = child as FrameworkElement;
                    // If the child's name is set for search
                    if (frameworkElement != null && frameworkElement.Name == childName)
                    {
                        // if the child's name is of the request name
                        foundChild = (T)child;
                        break;
                    }
                }
                else
                {
                    // child element found.
                    foundChild = (T)child;
                    break;
                }
            }

            return foundChild;
        }

        public static void SetCulture(string Culture)
        {
            // Application Currency
            if (Culture == null || Culture.Length == 0) Culture = "en-US";
            // An unknown culture name makes this constructor throw before anything is changed, and
            // that exception is not caught here.
            CultureInfo CI = new CultureInfo(Culture);
            Thread.CurrentThread.CurrentCulture = CI;
            Thread.CurrentThread.CurrentUICulture = CI;

            // Language for controls validation
            try
            {
                // OverrideMetadata may be applied only once per type, so on later calls these
                // lines throw and the exception is ignored. The control language stays whatever
                // the first call set, while the thread cultures above still change.
                FrameworkElement.LanguageProperty.OverrideMetadata(typeof(FrameworkElement),
                  new FrameworkPropertyMetadata(XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag)));

                FrameworkContentElement.LanguageProperty.OverrideMetadata(typeof(System.Windows.Documents.TextElement),
                  new FrameworkPropertyMetadata(XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag)));
            }
            catch (Exception) { }
        }
        public static void BeginEditGrid(GridControl grid, int row, string col)
        {
            // col selects a column by its name, and row is a row handle rather than necessarily
            // the visible position. The editor opens in the cell where the two meet.
            grid.Focus();
            grid.CurrentColumn = grid.Columns[col];
            grid.View.FocusedRowHandle = row;
            grid.View.ShowEditor();

        }
        public static void RefreshLables(DependencyObject parent)
        {
            // Only labels whose edited text differs from the default are touched. For example, a
            // Lable_Name of "Qty" updates a Label named lblQty, or else a LayoutItem with that
            // name.
            foreach (var item in GlobalProperty.Instance.LabelInfo.Where(s => s.Label_Value != s.Edited_Value))
            {
                System.Windows.Controls.Label ctrl = FindChild<System.Windows.Controls.Label>(parent, "lbl" + item.Lable_Name);
                if (ctrl != null) ctrl.Content = item.Edited_Value;
                else
                {
                    LayoutItem layoutItem = FindChild<LayoutItem>(parent, "lbl" + item.Lable_Name);
                    if (layoutItem != null) layoutItem.Label = item.Edited_Value;
                }
            }
        }
        public static void RefreshGridColumnHeader(GridControl gridControl)
        {
            foreach (var item in GlobalProperty.Instance.LabelInfo.Where(s => s.Label_Value != s.Edited_Value).Where(s => s.Lable_Name.Contains("batch")))
            {
                // Only changed labels whose name contains the case-sensitive text "batch" are
                // applied. Each is matched to a column by that same name, and columns that are not
                // found are skipped.
                GridColumn gridColumn = gridControl.Columns[item.Lable_Name];
                if (gridColumn != null) gridColumn.Header = item.Edited_Value;
            }
        }

        public static void GridViewPreview(GridControl gridControl, Window owr)
        {
            SetBusyState();
            // The cast requires the grid's view to be a TableView. The margins are given in the
            // order left, right, top, bottom.
            PrintableControlLink link = new PrintableControlLink((TableView)gridControl.View);
            link.Margins = new System.Drawing.Printing.Margins(2, 1, 1, 2);
            DxPreview win = new DxPreview();
            win.PreviewControl.DocumentSource = link;
            // Passing true builds the document in the background, so the preview window can open
            // while pages are still being generated.
            link.CreateDocument(true);
            win.Topmost = true;
            win.ShowDialog();
        }
    }
}
