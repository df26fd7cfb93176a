/*
 * Static helpers for a WPF screen: a wait cursor that clears itself once the dispatcher goes idle,
 * searches of the visual tree, culture setup, replacing label and grid column captions from master
 * label data, and printing or exporting a DevExpress grid. UpdateLabelLayout uses FindDescendant
 * to reach controls named "lbl" plus a label name. PrintGrid and ExportGridToFile call
 * BeginBusyCheck, so the wait cursor stays until the UI is idle again. The export folder is kept
 * in a static field across calls.
 */
#region Imports

using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Threading;
using System.Windows.Controls;
using System.Windows.Threading;
using System.Drawing.Printing;
using System.Reflection;
using Business.Data;
using InventoryPlus.Service;
using System.IO;
using Microsoft.Win32;
using System.Linq;
using DevExpress.Xpf.Grid.Printing;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Printing;
using DevExpress.Xpf.LayoutControl;
using InventoryPlus.Views;

#endregion

internal static class UiHelper
{
    #region Variables

    /// <summary>
    /// Shared by all callers; SetBusyState acts only when the value changes, so calling
    /// BeginBusyCheck again while busy starts no second timer.
    /// </summary>
    private static bool IsBusy;
    /// <summary>
    /// Once this is non-empty, ExportGridToFile skips the folder dialog for the rest of the
    /// process.
    /// </summary>
    static string filePath = string.Empty;
    #endregion

    #region UIOperation

    public static void BeginBusyCheck()
    {
        SetBusyState(true);
    }

    /// <summary>
    /// Mouse.OverrideCursor applies to the whole application. A zero-interval timer at
    /// ApplicationIdle priority fires only after the dispatcher has finished higher-priority work
    /// such as layout and rendering.
    /// </summary>
    private static void SetBusyState(bool busy)
    {
        if (IsBusy != busy)
        {
            IsBusy = busy;
            Mouse.OverrideCursor = busy ? Cursors.Wait : null;
            if (IsBusy)
            {
                // This constructor starts the timer at once, and OnIdle receives it as the sender.
                new DispatcherTimer(TimeSpan.FromSeconds(0), DispatcherPriority.ApplicationIdle, OnIdle, Application.Current.Dispatcher);
            }
        }
    }

    /// <summary>
    /// Clears the busy state and stops the timer so it fires only once. Any exception is swallowed.
    /// </summary>
    private static void OnIdle(object sender, EventArgs e)
    {
        try
        {
            var timer = sender as DispatcherTimer;
            if (timer != null)
            {
                SetBusyState(false);
                timer.Stop();
            }
        }
        catch (Exception)
        {
        }
    }
    #endregion

    #region All Culture Language Support
   
    /// <summary>
    /// Walks the tree lazily, depth-first and pre-order. The children of a match are searched too,
    /// so nested matches are all yielded. A null root gives an empty sequence.
    /// </summary>
    public static IEnumerable<T> DescendantsOf<T>(DependencyObject depObj) where T : DependencyObject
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

                foreach (T childOfChild in DescendantsOf<T>(child))
                {
                    yield return childOfChild;
                }
            }
        }
    }

    /// <summary>
    /// Depth-first search that returns the first match, or null. Only children that are not of type
    /// T are searched further, so a T with another name is skipped along with its subtree. An empty
    /// or null name matches the first T found.
    /// </summary>
    public static T FindDescendant<T>(DependencyObject parent, string childName) where T : DependencyObject
    {
        T foundChild = null;
        if (parent != null)
        {
           
            int childrenCount = VisualTreeHelper.GetChildrenCount(parent);
            for (int i = 0; i < childrenCount; i++)
            {
                var child = VisualTreeHelper.GetChild(parent, i);
                if (child as T == null)
                {
                    foundChild = FindDescendant<T>(child, childName);
                    if (foundChild != null) break;
                }
                else if (!string.IsNullOrEmpty(childName))
                {
                    var frameworkElement = child as FrameworkElement;
                    if (frameworkElement != null && frameworkElement.Name == childName)
                    {
                        foundChild = (T)child;
                        break;
                    }
                }
                else
                {
                    foundChild = (T)child;
                    break;
                }
            }
        }
        return foundChild;
    }
    public static void ApplyCulture(string Culture)
    {
        // Null or empty input falls back to en-US.
        if (Culture == null || Culture.Length == 0)
            Culture = "en-US";

        var ci = System.Globalization.CultureInfo.CreateSpecificCulture(Culture);
        System.Threading.Thread.CurrentThread.CurrentCulture = ci;
        System.Threading.Thread.CurrentThread.CurrentUICulture = ci;

        // OverrideMetadata can be applied only once per type. Later calls throw, and the catch
        // absorbs that, while the thread cultures above are still updated.
        try
        {
            // Sets the default Language of elements, so bindings format numbers and dates with
            // this culture instead of WPF's en-US default.
            FrameworkElement.LanguageProperty.OverrideMetadata(typeof(FrameworkElement),new FrameworkPropertyMetadata(System.Windows.Markup.XmlLanguage.GetLanguage(ci.IetfLanguageTag)));

            FrameworkContentElement.LanguageProperty.OverrideMetadata(typeof(TextElement), new FrameworkPropertyMetadata(System.Windows.Markup.XmlLanguage.GetLanguage(ci.IetfLanguageTag)));
        }
        catch (Exception)
        {
        }

        try
        {
            // Sets defaults for threads created after this call.
            System.Globalization.CultureInfo.DefaultThreadCurrentCulture = ci;
            System.Globalization.CultureInfo.DefaultThreadCurrentUICulture = ci;
        }
        catch (Exception)
        {
        }
    }
    #endregion

    /// <summary>
    /// row is a grid row handle and col is a column field name. The grid takes focus first so that
    /// the focus rectangle shows.
    /// </summary>
    public static void FocusGridCell(DevExpress.Xpf.Grid.GridControl grid, int row, string col)
    {
        grid.Focus();
        grid.View.ShowFocusedRectangle = true;
        grid.View.FocusedRowHandle = row;
        grid.CurrentColumn = grid.Columns[col];
    }
    public static void UpdateLabelLayout(DependencyObject parent)
    {
        // Only captions that differ from their defaults are applied. Each name is tried first as a
        // Label and then as a LayoutItem, for example "ItemCode" maps to "lblItemCode".
        foreach (Label_Info s in ServiceFactory.MasterData.GetLabelInfo(false).Where(s => s.Default_Caption != s.Label_Caption))
        {
            Label label = FindDescendant<Label>(parent, "lbl" + s.Name);
            if (label != null)
            {
                label.Content = s.Label_Caption;
                continue;
            }
            LayoutItem l = FindDescendant<LayoutItem>(parent, "lbl" + s.Name);
            if (l != null)
            {
                l.Label = s.Label_Caption;
            }
        }
    }

    //Update grid column captions
    public static void ApplyColumnSettings(GridControl gridControl)
    {
        // Only changed captions whose Name starts with "c1" are applied, each matched to a column
        // whose FieldName equals that Name.
        foreach (Label_Info s in ServiceFactory.MasterData.GetLabelInfo(false).Where(s => s.Default_Caption != s.Label_Caption).Where(s => s.Name.StartsWith("c1")))
        {
            var grdCol = gridControl.Columns.FirstOrDefault(x => x.FieldName == s.Name);
            if (grdCol != null)
            {                    
                grdCol.Header = s.Label_Caption;                                        
            }
        }
    }
    public static void PrintGrid(GridControl gridControl, Window owr)
    {
        BeginBusyCheck();
        PrintableControlLink printableControlLink = new PrintableControlLink((TableView)gridControl.View);
        // These System.Drawing.Printing margins are left, right, top and bottom, in hundredths of
        // an inch.
        printableControlLink.Margins = new Margins(2, 1, 1, 2);
        DxPreview documentPreviewWindow = DxPreview.GetInstance();
        documentPreviewWindow.PreviewControl.DocumentSource = printableControlLink;
        printableControlLink.Landscape = true;
        documentPreviewWindow.Landscape = true;
        documentPreviewWindow.Show();
    } 

    /// <summary>
    /// The first call asks for a folder, starting from the executable's folder. If the dialog is
    /// cancelled, that starting folder stays in filePath and is reused on later calls.
    /// </summary>
    public static void ExportGridToFile(GridControl gridControl, string fileName)
    {
        try
        {
            if (string.IsNullOrEmpty(filePath))
            {
                using (var browserDialog = new System.Windows.Forms.FolderBrowserDialog())
                {
                    filePath = Directory.GetParent(Assembly.GetExecutingAssembly().Location).FullName + @"\";
                    browserDialog.ShowNewFolderButton = true;
                    browserDialog.SelectedPath = filePath;
                    browserDialog.RootFolder = Environment.SpecialFolder.MyComputer;
                    browserDialog.Description = "Select a folder to export";

                    if (browserDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    {
                        filePath = browserDialog.SelectedPath;
                    }
                }
            }

            BeginBusyCheck();
            gridControl.View.ExportToXlsx(filePath + @"\" + fileName + ".xlsx");
        }
        catch (Exception ex)
        {
            // Failures appear in a message box. A busy cursor that was already set still clears
            // when the dispatcher goes idle.
            MessageBox.Show(ex.Message, "Export", MessageBoxButton.OK, MessageBoxImage.Error);
        }
    }
}
