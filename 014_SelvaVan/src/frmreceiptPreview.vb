Imports System.Net.Mail
Imports SelvaVan.Special_Reports.frmDayReport
Imports DevExpress.XtraGrid.Views.Grid

Imports RHotel.Core.Common
Imports UblLarsen.Ubl2
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Tile
Imports System.Data.SqlClient

Imports System.Drawing.Printing
Imports DevExpress.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Imports System.Web.UI
Imports DevExpress.XtraEditors.Repository
Imports VAT

Imports System.Numerics
Imports Newtonsoft.Json.Linq

Partial Public Class frmreceiptPreview

    ''' <summary>
    ''' Class-level customer record, made Private by Dim at class scope; it holds Nothing until a
    ''' member assigns it, so any code reading it must allow for that empty state.
    ''' </summary>
    Dim CustomerInfo As AccountingCustomerClass

End Class
