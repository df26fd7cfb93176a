' Declares the booking form's shared state: two datasets, a reusable SQL command and adapter,
' public tax-rate defaults and a set of prior pricing values, along with the constructor and
' disposal.
Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports Guna.UI2.WinForms
Imports DevExpress.XtraEditors.Drawing


Partial Public Class HBookingFrm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private MDC As New clsWork
    ''' <summary>
    ''' As New gives each variable its own DataSet, so neither starts as Nothing.
    ''' </summary>
    Private ds, ds_refunds As New DataSet
    Private GSQLCmd As New SqlCommand
    Private Adapter As New SqlDataAdapter


    ''' <summary>
    ''' The defaults are 5 and 2.5, and because these are public properties, callers may set other
    ''' rates.
    ''' </summary>
    Public Property VatRate As Decimal = 5
    Public Property LodgingTaxRate As Decimal = 2.5D

    Dim mRoomChangeReason As String = ""


    'Old Values
    Private OLD_RentalPrice As Decimal = 0.0
    Private OLD_Period As Integer = 0
    Private OLD_Discount As Decimal = 0.0
    Private OLD_AfterDiscount As Decimal = 0.0
    Private OLD_LodgingTax As Decimal = 0.0
    Private OLD_Vat As Decimal = 0.0
    Private OLD_WithTax As Decimal = 0.0

    Private xDiscount As Decimal = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
