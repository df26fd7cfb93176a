/*
 * Builds a dialog that shows the custom fields in CustomfieldsColl as labels and text boxes and
 * binds those boxes to the window's own DataContext. Work starts on Loaded:
 * Utility.BindFieldControls fills lcPanelField using the "lblFld", "txtFld" and "Fld" prefixes,
 * then the ten boxes get the context. Escape closes the window.
 */
using DevExpress.Xpf.LayoutControl;
using InventoryPlus.Library;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Input;
using Business.Data;
using DevExpress.Data.Helpers;

namespace InventoryPlus.Views.Others
{
    /// <summary>
    /// Interaction logic for AdditionalFieldsDlg.xaml
    /// </summary>
    public partial class AdditionalFieldsDlg
    {
        /// <summary>
        /// Read in OnLoaded, so it must be assigned before the window loads.
        /// </summary>
        public List<Custom_field_master> CustomfieldsColl;

        public AdditionalFieldsDlg()
        {
            InitializeComponent();
            Loaded += OnLoaded;
        }

        void OnLoaded(object sender, RoutedEventArgs e)
        {
            KeyDown += OnKeyDown;
            Utility.Instance.BindFieldControls(lcPanelField, CustomfieldsColl, "lblFld", "txtFld", "Fld");
            // A locally set DataContext stops inheritance, so these ten boxes keep the context the
            // window had at load even if it changes later.
            txtFld1.DataContext = DataContext;
            txtFld2.DataContext = DataContext;
            txtFld3.DataContext = DataContext;
            txtFld4.DataContext = DataContext;
            txtFld5.DataContext = DataContext;
            txtFld6.DataContext = DataContext;
            txtFld7.DataContext = DataContext;
            txtFld8.DataContext = DataContext;
            txtFld9.DataContext = DataContext;
            txtFld10.DataContext = DataContext;
            txtFld1.Focus();
        }

        void OnKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape) Close();
        }
    }
}
