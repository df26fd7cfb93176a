<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmreceiptPreview
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl11 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents ReceiptNoTextBox As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ChRcpt_CMB As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents LabelControl37 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl22 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl34 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToDate_DTP_1 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LabelControl35 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FromDate_DTP_1 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ReceiptType_CMB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents AmtRcvd_TXT As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents GroupControl19 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl33 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Time_DTP_REC As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents LabelControl32 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl12 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents BookingSourceComboBox As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents txtBookingNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl20 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Male_RB_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Female_RB_1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupControl10 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Mode_CMB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents Bank_CMB As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents GroupControl9 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PurposeTextBox As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents SearchPersonPictureBox As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CommentsTextBox_1 As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LabelControl36 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl31 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ReceivedFromTextBox As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl30 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Type_PNL As System.Windows.Forms.Panel
    Friend WithEvents LabelControl38 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtinvoice_total As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtvat_total As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LodgingAmount_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BeforeTax_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents VAT_CHK As CheckBox
    Friend WithEvents LodgingTax_CHK As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents LodgingPercent_LBL As Label
    Friend WithEvents VatPercent_LBL As Label
    Friend WithEvents BeforeTax_LBL As Label
    Friend WithEvents AfterLodgingTax_LBL As Label
    Friend WithEvents EnableVat_CHK As CheckBox
    Friend WithEvents Label9 As Label
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TransNoTextBox As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtUserName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtBookingId As TextBox
    Friend WithEvents txtReceiptId As TextBox
    Friend WithEvents DateTimePicker1_ref As DateTimePicker
    Friend WithEvents Button2 As Button
    Friend WithEvents ApartmentName_LBL As TextBox
    Friend WithEvents txtPersonId As TextBox
    Friend WithEvents LabelControl41 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ComboInvType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents Label2 As Label
    Friend WithEvents txtTaxableAmount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txttime_stamp As DateTimePicker
End Class
