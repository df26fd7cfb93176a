' Declares part of a Windows Forms dialog for one person: controls for first name, mobile number,
' guest type and nationality, plus tab pages for identity documents (ID number, passport, family
' ID, iqama) with fields such as numbers, serials, issue places, expiry dates, notes and pictures.
' Public fields hold a person id, name, phone, ID number and a saved flag, which code outside the
' class can set or read directly. Private fields hold a log helper, a blocked flag and a default
' country string. Nothing shown here assigns values or attaches handlers.
Imports System.ComponentModel
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PersonForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets code in the same assembly reach these controls and lets Handles
    ''' clauses bind to their events; each field is Nothing until a control instance is assigned to
    ''' it.
    ''' </summary>
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents PassportIssuePlaceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents VisaNoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PassportNum_TXT As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents PassportNoteTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PassportPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Passport_TP As System.Windows.Forms.TabPage
    Friend WithEvents IdExpiryDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents idIssuePlaceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents IdNum_TXT As System.Windows.Forms.TextBox
    Friend WithEvents IdSerialTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FirstName_TXT As System.Windows.Forms.TextBox
    Friend WithEvents BrowsePicButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Mobile_TXT As System.Windows.Forms.TextBox
    Friend WithEvents GuestType_CMB As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents IDNumber_TP As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Nationality_CMB As System.Windows.Forms.ComboBox
    Friend WithEvents Doc_TAB As System.Windows.Forms.TabControl
    Friend WithEvents FamilyID_TP As System.Windows.Forms.TabPage
    Friend WithEvents FamilyIdPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents FamilyIdNoteTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents FamilyIdExpiryDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents FamilyIdIssuePlaceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FamilyIdSerialTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FamilyId_TXT As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Iqama_TP As System.Windows.Forms.TabPage
    Friend WithEvents IqamaPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents IqamaNoteTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents IqamaIdSerialTextBox As System.Windows.Forms.TextBox
    Friend WithEvents IqamaNo_TXT As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label

    ''' <summary>
    ''' A field initializer, so a clsLogWatch instance is created for every PersonForm when it is
    ''' constructed, before the constructor body runs.
    ''' </summary>
    Private MyLog As New clsLogWatch

    ''' <summary>
    ''' Public fields, not properties, so callers read and write them with no validation or change
    ''' notification; PersonId starts at 0 and the strings start as Nothing.
    ''' </summary>
    Public PersonId As Integer
    Public PersonName As String
    Public PersonPhone As String
    ''' <summary>
    ''' An Integer, so the value is limited to the range -2,147,483,648 to 2,147,483,647.
    ''' </summary>
    Public PersonIDNum As Integer
    ''' <summary>
    ''' Starts as False and stays False unless code sets it.
    ''' </summary>
    Public RecordSaved As Boolean

    ''' <summary>
    ''' Start as False and Nothing; being Private, only code inside PersonForm can change them.
    ''' </summary>
    Private _isBlocked As Boolean
    Private _defaultCountry As String

End Class
