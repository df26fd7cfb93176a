' Declares the controls and class-level state of a Windows Forms form that is split across partial
' class declarations, and holds no behavior itself. The imported SqlClient namespace lets the
' adapter and command fields be typed without qualification. Controls are Friend WithEvents. Data
' tables, database objects, the log object and backing values are private fields, and a few values
' are public auto-implemented properties.
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ReceiptFRM
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents is required so that handlers elsewhere in the class can attach to these controls
    ''' with a Handles clause.
    ''' </summary>
    Friend WithEvents Label18 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Button2 As Button
    Friend WithEvents Apartment_PNL As Panel
    Friend WithEvents ApartmentNameTextBox As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents CommentsTextBox As TextBox
    Friend WithEvents PurposeTextBox As TextBox
    Friend WithEvents ReceivedFromTextBox As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents BankNameTextBox As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents ReceiptType_CMB As ComboBox
    Friend WithEvents ReceiptNoTextBox As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents ChequeNoTextBox As TextBox
    Friend WithEvents Save_BTN As Button
    Friend WithEvents ModeNetwork_PNL As Panel
    Friend WithEvents OtherRadioButton As RadioButton
    Friend WithEvents TransNoTextBox As TextBox
    Friend WithEvents AmericanExpRadioButton As RadioButton
    Friend WithEvents Label15 As Label
    Friend WithEvents VisaRadioButton As RadioButton
    Friend WithEvents MasterCardRadioButton As RadioButton
    Friend WithEvents SpanRadioButton As RadioButton
    Friend WithEvents ModeCheque_PNL As Panel
    Friend WithEvents Label14 As Label
    Friend WithEvents Exit_BTN As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents ComboBox2 As ComboBox

    ''' <summary>
    ''' Class-level Dim fields are Private, and these stay Nothing until they are assigned.
    ''' </summary>
    Dim dt As DataTable
    Dim dtAssets As DataTable
    Dim daAssets As SqlDataAdapter
    Dim cmdAssets As SqlCommand
    Dim dtPrint As DataTable
    ''' <summary>
    ''' The object is created with New when the form is constructed, so each form instance has its
    ''' own log object.
    ''' </summary>
    Dim MyLog As New clsLogWatch
    Dim LogPreVal As String
    Dim LogNewVal As String
    Dim gApartmentType As String
    Dim MySystem_Hour As Integer
    ''' <summary>
    ''' Auto-implemented properties start as False or zero until they are set.
    ''' </summary>
    Public Property IsRecordSaved As Boolean
    Public Property VatRate As Decimal
    Public Property VatAmount As Decimal
    Public Property LodgingRate As Decimal
    ''' <summary>
    ''' Fields with an underscore prefix are private values with no property wrapper in this
    ''' declaration.
    ''' </summary>
    Dim _bookingId As Integer
    Dim _BalanceAmt As Decimal
    Public Property ReceiptId As Integer
    Public Property logid As Integer
    Dim _apartmentId As Integer
    Public Property PersonId As Integer
    Dim _viewMode As String
    Dim _TaxIncluded As Boolean
    Dim _FromOutside As Boolean

    Dim mChangeDateBasedAmt As Boolean
    Dim decValue As Integer

End Class
