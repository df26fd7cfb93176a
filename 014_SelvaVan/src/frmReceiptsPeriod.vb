<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmReceiptsPeriod
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed cleanup runs only on an explicit Dispose call. On the finalizer path (disposing
        ' False), the component container is left alone.
        If disposing AndAlso components IsNot Nothing Then
            ' The container is filled only with components passed to it, and InitializeComponent
            ' passes it none, so the grid, editors and repository items are released through the
            ' base call as children of the form.
            components.Dispose()
        End If
        ' The base call always runs, even when components is Nothing, so the form's own window and
        ' child controls are still released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' TextEdit2 is read-only, so only code can set its text.
    ''' </summary>
    Friend WithEvents TextEdit2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GridColumn68 As DevExpress.XtraGrid.Columns.GridColumn
    ''' <summary>
    ''' NullText shows as a placeholder while nothing is checked; the layout adds no items, so the
    ''' list has to be filled at run time.
    ''' </summary>
    Friend WithEvents CheckedComboBoxEdit1 As DevExpress.XtraEditors.CheckedComboBoxEdit
    ''' <summary>
    ''' ToDate_dtp has no value set in the layout and starts empty until code sets it, like
    ''' From_dtp.
    ''' </summary>
    Friend WithEvents ToDate_dtp As DevExpress.XtraEditors.DateEdit
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' GridColumn2 has no FieldName, so it is an unbound column that only hosts the company-print
    ''' button, at visible index 12.
    ''' </summary>
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    ''' <summary>
    ''' HideTextEditor makes the cell show only its button, with no editable text.
    ''' </summary>
    Friend WithEvents RepositoryItemButtonPrintCompany As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    ''' <summary>
    ''' GridColumn3 stays hidden, but its R_ID value can still be read from the row by field name.
    ''' </summary>
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemButtonPDF As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn

    ''' <summary>
    ''' Field initializers run as part of New, before InitializeComponent, so these objects already
    ''' exist when the first control event fires.
    ''' </summary>
    Dim MDC As New clsWork

    ''' <summary>
    ''' The data objects below are plain fields and never join the components container. The Dispose
    ''' override above therefore does not release them.
    ''' </summary>
    Dim ds As New DataSet
    Dim GSQLCmd As New SqlClient.SqlCommand
    ''' <summary>
    ''' The command and adapter are created once with the form and kept for its whole life.
    ''' </summary>
    Dim Adapter As New SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Each form instance gets its own printing system and link, so print settings made here do not
    ''' carry over to another open copy of this form.
    ''' </summary>
    Private printingSystem1 As New DevExpress.XtraPrinting.PrintingSystem()
    ''' <summary>
    ''' The link is not attached to printingSystem1 or to a component here; both must be set on it
    ''' before it can build a document.
    ''' </summary>
    Private printableComponentLink1 As New DevExpress.XtraPrinting.PrintableComponentLink()

    ''' <summary>
    ''' Controls exist only after InitializeComponent returns. Any code added here that touches a
    ''' control or grid column must come after that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub


    ' The layout of the receipts-of-a-period form. The first commit kept only the field declarations of
    ' this form; this layout is written from them and from the code that uses them.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TextEdit2 = New DevExpress.XtraEditors.TextEdit()
        Me.CheckedComboBoxEdit1 = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.ToDate_dtp = New DevExpress.XtraEditors.DateEdit()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonPrintCompany = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonPDF = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.From_dtp = New DevExpress.XtraEditors.DateEdit()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.grdReceipts = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn21 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn22 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn23 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn24 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn25 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn26 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn27 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn28 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn29 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn30 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn31 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn32 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn33 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn34 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn35 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn36 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn37 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn38 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn39 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn40 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn41 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn42 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn43 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn44 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn45 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn46 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn47 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn48 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn49 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn50 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn51 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn52 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn53 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn54 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn55 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn56 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn57 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn58 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn59 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn60 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn61 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn62 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn63 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn64 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn65 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Receipt_date = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn66 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn67 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn111 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonSearch = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumn113 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonPrint = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn68 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonArrange = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.ComboBoxEdit1 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ComboBoxEdit2 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.SearchLookUpEdit1 = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.SearchLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.TextEdit1 = New DevExpress.XtraEditors.TextEdit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.From_dtp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToDate_dtp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBoxEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBoxEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchLookUpEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckedComboBoxEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonArrange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonPrintCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonPDF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdReceipts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.LabelControl1)
        Me.GroupControl1.Controls.Add(Me.From_dtp)
        Me.GroupControl1.Controls.Add(Me.LabelControl2)
        Me.GroupControl1.Controls.Add(Me.ToDate_dtp)
        Me.GroupControl1.Controls.Add(Me.SimpleButton1)
        Me.GroupControl1.Controls.Add(Me.SimpleButton2)
        Me.GroupControl1.Controls.Add(Me.LabelControl3)
        Me.GroupControl1.Controls.Add(Me.ComboBoxEdit1)
        Me.GroupControl1.Controls.Add(Me.LabelControl4)
        Me.GroupControl1.Controls.Add(Me.ComboBoxEdit2)
        Me.GroupControl1.Controls.Add(Me.LabelControl5)
        Me.GroupControl1.Controls.Add(Me.SearchLookUpEdit1)
        Me.GroupControl1.Controls.Add(Me.CheckedComboBoxEdit1)
        Me.GroupControl1.Controls.Add(Me.TextEdit1)
        Me.GroupControl1.Controls.Add(Me.TextEdit2)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl1.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(1150, 92)
        Me.GroupControl1.TabIndex = 0
        Me.GroupControl1.Text = "سندات القبض"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(12, 33)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(25, 16)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "من"
        '
        'From_dtp
        '
        Me.From_dtp.Location = New System.Drawing.Point(40, 30)
        Me.From_dtp.Name = "From_dtp"
        Me.From_dtp.Size = New System.Drawing.Size(110, 22)
        Me.From_dtp.TabIndex = 1
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(160, 33)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(25, 16)
        Me.LabelControl2.TabIndex = 2
        Me.LabelControl2.Text = "إلى"
        '
        'ToDate_dtp
        '
        Me.ToDate_dtp.Location = New System.Drawing.Point(188, 30)
        Me.ToDate_dtp.Name = "ToDate_dtp"
        Me.ToDate_dtp.Size = New System.Drawing.Size(110, 22)
        Me.ToDate_dtp.TabIndex = 3
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Location = New System.Drawing.Point(310, 27)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(90, 28)
        Me.SimpleButton1.TabIndex = 4
        Me.SimpleButton1.Text = "عرض"
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Location = New System.Drawing.Point(408, 27)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(90, 28)
        Me.SimpleButton2.TabIndex = 5
        Me.SimpleButton2.Text = "طباعة"
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(520, 33)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(40, 16)
        Me.LabelControl3.TabIndex = 6
        Me.LabelControl3.Text = "النوع"
        '
        'ComboBoxEdit1
        '
        Me.ComboBoxEdit1.Properties.Items.AddRange(New Object() {"إيجار", "تأمين", "آخر", "الكل"})
        Me.ComboBoxEdit1.Location = New System.Drawing.Point(563, 30)
        Me.ComboBoxEdit1.Name = "ComboBoxEdit1"
        Me.ComboBoxEdit1.Size = New System.Drawing.Size(120, 22)
        Me.ComboBoxEdit1.TabIndex = 7
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(695, 33)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(70, 16)
        Me.LabelControl4.TabIndex = 8
        Me.LabelControl4.Text = "طريقة الدفع"
        '
        'ComboBoxEdit2
        '
        Me.ComboBoxEdit2.Properties.Items.AddRange(New Object() {"نقدي", "شبكة", "تحويل بنكي", "مدفوع مسبقا", "الكل"})
        Me.ComboBoxEdit2.Location = New System.Drawing.Point(768, 30)
        Me.ComboBoxEdit2.Name = "ComboBoxEdit2"
        Me.ComboBoxEdit2.Size = New System.Drawing.Size(150, 22)
        Me.ComboBoxEdit2.TabIndex = 9
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(12, 63)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(60, 16)
        Me.LabelControl5.TabIndex = 10
        Me.LabelControl5.Text = "المستخدم"
        '
        'SearchLookUpEdit1
        '
        Me.SearchLookUpEdit1.Properties.NullText = ""
        Me.SearchLookUpEdit1.Properties.View = Me.SearchLookUpEdit1View
        Me.SearchLookUpEdit1.Location = New System.Drawing.Point(75, 60)
        Me.SearchLookUpEdit1.Name = "SearchLookUpEdit1"
        Me.SearchLookUpEdit1.Size = New System.Drawing.Size(180, 22)
        Me.SearchLookUpEdit1.TabIndex = 11
        '
        'SearchLookUpEdit1View
        '
        Me.SearchLookUpEdit1View.OptionsView.ShowGroupPanel = False
        Me.SearchLookUpEdit1View.Name = "SearchLookUpEdit1View"
        '
        'CheckedComboBoxEdit1
        '
        Me.CheckedComboBoxEdit1.Properties.NullText = "المستخدمون"
        Me.CheckedComboBoxEdit1.Location = New System.Drawing.Point(265, 60)
        Me.CheckedComboBoxEdit1.Name = "CheckedComboBoxEdit1"
        Me.CheckedComboBoxEdit1.Size = New System.Drawing.Size(233, 22)
        Me.CheckedComboBoxEdit1.TabIndex = 12
        '
        'TextEdit1
        '
        Me.TextEdit1.Properties.ReadOnly = True
        Me.TextEdit1.Location = New System.Drawing.Point(563, 60)
        Me.TextEdit1.Name = "TextEdit1"
        Me.TextEdit1.Size = New System.Drawing.Size(120, 22)
        Me.TextEdit1.TabIndex = 13
        '
        'TextEdit2
        '
        Me.TextEdit2.Properties.ReadOnly = True
        Me.TextEdit2.Location = New System.Drawing.Point(768, 60)
        Me.TextEdit2.Name = "TextEdit2"
        Me.TextEdit2.Size = New System.Drawing.Size(80, 22)
        Me.TextEdit2.TabIndex = 14
        '
        'RepositoryItemButtonSearch
        '
        Me.RepositoryItemButtonSearch.AutoHeight = False
        Me.RepositoryItemButtonSearch.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.RepositoryItemButtonSearch.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "تعديل", -1, True, True, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonSearch.Name = "RepositoryItemButtonSearch"
        '
        'RepositoryItemButtonPrint
        '
        Me.RepositoryItemButtonPrint.AutoHeight = False
        Me.RepositoryItemButtonPrint.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.RepositoryItemButtonPrint.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "طباعة", -1, True, True, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonPrint.Name = "RepositoryItemButtonPrint"
        '
        'RepositoryItemButtonArrange
        '
        Me.RepositoryItemButtonArrange.AutoHeight = False
        Me.RepositoryItemButtonArrange.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.RepositoryItemButtonArrange.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "نقل", -1, True, True, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonArrange.Name = "RepositoryItemButtonArrange"
        '
        'RepositoryItemButtonPrintCompany
        '
        Me.RepositoryItemButtonPrintCompany.AutoHeight = False
        Me.RepositoryItemButtonPrintCompany.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.RepositoryItemButtonPrintCompany.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "طباعة شركة", -1, True, True, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonPrintCompany.Name = "RepositoryItemButtonPrintCompany"
        '
        'RepositoryItemButtonPDF
        '
        Me.RepositoryItemButtonPDF.AutoHeight = False
        Me.RepositoryItemButtonPDF.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.RepositoryItemButtonPDF.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "واتس آب", -1, True, True, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonPDF.Name = "RepositoryItemButtonPDF"
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.AutoHeight = False
        Me.RepositoryItemButtonEdit1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "صرف", -1, True, True, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        '
        'GridControl1
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.MainView = Me.grdReceipts
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemButtonSearch, Me.RepositoryItemButtonPrint, Me.RepositoryItemButtonArrange, Me.RepositoryItemButtonPrintCompany, Me.RepositoryItemButtonPDF, Me.RepositoryItemButtonEdit1})
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.grdReceipts})
        Me.GridControl1.Location = New System.Drawing.Point(0, 92)
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(1150, 520)
        Me.GridControl1.TabIndex = 1
        '
        'grdReceipts
        '
        Me.grdReceipts.GridControl = Me.GridControl1
        Me.grdReceipts.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn2, Me.GridColumn3, Me.GridColumn4, Me.GridColumn5, Me.GridColumn6, Me.GridColumn7, Me.GridColumn8, Me.GridColumn21, Me.GridColumn22, Me.GridColumn23, Me.GridColumn24, Me.GridColumn25, Me.GridColumn26, Me.GridColumn27, Me.GridColumn28, Me.GridColumn29, Me.GridColumn30, Me.GridColumn31, Me.GridColumn32, Me.GridColumn33, Me.GridColumn34, Me.GridColumn35, Me.GridColumn36, Me.GridColumn37, Me.GridColumn38, Me.GridColumn39, Me.GridColumn40, Me.GridColumn41, Me.GridColumn42, Me.GridColumn43, Me.GridColumn44, Me.GridColumn45, Me.GridColumn46, Me.GridColumn47, Me.GridColumn48, Me.GridColumn49, Me.GridColumn50, Me.GridColumn51, Me.GridColumn52, Me.GridColumn53, Me.GridColumn54, Me.GridColumn55, Me.GridColumn56, Me.GridColumn57, Me.GridColumn58, Me.GridColumn59, Me.GridColumn60, Me.GridColumn61, Me.GridColumn62, Me.GridColumn63, Me.GridColumn64, Me.GridColumn65, Me.Receipt_date, Me.GridColumn66, Me.GridColumn67, Me.GridColumn111, Me.GridColumn113, Me.GridColumn1, Me.GridColumn68})
        Me.grdReceipts.OptionsView.ShowGroupPanel = False
        Me.grdReceipts.OptionsView.ShowFooter = True
        Me.grdReceipts.OptionsSelection.MultiSelect = True
        Me.grdReceipts.Name = "grdReceipts"
        '
        'GridColumn2
        '
        Me.GridColumn2.ColumnEdit = Me.RepositoryItemButtonPrintCompany
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 12
        Me.GridColumn2.Width = 60
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.Caption = "طباعة شركة"
        '
        'GridColumn3
        '
        Me.GridColumn3.FieldName = "R_ID"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.Caption = "R_ID"
        '
        'GridColumn4
        '
        Me.GridColumn4.ColumnEdit = Me.RepositoryItemButtonPDF
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 13
        Me.GridColumn4.Width = 60
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Caption = "واتس آب"
        '
        'GridColumn5
        '
        Me.GridColumn5.ColumnEdit = Me.RepositoryItemButtonEdit1
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 14
        Me.GridColumn5.Width = 60
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.Caption = "صرف"
        '
        'GridColumn6
        '
        Me.GridColumn6.FieldName = "B_Id"
        Me.GridColumn6.OptionsColumn.AllowEdit = False
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Caption = "B_Id"
        '
        'GridColumn7
        '
        Me.GridColumn7.FieldName = "b_no"
        Me.GridColumn7.OptionsColumn.AllowEdit = False
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 3
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.Caption = "رقم العقد"
        '
        'GridColumn8
        '
        Me.GridColumn8.FieldName = "ch_rcpt"
        Me.GridColumn8.OptionsColumn.AllowEdit = False
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.Caption = "ch_rcpt"
        '
        'GridColumn21
        '
        Me.GridColumn21.FieldName = "Receipt_No"
        Me.GridColumn21.OptionsColumn.AllowEdit = False
        Me.GridColumn21.Visible = True
        Me.GridColumn21.VisibleIndex = 0
        Me.GridColumn21.Name = "GridColumn21"
        Me.GridColumn21.Caption = "رقم السند"
        '
        'GridColumn22
        '
        Me.GridColumn22.FieldName = "Receipt_NoN"
        Me.GridColumn22.OptionsColumn.AllowEdit = False
        Me.GridColumn22.Name = "GridColumn22"
        Me.GridColumn22.Caption = "Receipt_NoN"
        '
        'GridColumn23
        '
        Me.GridColumn23.FieldName = "Receipt_HDate"
        Me.GridColumn23.OptionsColumn.AllowEdit = False
        Me.GridColumn23.Name = "GridColumn23"
        Me.GridColumn23.Caption = "Receipt_HDate"
        '
        'GridColumn24
        '
        Me.GridColumn24.FieldName = "Receipt_Time"
        Me.GridColumn24.OptionsColumn.AllowEdit = False
        Me.GridColumn24.Name = "GridColumn24"
        Me.GridColumn24.Caption = "الوقت"
        '
        'GridColumn25
        '
        Me.GridColumn25.FieldName = "Receipt_Type"
        Me.GridColumn25.OptionsColumn.AllowEdit = False
        Me.GridColumn25.Visible = True
        Me.GridColumn25.VisibleIndex = 4
        Me.GridColumn25.Name = "GridColumn25"
        Me.GridColumn25.Caption = "النوع"
        '
        'GridColumn26
        '
        Me.GridColumn26.FieldName = "Receipt_Mode"
        Me.GridColumn26.OptionsColumn.AllowEdit = False
        Me.GridColumn26.Visible = True
        Me.GridColumn26.VisibleIndex = 5
        Me.GridColumn26.Name = "GridColumn26"
        Me.GridColumn26.Caption = "طريقة الدفع"
        '
        'GridColumn27
        '
        Me.GridColumn27.FieldName = "contamt"
        Me.GridColumn27.OptionsColumn.AllowEdit = False
        Me.GridColumn27.Name = "GridColumn27"
        Me.GridColumn27.Caption = "contamt"
        '
        'GridColumn28
        '
        Me.GridColumn28.FieldName = "VatEnabled"
        Me.GridColumn28.OptionsColumn.AllowEdit = False
        Me.GridColumn28.Name = "GridColumn28"
        Me.GridColumn28.Caption = "VatEnabled"
        '
        'GridColumn29
        '
        Me.GridColumn29.FieldName = "total_received"
        Me.GridColumn29.OptionsColumn.AllowEdit = False
        Me.GridColumn29.Visible = True
        Me.GridColumn29.VisibleIndex = 6
        Me.GridColumn29.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Sum, "total_received", "{0:0.##}")})
        Me.GridColumn29.Name = "GridColumn29"
        Me.GridColumn29.Caption = "المبلغ"
        '
        'GridColumn30
        '
        Me.GridColumn30.FieldName = "Amount_Received"
        Me.GridColumn30.OptionsColumn.AllowEdit = False
        Me.GridColumn30.Name = "GridColumn30"
        Me.GridColumn30.Caption = "Amount_Received"
        '
        'GridColumn31
        '
        Me.GridColumn31.FieldName = "Vat_Rate"
        Me.GridColumn31.OptionsColumn.AllowEdit = False
        Me.GridColumn31.Name = "GridColumn31"
        Me.GridColumn31.Caption = "Vat_Rate"
        '
        'GridColumn32
        '
        Me.GridColumn32.FieldName = "Vat_Amount"
        Me.GridColumn32.OptionsColumn.AllowEdit = False
        Me.GridColumn32.Visible = True
        Me.GridColumn32.VisibleIndex = 7
        Me.GridColumn32.Name = "GridColumn32"
        Me.GridColumn32.Caption = "القيمة المضافة"
        '
        'GridColumn33
        '
        Me.GridColumn33.FieldName = "LodgingTaxRate"
        Me.GridColumn33.OptionsColumn.AllowEdit = False
        Me.GridColumn33.Name = "GridColumn33"
        Me.GridColumn33.Caption = "LodgingTaxRate"
        '
        'GridColumn34
        '
        Me.GridColumn34.FieldName = "LodgingTaxAmount"
        Me.GridColumn34.OptionsColumn.AllowEdit = False
        Me.GridColumn34.Visible = True
        Me.GridColumn34.VisibleIndex = 8
        Me.GridColumn34.Name = "GridColumn34"
        Me.GridColumn34.Caption = "رسوم الاشغال"
        '
        'GridColumn35
        '
        Me.GridColumn35.FieldName = "Apartment_id"
        Me.GridColumn35.OptionsColumn.AllowEdit = False
        Me.GridColumn35.Name = "GridColumn35"
        Me.GridColumn35.Caption = "Apartment_id"
        '
        'GridColumn36
        '
        Me.GridColumn36.FieldName = "ch_id_bank"
        Me.GridColumn36.OptionsColumn.AllowEdit = False
        Me.GridColumn36.Name = "GridColumn36"
        Me.GridColumn36.Caption = "ch_id_bank"
        '
        'GridColumn37
        '
        Me.GridColumn37.FieldName = "ReceivedFrom_id"
        Me.GridColumn37.OptionsColumn.AllowEdit = False
        Me.GridColumn37.Name = "GridColumn37"
        Me.GridColumn37.Caption = "ReceivedFrom_id"
        '
        'GridColumn38
        '
        Me.GridColumn38.FieldName = "Received_From"
        Me.GridColumn38.OptionsColumn.AllowEdit = False
        Me.GridColumn38.Visible = True
        Me.GridColumn38.VisibleIndex = 9
        Me.GridColumn38.Name = "GridColumn38"
        Me.GridColumn38.Caption = "العميل"
        '
        'GridColumn39
        '
        Me.GridColumn39.FieldName = "Purpose"
        Me.GridColumn39.OptionsColumn.AllowEdit = False
        Me.GridColumn39.Visible = True
        Me.GridColumn39.VisibleIndex = 10
        Me.GridColumn39.Name = "GridColumn39"
        Me.GridColumn39.Caption = "البيان"
        '
        'GridColumn40
        '
        Me.GridColumn40.FieldName = "Comments"
        Me.GridColumn40.OptionsColumn.AllowEdit = False
        Me.GridColumn40.Name = "GridColumn40"
        Me.GridColumn40.Caption = "Comments"
        '
        'GridColumn41
        '
        Me.GridColumn41.FieldName = "cheque_no"
        Me.GridColumn41.OptionsColumn.AllowEdit = False
        Me.GridColumn41.Name = "GridColumn41"
        Me.GridColumn41.Caption = "cheque_no"
        '
        'GridColumn42
        '
        Me.GridColumn42.FieldName = "Bank_name"
        Me.GridColumn42.OptionsColumn.AllowEdit = False
        Me.GridColumn42.Name = "GridColumn42"
        Me.GridColumn42.Caption = "Bank_name"
        '
        'GridColumn43
        '
        Me.GridColumn43.FieldName = "Transaction_no"
        Me.GridColumn43.OptionsColumn.AllowEdit = False
        Me.GridColumn43.Name = "GridColumn43"
        Me.GridColumn43.Caption = "Transaction_no"
        '
        'GridColumn44
        '
        Me.GridColumn44.FieldName = "Trans_Type"
        Me.GridColumn44.OptionsColumn.AllowEdit = False
        Me.GridColumn44.Name = "GridColumn44"
        Me.GridColumn44.Caption = "Trans_Type"
        '
        'GridColumn45
        '
        Me.GridColumn45.FieldName = "u_id"
        Me.GridColumn45.OptionsColumn.AllowEdit = False
        Me.GridColumn45.Name = "GridColumn45"
        Me.GridColumn45.Caption = "u_id"
        '
        'GridColumn46
        '
        Me.GridColumn46.FieldName = "u_name"
        Me.GridColumn46.OptionsColumn.AllowEdit = False
        Me.GridColumn46.Visible = True
        Me.GridColumn46.VisibleIndex = 11
        Me.GridColumn46.Name = "GridColumn46"
        Me.GridColumn46.Caption = "المستخدم"
        '
        'GridColumn47
        '
        Me.GridColumn47.FieldName = "u_datetime"
        Me.GridColumn47.OptionsColumn.AllowEdit = False
        Me.GridColumn47.Name = "GridColumn47"
        Me.GridColumn47.Caption = "u_datetime"
        '
        'GridColumn48
        '
        Me.GridColumn48.FieldName = "ue_id"
        Me.GridColumn48.OptionsColumn.AllowEdit = False
        Me.GridColumn48.Name = "GridColumn48"
        Me.GridColumn48.Caption = "ue_id"
        '
        'GridColumn49
        '
        Me.GridColumn49.FieldName = "ue_name"
        Me.GridColumn49.OptionsColumn.AllowEdit = False
        Me.GridColumn49.Name = "GridColumn49"
        Me.GridColumn49.Caption = "ue_name"
        '
        'GridColumn50
        '
        Me.GridColumn50.FieldName = "ue_datetime"
        Me.GridColumn50.OptionsColumn.AllowEdit = False
        Me.GridColumn50.Name = "GridColumn50"
        Me.GridColumn50.Caption = "ue_datetime"
        '
        'GridColumn51
        '
        Me.GridColumn51.FieldName = "b_uploaded"
        Me.GridColumn51.OptionsColumn.AllowEdit = False
        Me.GridColumn51.Name = "GridColumn51"
        Me.GridColumn51.Caption = "b_uploaded"
        '
        'GridColumn52
        '
        Me.GridColumn52.FieldName = "receipt_fromdate"
        Me.GridColumn52.OptionsColumn.AllowEdit = False
        Me.GridColumn52.Name = "GridColumn52"
        Me.GridColumn52.Caption = "من"
        '
        'GridColumn53
        '
        Me.GridColumn53.FieldName = "receipt_todate"
        Me.GridColumn53.OptionsColumn.AllowEdit = False
        Me.GridColumn53.Name = "GridColumn53"
        Me.GridColumn53.Caption = "إلى"
        '
        'GridColumn54
        '
        Me.GridColumn54.FieldName = "receipt_smssent"
        Me.GridColumn54.OptionsColumn.AllowEdit = False
        Me.GridColumn54.Name = "GridColumn54"
        Me.GridColumn54.Caption = "receipt_smssent"
        '
        'GridColumn55
        '
        Me.GridColumn55.FieldName = "atype_id"
        Me.GridColumn55.OptionsColumn.AllowEdit = False
        Me.GridColumn55.Name = "GridColumn55"
        Me.GridColumn55.Caption = "atype_id"
        '
        'GridColumn56
        '
        Me.GridColumn56.FieldName = "b_period"
        Me.GridColumn56.OptionsColumn.AllowEdit = False
        Me.GridColumn56.Name = "GridColumn56"
        Me.GridColumn56.Caption = "b_period"
        '
        'GridColumn57
        '
        Me.GridColumn57.FieldName = "b_periodtype"
        Me.GridColumn57.OptionsColumn.AllowEdit = False
        Me.GridColumn57.Name = "GridColumn57"
        Me.GridColumn57.Caption = "b_periodtype"
        '
        'GridColumn58
        '
        Me.GridColumn58.FieldName = "b_arrivaldate"
        Me.GridColumn58.OptionsColumn.AllowEdit = False
        Me.GridColumn58.Name = "GridColumn58"
        Me.GridColumn58.Caption = "b_arrivaldate"
        '
        'GridColumn59
        '
        Me.GridColumn59.FieldName = "rcpt_taxincluded"
        Me.GridColumn59.OptionsColumn.AllowEdit = False
        Me.GridColumn59.Name = "GridColumn59"
        Me.GridColumn59.Caption = "rcpt_taxincluded"
        '
        'GridColumn60
        '
        Me.GridColumn60.FieldName = "BS_Id"
        Me.GridColumn60.OptionsColumn.AllowEdit = False
        Me.GridColumn60.Name = "GridColumn60"
        Me.GridColumn60.Caption = "BS_Id"
        '
        'GridColumn61
        '
        Me.GridColumn61.FieldName = "checked"
        Me.GridColumn61.OptionsColumn.AllowEdit = False
        Me.GridColumn61.Name = "GridColumn61"
        Me.GridColumn61.Caption = "checked"
        '
        'GridColumn62
        '
        Me.GridColumn62.FieldName = "checked1"
        Me.GridColumn62.OptionsColumn.AllowEdit = False
        Me.GridColumn62.Name = "GridColumn62"
        Me.GridColumn62.Caption = "checked1"
        '
        'GridColumn63
        '
        Me.GridColumn63.FieldName = "h_receiptscanceldate"
        Me.GridColumn63.OptionsColumn.AllowEdit = False
        Me.GridColumn63.Name = "GridColumn63"
        Me.GridColumn63.Caption = "h_receiptscanceldate"
        '
        'GridColumn64
        '
        Me.GridColumn64.FieldName = "reason"
        Me.GridColumn64.OptionsColumn.AllowEdit = False
        Me.GridColumn64.Name = "GridColumn64"
        Me.GridColumn64.Caption = "reason"
        '
        'GridColumn65
        '
        Me.GridColumn65.FieldName = "username"
        Me.GridColumn65.OptionsColumn.AllowEdit = False
        Me.GridColumn65.Name = "GridColumn65"
        Me.GridColumn65.Caption = "username"
        '
        'Receipt_date
        '
        Me.Receipt_date.FieldName = "Receipt_date"
        Me.Receipt_date.OptionsColumn.AllowEdit = False
        Me.Receipt_date.Visible = True
        Me.Receipt_date.VisibleIndex = 1
        Me.Receipt_date.Name = "Receipt_date"
        Me.Receipt_date.Caption = "التاريخ"
        '
        'GridColumn66
        '
        Me.GridColumn66.FieldName = "wh_id"
        Me.GridColumn66.OptionsColumn.AllowEdit = False
        Me.GridColumn66.Name = "GridColumn66"
        Me.GridColumn66.Caption = "wh_id"
        '
        'GridColumn68: RecType_Zatca, the receipt's e-invoice type (0 simplified, 1 standard), read by the PDF and print buttons
        '
        Me.GridColumn68.FieldName = "RecType_Zatca"
        Me.GridColumn68.Name = "GridColumn68"
        '
        'GridColumn67
        '
        Me.GridColumn67.FieldName = "vat_number"
        Me.GridColumn67.OptionsColumn.AllowEdit = False
        Me.GridColumn67.Name = "GridColumn67"
        Me.GridColumn67.Caption = "vat_number"
        '
        'GridColumn111
        '
        Me.GridColumn111.ColumnEdit = Me.RepositoryItemButtonSearch
        Me.GridColumn111.Visible = True
        Me.GridColumn111.VisibleIndex = 15
        Me.GridColumn111.Width = 60
        Me.GridColumn111.Name = "GridColumn111"
        Me.GridColumn111.Caption = "تعديل"
        '
        'GridColumn113
        '
        Me.GridColumn113.ColumnEdit = Me.RepositoryItemButtonPrint
        Me.GridColumn113.Visible = True
        Me.GridColumn113.VisibleIndex = 16
        Me.GridColumn113.Width = 60
        Me.GridColumn113.Name = "GridColumn113"
        Me.GridColumn113.Caption = "طباعة"
        '
        'GridColumn1
        '
        Me.GridColumn1.ColumnEdit = Me.RepositoryItemButtonArrange
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 17
        Me.GridColumn1.Width = 60
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Caption = "نقل"
        '
        'Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1150, 612)
        Me.Controls.Add(Me.GridControl1)
        Me.Controls.Add(Me.GroupControl1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "سندات القبض خلال فترة"
        CType(Me.grdReceipts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonPDF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonPrintCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonArrange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonPrint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckedComboBoxEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchLookUpEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBoxEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBoxEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToDate_dtp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.From_dtp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
