<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rpt_Masroofat
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim StoredProcQuery1 As DevExpress.DataAccess.Sql.StoredProcQuery = New DevExpress.DataAccess.Sql.StoredProcQuery()
        Dim QueryParameter1 As DevExpress.DataAccess.Sql.QueryParameter = New DevExpress.DataAccess.Sql.QueryParameter()
        Dim QueryParameter2 As DevExpress.DataAccess.Sql.QueryParameter = New DevExpress.DataAccess.Sql.QueryParameter()
        Dim QueryParameter3 As DevExpress.DataAccess.Sql.QueryParameter = New DevExpress.DataAccess.Sql.QueryParameter()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(rpt_Masroofat))
        Dim XrWatermark1 As DevExpress.XtraReports.UI.XRWatermark = New DevExpress.XtraReports.UI.XRWatermark()
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Detail = New DevExpress.XtraReports.UI.DetailBand()
        XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        CityId = New DevExpress.XtraReports.Parameters.Parameter()
        PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Startdate = New DevExpress.XtraReports.Parameters.Parameter()
        ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        XrTable3 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        EndDate = New DevExpress.XtraReports.Parameters.Parameter()
        SqlDataSource2 = New DevExpress.DataAccess.Sql.SqlDataSource(components)
        CType(XrTable2, ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable1, ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable3, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        TopMargin.Dpi = 254.0!
        TopMargin.HeightF = 26.45833!
        TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        BottomMargin.Dpi = 254.0!
        BottomMargin.HeightF = 21.16667!
        BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrTable2})
        Detail.Dpi = 254.0!
        Detail.HeightF = 68.79163!
        Detail.HierarchyPrintOptions.Indent = 50.8!
        Detail.Name = "Detail"
        '
        'XrTable2
        '
        XrTable2.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Top
        XrTable2.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        XrTable2.Dpi = 254.0!
        XrTable2.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
        XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 5.291626!)
        XrTable2.Name = "XrTable2"
        XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow2})
        XrTable2.SizeF = New System.Drawing.SizeF(393.1042!, 63.5!)
        XrTable2.StylePriority.UseBorders = False
        XrTable2.StylePriority.UseFont = False
        XrTable2.StylePriority.UseTextAlignment = False
        XrTable2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrTableRow2
        '
        XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell4, XrTableCell5})
        XrTableRow2.Dpi = 254.0!
        XrTableRow2.Name = "XrTableRow2"
        XrTableRow2.Weight = 1.0R
        '
        'XrTableCell4
        '
        XrTableCell4.Dpi = 254.0!
        XrTableCell4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[WarehouseName]")})
        XrTableCell4.Multiline = True
        XrTableCell4.Name = "XrTableCell4"
        XrTableCell4.Text = "XrTableCell4"
        XrTableCell4.Weight = 0.49006611084032453R
        '
        'XrTableCell5
        '
        XrTableCell5.Dpi = 254.0!
        XrTableCell5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TotalAmount]")})
        XrTableCell5.Multiline = True
        XrTableCell5.Name = "XrTableCell5"
        XrTableCell5.Text = "XrTableCell5"
        XrTableCell5.TextFormatString = "{0:#,#}"
        XrTableCell5.Weight = 0.49387322111515486R
        '
        'CityId
        '
        CityId.Description = "Parameter1"
        CityId.Name = "CityId"
        CityId.Type = GetType(Integer)
        CityId.ValueInfo = "0"
        '
        'PageHeader
        '
        PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel1, XrTable1})
        PageHeader.Dpi = 254.0!
        PageHeader.HeightF = 165.4408!
        PageHeader.Name = "PageHeader"
        '
        'XrLabel1
        '
        XrLabel1.Dpi = 254.0!
        XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 15.0!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Underline)
        XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 25.00001!)
        XrLabel1.Multiline = True
        XrLabel1.Name = "XrLabel1"
        XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        XrLabel1.SizeF = New System.Drawing.SizeF(556.8746!, 58.41998!)
        XrLabel1.StylePriority.UseFont = False
        XrLabel1.StylePriority.UseTextAlignment = False
        XrLabel1.Text = "مصروفات الفرع"
        XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrTable1
        '
        XrTable1.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom
        XrTable1.BackColor = System.Drawing.Color.LightGray
        XrTable1.BorderColor = System.Drawing.Color.Gainsboro
        XrTable1.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        XrTable1.Dpi = 254.0!
        XrTable1.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
        XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 88.71165!)
        XrTable1.Name = "XrTable1"
        XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow1})
        XrTable1.SizeF = New System.Drawing.SizeF(393.1042!, 76.72917!)
        XrTable1.StylePriority.UseBackColor = False
        XrTable1.StylePriority.UseBorderColor = False
        XrTable1.StylePriority.UseBorders = False
        XrTable1.StylePriority.UseFont = False
        XrTable1.StylePriority.UseTextAlignment = False
        XrTable1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrTableRow1
        '
        XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell1, XrTableCell2})
        XrTableRow1.Dpi = 254.0!
        XrTableRow1.Name = "XrTableRow1"
        XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        XrTableCell1.CanGrow = False
        XrTableCell1.Dpi = 254.0!
        XrTableCell1.Multiline = True
        XrTableCell1.Name = "XrTableCell1"
        XrTableCell1.Text = "العمارة"
        XrTableCell1.Weight = 0.4900661108403247R
        '
        'XrTableCell2
        '
        XrTableCell2.CanGrow = False
        XrTableCell2.Dpi = 254.0!
        XrTableCell2.Multiline = True
        XrTableCell2.Name = "XrTableCell2"
        XrTableCell2.Text = "المصروف"
        XrTableCell2.Weight = 0.4938731829224293R
        '
        'Startdate
        '
        Startdate.Name = "Startdate"
        Startdate.Type = GetType(Date)
        Startdate.ValueInfo = "2024-04-14"
        '
        'ReportFooter
        '
        ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrTable3})
        ReportFooter.Dpi = 254.0!
        ReportFooter.HeightF = 76.72917!
        ReportFooter.Name = "ReportFooter"
        '
        'XrTable3
        '
        XrTable3.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom
        XrTable3.BackColor = System.Drawing.Color.Gainsboro
        XrTable3.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        XrTable3.Dpi = 254.0!
        XrTable3.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
        XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 0.0!)
        XrTable3.Name = "XrTable3"
        XrTable3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        XrTable3.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow3})
        XrTable3.SizeF = New System.Drawing.SizeF(393.1042!, 76.72917!)
        XrTable3.StylePriority.UseBackColor = False
        XrTable3.StylePriority.UseBorders = False
        XrTable3.StylePriority.UseFont = False
        XrTable3.StylePriority.UseTextAlignment = False
        XrTable3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrTableRow3
        '
        XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell3, XrTableCell6})
        XrTableRow3.Dpi = 254.0!
        XrTableRow3.Name = "XrTableRow3"
        XrTableRow3.Weight = 1.0R
        '
        'XrTableCell3
        '
        XrTableCell3.CanGrow = False
        XrTableCell3.Dpi = 254.0!
        XrTableCell3.Multiline = True
        XrTableCell3.Name = "XrTableCell3"
        XrTableCell3.Text = "الإجمالي"
        XrTableCell3.Weight = 0.49006611084032475R
        '
        'XrTableCell6
        '
        XrTableCell6.CanGrow = False
        XrTableCell6.Dpi = 254.0!
        XrTableCell6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Sum([TotalAmount])")})
        XrTableCell6.Multiline = True
        XrTableCell6.Name = "XrTableCell6"
        XrTableCell6.Text = "المصروف"
        XrTableCell6.TextFormatString = "{0:#,#}"
        XrTableCell6.Weight = 0.493873120888067R
        '
        'EndDate
        '
        EndDate.Description = "Parameter1"
        EndDate.Name = "EndDate"
        EndDate.Type = GetType(Date)
        EndDate.ValueInfo = "2024-04-29"
        '
        'SqlDataSource2
        '
        SqlDataSource2.ConnectionName = "localhost_Oblalin1_Connection 7"
        SqlDataSource2.Name = "SqlDataSource2"
        StoredProcQuery1.Name = "GetExpenseSummary"
        QueryParameter1.Name = "@StartDate"
        QueryParameter1.Type = GetType(DevExpress.DataAccess.Expression)
        QueryParameter1.Value = New DevExpress.DataAccess.Expression("?Startdate", GetType(Date))
        QueryParameter2.Name = "@EndDate"
        QueryParameter2.Type = GetType(DevExpress.DataAccess.Expression)
        QueryParameter2.Value = New DevExpress.DataAccess.Expression("?EndDate", GetType(Date))
        QueryParameter3.Name = "@CityId"
        QueryParameter3.Type = GetType(DevExpress.DataAccess.Expression)
        QueryParameter3.Value = New DevExpress.DataAccess.Expression("?CityId", GetType(Integer))
        StoredProcQuery1.Parameters.AddRange(New DevExpress.DataAccess.Sql.QueryParameter() {QueryParameter1, QueryParameter2, QueryParameter3})
        StoredProcQuery1.StoredProcName = "GetExpenseSummary"
        SqlDataSource2.Queries.AddRange(New DevExpress.DataAccess.Sql.SqlQuery() {StoredProcQuery1})
        SqlDataSource2.ResultSchemaSerializable = resources.GetString("SqlDataSource2.ResultSchemaSerializable")
        '
        'rpt_Masroofat
        '
        Bands.AddRange(New DevExpress.XtraReports.UI.Band() {TopMargin, BottomMargin, Detail, PageHeader, ReportFooter})
        ComponentStorage.AddRange(New ComponentModel.IComponent() {SqlDataSource2})
        DataMember = "GetExpenseSummary"
        DataSource = SqlDataSource2
        Dpi = 254.0!
        Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Margins = New DevExpress.Drawing.DXMargins(82.0!, 37.0!, 26.45833!, 21.16667!)
        PageHeight = 2794
        PageWidth = 2159
        ParameterPanelLayoutItems.AddRange(New DevExpress.XtraReports.Parameters.ParameterPanelLayoutItem() {New DevExpress.XtraReports.Parameters.ParameterLayoutItem(CityId, DevExpress.XtraReports.Parameters.Orientation.Horizontal), New DevExpress.XtraReports.Parameters.ParameterLayoutItem(Startdate, DevExpress.XtraReports.Parameters.Orientation.Horizontal), New DevExpress.XtraReports.Parameters.ParameterLayoutItem(EndDate, DevExpress.XtraReports.Parameters.Orientation.Horizontal)})
        Parameters.AddRange(New DevExpress.XtraReports.Parameters.Parameter() {CityId, Startdate, EndDate})
        ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        RightToLeft = DevExpress.XtraReports.UI.RightToLeft.Yes
        RightToLeftLayout = DevExpress.XtraReports.UI.RightToLeftLayout.Yes
        ShowPrintMarginsWarning = False
        SnapGridSize = 25.0!
        Version = "24.1"
        XrWatermark1.Id = "Watermark1"
        Watermarks.AddRange(New DevExpress.XtraPrinting.Drawing.Watermark() {XrWatermark1})
        CType(XrTable2, ComponentModel.ISupportInitialize).EndInit()
        CType(XrTable1, ComponentModel.ISupportInitialize).EndInit()
        CType(XrTable3, ComponentModel.ISupportInitialize).EndInit()
        CType(Me, ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents CityId As DevExpress.XtraReports.Parameters.Parameter
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Startdate As DevExpress.XtraReports.Parameters.Parameter
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrTable3 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents EndDate As DevExpress.XtraReports.Parameters.Parameter
    Friend WithEvents SqlDataSource2 As DevExpress.DataAccess.Sql.SqlDataSource
End Class
