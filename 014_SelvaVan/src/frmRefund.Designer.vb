<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRefund
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.From_dtp = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.ToDate_dtp = New DevExpress.XtraEditors.DateEdit()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.TextEdit1 = New DevExpress.XtraEditors.TextEdit()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.grdRefunds = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositoryItemButtonPrint = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.colR_ID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colReceipt_No = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colReceipt_date = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colb_no = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.cola_name = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colReceipt_Type = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colReceipt_Mode = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.coltotal_received = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colReceived_From = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPurpose = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colu_name = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colEdit = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPrint = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GroupControl1.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.From_dtp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToDate_dtp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdRefunds, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.GroupControl1.Controls.Add(Me.TextEdit1)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl1.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(1000, 62)
        Me.GroupControl1.TabIndex = 0
        Me.GroupControl1.Text = "الفترة"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(12, 33)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(30, 16)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "من"
        '
        'From_dtp
        '
        Me.From_dtp.Location = New System.Drawing.Point(45, 30)
        Me.From_dtp.Name = "From_dtp"
        Me.From_dtp.Size = New System.Drawing.Size(120, 22)
        Me.From_dtp.TabIndex = 1
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(180, 33)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(30, 16)
        Me.LabelControl2.TabIndex = 2
        Me.LabelControl2.Text = "إلى"
        '
        'ToDate_dtp
        '
        Me.ToDate_dtp.Location = New System.Drawing.Point(213, 30)
        Me.ToDate_dtp.Name = "ToDate_dtp"
        Me.ToDate_dtp.Size = New System.Drawing.Size(120, 22)
        Me.ToDate_dtp.TabIndex = 3
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Location = New System.Drawing.Point(345, 27)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(100, 28)
        Me.SimpleButton1.TabIndex = 4
        Me.SimpleButton1.Text = "عرض"
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Location = New System.Drawing.Point(452, 27)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(100, 28)
        Me.SimpleButton2.TabIndex = 5
        Me.SimpleButton2.Text = "طباعة"
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(600, 33)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(60, 16)
        Me.LabelControl3.TabIndex = 6
        Me.LabelControl3.Text = "الإجمالي"
        '
        'TextEdit1
        '
        Me.TextEdit1.Properties.ReadOnly = True
        Me.TextEdit1.Location = New System.Drawing.Point(665, 30)
        Me.TextEdit1.Name = "TextEdit1"
        Me.TextEdit1.Size = New System.Drawing.Size(130, 22)
        Me.TextEdit1.TabIndex = 7
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.AutoHeight = False
        Me.RepositoryItemButtonEdit1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "تعديل", -1, True, True, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        '
        'RepositoryItemButtonPrint
        '
        Me.RepositoryItemButtonPrint.AutoHeight = False
        Me.RepositoryItemButtonPrint.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.RepositoryItemButtonPrint.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "طباعة", -1, True, True, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonPrint.Name = "RepositoryItemButtonPrint"
        '
        'GridControl1
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.MainView = Me.grdRefunds
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemButtonEdit1, Me.RepositoryItemButtonPrint})
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.grdRefunds})
        Me.GridControl1.Location = New System.Drawing.Point(0, 62)
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(1000, 488)
        Me.GridControl1.TabIndex = 1
        '
        'grdRefunds
        '
        Me.grdRefunds.GridControl = Me.GridControl1
        Me.grdRefunds.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colR_ID, Me.colReceipt_No, Me.colReceipt_date, Me.colb_no, Me.cola_name, Me.colReceipt_Type, Me.colReceipt_Mode, Me.coltotal_received, Me.colReceived_From, Me.colPurpose, Me.colu_name, Me.colEdit, Me.colPrint})
        Me.grdRefunds.OptionsView.ShowGroupPanel = False
        Me.grdRefunds.OptionsView.ShowFooter = True
        Me.grdRefunds.OptionsBehavior.Editable = False
        Me.grdRefunds.Name = "grdRefunds"
        '
        'colR_ID
        '
        Me.colR_ID.FieldName = "R_ID"
        Me.colR_ID.Name = "colR_ID"
        Me.colR_ID.Caption = "R_ID"
        '
        'colReceipt_No
        '
        Me.colReceipt_No.FieldName = "Receipt_No"
        Me.colReceipt_No.Visible = True
        Me.colReceipt_No.VisibleIndex = 0
        Me.colReceipt_No.Name = "colReceipt_No"
        Me.colReceipt_No.Caption = "رقم السند"
        '
        'colReceipt_date
        '
        Me.colReceipt_date.FieldName = "Receipt_date"
        Me.colReceipt_date.Visible = True
        Me.colReceipt_date.VisibleIndex = 1
        Me.colReceipt_date.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.colReceipt_date.DisplayFormat.FormatString = "yyyy/MM/dd"
        Me.colReceipt_date.Name = "colReceipt_date"
        Me.colReceipt_date.Caption = "التاريخ"
        '
        'colb_no
        '
        Me.colb_no.FieldName = "b_no"
        Me.colb_no.Visible = True
        Me.colb_no.VisibleIndex = 2
        Me.colb_no.Name = "colb_no"
        Me.colb_no.Caption = "رقم العقد"
        '
        'cola_name
        '
        Me.cola_name.FieldName = "a_name"
        Me.cola_name.Visible = True
        Me.cola_name.VisibleIndex = 3
        Me.cola_name.Name = "cola_name"
        Me.cola_name.Caption = "الغرفة"
        '
        'colReceipt_Type
        '
        Me.colReceipt_Type.FieldName = "Receipt_Type"
        Me.colReceipt_Type.Visible = True
        Me.colReceipt_Type.VisibleIndex = 4
        Me.colReceipt_Type.Name = "colReceipt_Type"
        Me.colReceipt_Type.Caption = "النوع"
        '
        'colReceipt_Mode
        '
        Me.colReceipt_Mode.FieldName = "Receipt_Mode"
        Me.colReceipt_Mode.Visible = True
        Me.colReceipt_Mode.VisibleIndex = 5
        Me.colReceipt_Mode.Name = "colReceipt_Mode"
        Me.colReceipt_Mode.Caption = "طريقة الدفع"
        '
        'coltotal_received
        '
        Me.coltotal_received.FieldName = "total_received"
        Me.coltotal_received.Visible = True
        Me.coltotal_received.VisibleIndex = 6
        Me.coltotal_received.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Sum, "total_received", "{0:#,0.##}")})
        Me.coltotal_received.Name = "coltotal_received"
        Me.coltotal_received.Caption = "المبلغ"
        '
        'colReceived_From
        '
        Me.colReceived_From.FieldName = "Received_From"
        Me.colReceived_From.Visible = True
        Me.colReceived_From.VisibleIndex = 7
        Me.colReceived_From.Name = "colReceived_From"
        Me.colReceived_From.Caption = "العميل"
        '
        'colPurpose
        '
        Me.colPurpose.FieldName = "Purpose"
        Me.colPurpose.Visible = True
        Me.colPurpose.VisibleIndex = 8
        Me.colPurpose.Name = "colPurpose"
        Me.colPurpose.Caption = "البيان"
        '
        'colu_name
        '
        Me.colu_name.FieldName = "u_name"
        Me.colu_name.Visible = True
        Me.colu_name.VisibleIndex = 9
        Me.colu_name.Name = "colu_name"
        Me.colu_name.Caption = "المستخدم"
        '
        'colEdit
        '
        Me.colEdit.ColumnEdit = Me.RepositoryItemButtonEdit1
        Me.colEdit.Visible = True
        Me.colEdit.VisibleIndex = 10
        Me.colEdit.Width = 60
        Me.colEdit.Name = "colEdit"
        Me.colEdit.Caption = "تعديل"
        '
        'colPrint
        '
        Me.colPrint.ColumnEdit = Me.RepositoryItemButtonPrint
        Me.colPrint.Visible = True
        Me.colPrint.VisibleIndex = 11
        Me.colPrint.Width = 60
        Me.colPrint.Name = "colPrint"
        Me.colPrint.Caption = "طباعة"
        '
        'Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 550)
        Me.Controls.Add(Me.GridControl1)
        Me.Controls.Add(Me.GroupControl1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "سندات الصرف"
        CType(Me.grdRefunds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonPrint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToDate_dtp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.From_dtp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents From_dtp As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToDate_dtp As DevExpress.XtraEditors.DateEdit
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEdit1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents grdRefunds As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents RepositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents RepositoryItemButtonPrint As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents colR_ID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colReceipt_No As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colReceipt_date As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colb_no As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cola_name As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colReceipt_Type As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colReceipt_Mode As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents coltotal_received As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colReceived_From As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPurpose As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colu_name As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colEdit As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPrint As DevExpress.XtraGrid.Columns.GridColumn
End Class
