' Declares part of a designer-generated Windows Forms form: DevExpress grid columns, button-edit
' repository items and a combo box, plus public properties and private fields for apartment,
' pricing, tax, booking and customer values that the form's other partial parts can read and set.
Imports System.Data.SqlClient 'to insert in our database
Imports RestSharp
Imports System.Web
Imports ZXing
Imports System.Data.SqlTypes
Imports Newtonsoft.Json
Imports System.Resources
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class HBookingFrm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GridColumn94 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn95 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn96 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn97 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn98 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn99 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn100 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn101 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn102 As DevExpress.XtraGrid.Columns.GridColumn
    ''' <summary>
    ''' Repository items are shared editor templates that grid columns can use for in-place editing;
    ''' they are not controls placed on the form.
    ''' </summary>
    Friend WithEvents RepositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents GridColumn103 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemButtonEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    ''' <summary>
    ''' Declaring a field WithEvents lets Handles clauses in this class attach to its events, and
    ''' this holds for each Friend WithEvents field here.
    ''' </summary>
    Friend WithEvents HDate_TXT As ComboBox

    ''' <summary>
    ''' Code outside the form can set these public auto-properties; none is initialized here, so
    ''' each starts as Nothing, 0 or False.
    ''' </summary>
    Public Property ApartmentName As String

    Public Property ApartmentId As Integer


    Public Property NormalPrice As Decimal

    Public Property RefershRoomTiles As Boolean

    Dim _peakPrice As Integer
    Dim _OLDprice As Decimal   'this is to set end date time and Old price

    Dim _BookingClosed As Boolean
    ''' <summary>
    ''' These private auto-properties are visible only inside the class, and all are Decimal except
    ''' PeakDays.
    ''' </summary>
    Private Property DayPeakPrice As Decimal
    Private Property DayPrice As Decimal
    Private Property DayMinPrice As Decimal
    Private Property MonthPrice As Decimal
    Private Property MontyMinPric As Decimal
    Private Property HourPrice As Decimal
    Private Property HourMinPrice As Decimal
    Private Property PeakDays As Integer
    ''' <summary>
    ''' A Dim field in a class is Private by default, so these fields are reachable only from the
    ''' class's own partial parts.
    ''' </summary>
    Dim _totalAmt As Decimal

    Dim _netAmount As Decimal
    Dim _CalDate As Date

    Dim _totalWithTax As Decimal
    Dim _balanceAmount As Decimal
    Public Property VatAmount As Decimal
    Public Property LodgingTaxAmount As Decimal
    Public Property Dependants As Integer
    Public Property BookingId As Integer
    Public Property CustomerId As Integer
    Public Property CustomerName As String
    Public Property AidOld As Integer
    Public Property IsApartmentChanged As Boolean
    Dim _companyId As Integer
    Dim _customerBlocked As Boolean

End Class
