' Shows a read-only lookup grid of company records from the h_customerCompany table and hands the
' clicked company back to the caller through public string fields. Loading the form fills the grid
' once. A row click copies the focused row's columns into those fields, sets Selected and closes
' the form. The caller reads the fields after the form closes and can use Selected to tell whether
' a row click happened.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Public Class CompanyPopulate_FORM
    ''' <summary>
    ''' These public fields are the form's output. Each receives the matching column of the clicked
    ''' row as text, and each keeps its earlier value until a row click sets it.
    ''' </summary>
    Public txtTaxRecord As String
    Public txtCityName As String
    Public txtBuildingNumber As String
    Public txtStreetName As String
    Public txtPostalCode As String
    Public txtCRN As String
    Public txtPlotIdentification As String
    Public txtCitySubdivisionName As String
    Public txtCountrySubEntity As String
    Public txtCountryCode As String
    Public txtRegistrationName As String
    Public txtPhone As String
    ''' <summary>
    ''' Set to True on any row click, before any cell is read. Nothing here sets it back to False.
    ''' </summary>
    Public Selected As Boolean

    Private Sub CompanyPopulate_FORM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call PopulateGrid("Search")
    End Sub

    Sub PopulateGrid(param1 As String)
        Dim con As New SqlCommand
        Dim ds As DataSet
        Dim dt As DataTable
        Dim companies As DataTable
        Dim DV As DataView
        Dim BS As New System.Windows.Forms.BindingSource

        Dim SDA As SqlDataAdapter
        Dim MyTables As DataTableCollection

        Dim SelectSQL As String = "SELECT CRN, StreetName, BuildingNumber, PlotIdentification, CitySubdivisionName, CityName, PostalCode, CountrySubEntity, CountryCode, RegistrationName, TaxRecord, Phone FROM h_customerCompany"
        ds = New DataSet
        MyTables = ds.Tables
        ' The shared connection Conn is reused when it is already open; otherwise OpenConn is
        ' called before the adapter uses it.
        If Conn.State = ConnectionState.Open Then
        Else
            Call OpenConn()
        End If
        con.Connection = Conn
        SDA = New SqlDataAdapter(SelectSQL, Conn)
        SDA.Fill(ds, "h_customerCompany")

        dt = ds.Tables("h_customerCompany")
        ' ToTable with True keeps only distinct rows across all twelve columns. Two identical
        ' company records therefore show as one line, while records that differ in any column,
        ' even a hidden one such as Phone, stay separate.
        companies = dt.DefaultView.ToTable(True, "CRN", "StreetName", "BuildingNumber", "PlotIdentification", "CitySubdivisionName", "CityName", "PostalCode", "CountrySubEntity", "CountryCode", "RegistrationName", "TaxRecord", "Phone")

        DV = New DataView(companies)

        BS.DataSource = DV
        Me.GridControl1.DataSource = DV
        Me.DGV1.OptionsView.ShowGroupPanel = False
        ' All columns stay in the view so that RowClick can read them, but only RegistrationName
        ' and TaxRecord remain visible, each with its own caption and width.
        Me.DGV1.Columns("CRN").Visible = False
        Me.DGV1.Columns("StreetName").Visible = False
        Me.DGV1.Columns("BuildingNumber").Visible = False
        Me.DGV1.Columns("PlotIdentification").Visible = False
        Me.DGV1.Columns("CitySubdivisionName").Visible = False
        Me.DGV1.Columns("CityName").Visible = False
        Me.DGV1.Columns("PostalCode").Visible = False
        Me.DGV1.Columns("CountrySubEntity").Visible = False
        Me.DGV1.Columns("CountryCode").Visible = False
        Me.DGV1.Columns("Phone").Visible = False
        Me.DGV1.Columns("RegistrationName").Caption = "الشركة"
        Me.DGV1.Columns("RegistrationName").Width = 200
        Me.DGV1.Columns("TaxRecord").Caption = "الرقم الضريبي"
        Me.DGV1.Columns("TaxRecord").Width = 110
        ' Every column is made non-editable, so the grid serves only for picking a row.
        For Each column As DevExpress.XtraGrid.Columns.GridColumn In DGV1.Columns
            column.OptionsColumn.AllowEdit = False
        Next

    End Sub

    Private Sub DGV1_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles DGV1.RowClick
        Dim SIRows As Integer()
        Selected = True

        SIRows = Me.DGV1.GetSelectedRows()
        For Each Element As Integer In SIRows
            ' Negative row handles are skipped. For any other selected row, the values come from
            ' the focused row, so several selected rows all write the same focused values.
            If Element < 0 Then
            Else
                ' If a cell value comes back as Nothing, ToString throws. The handler ends the
                ' copying at that point, and the remaining fields keep their earlier values.
                Try
                    Me.txtRegistrationName = Me.DGV1.GetFocusedRowCellValue("RegistrationName").ToString
                    Me.txtTaxRecord = Me.DGV1.GetFocusedRowCellValue("TaxRecord").ToString
                    Me.txtCityName = Me.DGV1.GetFocusedRowCellValue("CityName").ToString
                    Me.txtBuildingNumber = Me.DGV1.GetFocusedRowCellValue("BuildingNumber").ToString
                    Me.txtStreetName = Me.DGV1.GetFocusedRowCellValue("StreetName").ToString
                    Me.txtPostalCode = Me.DGV1.GetFocusedRowCellValue("PostalCode").ToString
                    Me.txtCountryCode = Me.DGV1.GetFocusedRowCellValue("CountryCode").ToString
                    Me.txtCountrySubEntity = Me.DGV1.GetFocusedRowCellValue("CountrySubEntity").ToString
                    Me.txtCitySubdivisionName = Me.DGV1.GetFocusedRowCellValue("CitySubdivisionName").ToString
                    Me.txtPlotIdentification = Me.DGV1.GetFocusedRowCellValue("PlotIdentification").ToString
                    Me.txtCRN = Me.DGV1.GetFocusedRowCellValue("CRN").ToString
                    Me.txtPhone = Me.DGV1.GetFocusedRowCellValue("Phone").ToString
                Catch ex As Exception
                End Try
            End If
        Next
        ' The form closes after every row click, whether or not any field was copied.
        Me.Close()
    End Sub
End Class
