' Declares the controls of a DevExpress form for entering a person's details: first name, mobile,
' birthday, a Hijri date, and separate tabs for Iqama and GCC identity documents, each with a
' number, an issue place and an expiry date. It also holds private fields for the person's name
' and id, a default country and a blocked flag. Finally it declares a native library function that
' takes database connection settings and request values, and passes back a result string.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.DXErrorProvider.ValidationRule
Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Imports System.Drawing.Image
Imports System.Drawing.Drawing2D
Imports SelvaVan.RHotel.DAL
Imports DevExpress.Utils
Imports SDKNETFrameWorkLib
Imports System.ComponentModel.DataAnnotations
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPerson
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Iqama tab: an expiry DateEdit plus plain WinForms text boxes for the issue place and the
    ''' Iqama number.
    ''' </summary>
    Friend WithEvents Iqama_TP As TabPage
    Friend WithEvents Panel4 As Panel
    Friend WithEvents IqamaExpiryDateTimePicker As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label25 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents IqamaIssuePlaceTextBox As TextBox
    Friend WithEvents IqamaNo_TXT As TextBox
    Friend WithEvents Label28 As Label
    ''' <summary>
    ''' GCC ID tab, built the same way as the Iqama tab, with extra text boxes for a serial and a
    ''' note.
    ''' </summary>
    Friend WithEvents GccId_TP As TabPage
    Friend WithEvents Panel5 As Panel
    Friend WithEvents GccExpiryDateTimePicker As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents GccIdIssuePlaceTextBox As TextBox
    Friend WithEvents GccIdSerialTextBox As TextBox
    Friend WithEvents GccId_TXT As TextBox
    Friend WithEvents Label32 As Label
    Friend WithEvents LabelControl15 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Mobile_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl14 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtBirthday As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl13 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FirstName_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblCustomerName As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GccIdNoteTextBox As TextBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents txtHijriDate As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtB_Bid As DevExpress.XtraEditors.TextEdit
    ''' <summary>
    ''' These are SpinEdit controls rather than text boxes, so the two serial values are entered as
    ''' numbers with spin buttons.
    ''' </summary>
    Friend WithEvents IdSerialTextBox As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents IqamaIdSerialTextBox As DevExpress.XtraEditors.SpinEdit

#Region "Variables"
    Private _defaultCountry As String
    Private PersonName As String
    Private PersonId As Integer
    Private _isBlocked As Boolean
#End Region

    ''' <summary>
    ''' Every parameter is ByRef, so the native code can write back into any argument. Only the last
    ''' one is marshaled as a BSTR, and that is where the result text returns. The Integer return
    ''' value is separate from that text.
    ''' </summary>
    Private Declare Function shnCheckin_94 Lib "ShomosSynchronizer.dll" (ByRef dbHost As String, ByRef dbName As String, ByRef dbUser As String, ByRef dbPass As String, ByRef ords As String, ByRef reqID As String, ByRef shUser As String, ByRef shBC As String, ByRef shBS As String, ByRef lang As String, <MarshalAs(UnmanagedType.BStr)> ByRef res As String) As Integer
End Class
