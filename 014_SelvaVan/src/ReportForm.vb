' Shows a Crystal Reports file in a viewer form. The report's parameters are built from receipt or
' refund rows read through the shared connection `Conn`. The constructor stores the report file
' name and record id. `Load` reads the amounts and numbers that the named report needs, turns the
' amount into words and hands every parameter to the viewer. It then calls `SetDb`, which loads
' the report, points each table at the configured server and can export it to PDF. The loaded
' document is kept in `oReportDoc` so that closing or disposing the form releases it.
Imports System.Data
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports SelvaVan.GlobalModule
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Drawing

Public Class ReportForm
    Public Property ReportName As String
    ''' <summary>
    ''' Record id used as `b_id` for the booking contract, as `r_id` for receipts and refunds, and
    ''' passed to every report as the "id" parameter.
    ''' </summary>
    Public Property QuotId As Integer
    Public Property mReceiptID As UInteger
    Dim rptDT As New DataTable
    ''' <summary>
    ''' Set by `SetDb` and released by `ReleaseReport`; it is Nothing until `SetDb` runs and again
    ''' after release.
    ''' </summary>
    Private oReportDoc As ReportDocument

    Private Sub ReportForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Icon = New System.Drawing.Icon(gIconFile)
        Catch ex As Exception

        End Try
        ' The form caption comes from a setting, not from the report name.
        Me.Text = My.Settings.ProductVersion
        Dim pflds As New ParameterFields
        Dim pfld1 As New ParameterField
        Dim pVal1 As New ParameterDiscreteValue

        Dim pfld5 As New ParameterField
        Dim pVal5 As New ParameterDiscreteValue

        Dim pfld11 As New ParameterField
        Dim pVal11 As New ParameterDiscreteValue

        Dim pfld12 As New ParameterField
        Dim pVal12 As New ParameterDiscreteValue

        Dim pfld13 As New ParameterField
        Dim pVal13 As New ParameterDiscreteValue

        Dim pfld14 As New ParameterField
        Dim pVal14 As New ParameterDiscreteValue

        ' These defaults reach the report unchanged when no row is found or a query throws, so the
        ' amounts show 0 and the numbers show a single space.
        Dim rsAmt As Decimal = 0
        Dim insAmt As Decimal = 0
        Dim rsnum As String = " "
        Dim insNum As String = " "

        ' The name is compared in lower case, so the file name's casing does not matter.
        If ReportName.ToLower = "arbookingcontractmh.rpt" Then
            Try
                ' Ordering by `r_id` and reading only one row takes the lowest `r_id` of type R or
                ' O, so later receipts for the same booking are ignored.
                Dim strSQL As String = "select receipt_no, total_received from h_receipts where (receipt_type = 'R' or receipt_type = 'O' )  and b_id=@id order by r_id"
                Using cmd As New SqlCommand(strSQL, Conn)
                    cmd.Parameters.AddWithValue("@id", QuotId)
                    Using drd As SqlDataReader = cmd.ExecuteReader()
                        ' `HasRows` reports whether the query returned any row, so the fields are
                        ' read only after `Read` has moved onto the first one.
                        drd.Read()
                        If drd.HasRows Then
                            ' The amount is converted to an invariant-culture string and then
                            ' passed through `Val`, which reads leading digits and a dot. For
                            ' example, 1250.50 becomes "1250.50" and then 1250.5 whatever the
                            ' machine's decimal separator is.
                            rsAmt = Val(Convert.ToString(drd("total_received"), System.Globalization.CultureInfo.InvariantCulture))
                            rsnum = drd("receipt_no").ToString
                        End If
                    End Using
                End Using
            Catch ex As Exception
            End Try

            Try
                Dim strSQL As String = "select receipt_no, total_received from h_receipts where receipt_type = 'I' and b_id=@id order by r_id"
                Using cmd As New SqlCommand(strSQL, Conn)
                    cmd.Parameters.AddWithValue("@id", QuotId)
                    Using drd As SqlDataReader = cmd.ExecuteReader()
                        drd.Read()
                        If drd.HasRows Then
                            insAmt = Val(Convert.ToString(drd("total_received"), System.Globalization.CultureInfo.InvariantCulture))
                            insNum = drd("receipt_no").ToString
                        End If
                    End Using
                End Using
            Catch ex As Exception
            End Try


            Dim pfldcust1 As New ParameterField
            Dim pValcust1 As New ParameterDiscreteValue

            Dim pfldcust5 As New ParameterField
            Dim pValcust5 As New ParameterDiscreteValue

            Dim pfldcust11 As New ParameterField
            Dim pValcust11 As New ParameterDiscreteValue
            Dim pfldcust12 As New ParameterField
            Dim pValcust12 As New ParameterDiscreteValue

            pfldcust1.ParameterFieldName = "pRcptAmt"
            pValcust1.Value = rsAmt
            pfldcust1.CurrentValues.Add(pValcust1)
            pflds.Add(pfldcust1)

            pfldcust5.ParameterFieldName = "pInsAmt"
            pValcust5.Value = insAmt
            pfldcust5.CurrentValues.Add(pValcust5)
            pflds.Add(pfldcust5)

            pfldcust11.ParameterFieldName = "pRcptNum"
            pValcust11.Value = rsnum
            pfldcust11.CurrentValues.Add(pValcust11)
            pflds.Add(pfldcust11)

            pfldcust12.ParameterFieldName = "pInsNum"
            pValcust12.Value = insNum
            pfldcust12.CurrentValues.Add(pValcust12)
            pflds.Add(pfldcust12)
        End If

        ' Added for every report, whichever branch ran.
        pfld1.ParameterFieldName = "id"
        pVal1.Value = QuotId
        pfld1.CurrentValues.Add(pVal1)
        pflds.Add(pfld1)

        ' For receipt reports the id is the receipt's own `r_id`, and its total replaces the
        ' default amount that is converted to words below.
        If ReportName.ToLower = "arreceipt.rpt" Or ReportName.ToLower = "arreceipt2.rpt" Then
            Try
                Dim strSQL As String = "select receipt_no, total_received from h_receipts where r_id=@id"
                Using cmd As New SqlCommand(strSQL, Conn)
                    cmd.Parameters.AddWithValue("@id", QuotId)
                    Using drd As SqlDataReader = cmd.ExecuteReader()
                        drd.Read()
                        If drd.HasRows Then
                            rsAmt = Val(Convert.ToString(drd("total_received"), System.Globalization.CultureInfo.InvariantCulture))
                            rsnum = drd("receipt_no").ToString
                        End If
                    End Using
                End Using
            Catch ex As Exception
            End Try
        End If
        ' Same lookup for refund reports, read from the refunds table.
        If ReportName.ToLower = "arrefund.rpt" Then
            Try
                Dim strSQL As String = "select receipt_no, total_received from h_refunds where r_id=@id"
                Using cmd As New SqlCommand(strSQL, Conn)
                    cmd.Parameters.AddWithValue("@id", QuotId)
                    Using drd As SqlDataReader = cmd.ExecuteReader()
                        drd.Read()
                        If drd.HasRows Then
                            rsAmt = Val(Convert.ToString(drd("total_received"), System.Globalization.CultureInfo.InvariantCulture))
                            rsnum = drd("receipt_no").ToString
                        End If
                    End Using
                End Using
            Catch ex As Exception
            End Try
        End If

        ' Both word forms come from `rsAmt`, so a report matched by none of the branches above
        ' gets the words for 0. The last two arguments are the only difference between the two
        ' calls.
        gNumToWord = NumToWord(rsAmt, 2, 0)
        gNumToWord2 = NumToWord(rsAmt, 2, 1)

        pfld5.ParameterFieldName = "pNumToWord"
        pVal5.Value = gNumToWord
        pfld5.CurrentValues.Add(pVal5)
        pflds.Add(pfld5)

        pfld11.ParameterFieldName = "pNumToWord2"
        pVal11.Value = gNumToWord2
        pfld11.CurrentValues.Add(pVal11)
        pflds.Add(pfld11)

        ' The header is always sent empty, while the footer and logo come from settings.
        pfld12.ParameterFieldName = "Header"
        pVal12.Value = ""
        pfld12.CurrentValues.Add(pVal12)
        pflds.Add(pfld12)

        pfld13.ParameterFieldName = "Footer"
        pVal13.Value = My.Settings.FooterText
        pfld13.CurrentValues.Add(pVal13)
        pflds.Add(pfld13)

        pfld14.ParameterFieldName = "LogoUrl"
        pVal14.Value = My.Settings.Logo
        pfld14.CurrentValues.Add(pVal14)
        pflds.Add(pfld14)

        ' The parameters are attached to the viewer before `SetDb` gives it the report source.
        CrystalReportViewer1.ParameterFieldInfo = pflds
        SetDb()
        ' The `Myrec` setting is cleared after each load.
        My.Settings.Myrec = ""
    End Sub

    ''' <summary>
    ''' Stores the report name and id before `Load` runs, since `Load` depends on both.
    ''' </summary>
    Public Sub New(rptName As String, quotationId As Integer)
        InitializeComponent()
        Me.ReportName = rptName
        Me.QuotId = quotationId
    End Sub
    ''' <summary>
    ''' Handles both `FormClosed` and `Disposed`; clearing the field makes the second of these calls
    ''' do nothing.
    ''' </summary>
    Private Sub ReleaseReport(sender As Object, e As EventArgs) Handles Me.FormClosed, Me.Disposed
        If oReportDoc IsNot Nothing Then
            oReportDoc.Close()
            oReportDoc.Dispose()
            oReportDoc = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Any failure in loading, logon or verification is shown in a message box, and the viewer is
    ''' then left without this report.
    ''' </summary>
    Public Sub SetDb()
        Try
            Dim oReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            oReportDoc = oReport
            ' The report file is expected beside the executable.
            oReport.Load(Application.StartupPath & "\" & ReportName)
            Dim oConInf As New CrystalDecisions.Shared.ConnectionInfo
            oConInf.ServerName = My.Settings.XServer
            oConInf.DatabaseName = My.Settings.XDatabase
            oConInf.UserID = My.Settings.XUserID
            oConInf.Password = My.Settings.XPassword
            ' Each table in the main report gets the same server, database, user and password from
            ' settings, so the report reads from the configured database rather than the one saved
            ' in the file.
            For Each oTable As Table In oReport.Database.Tables
                Dim oTableLogOnInfo As TableLogOnInfo
                oTableLogOnInfo = oTable.LogOnInfo
                oTable.LogOnInfo.ConnectionInfo = oConInf
                oTable.ApplyLogOnInfo(oTable.LogOnInfo)
            Next
            Dim subTable As Table
            ' Subreports hold their own table lists, so they need the same logon applied
            ' separately.
            For Each oRpt As ReportDocument In oReport.Subreports
                For Each subTable In oRpt.Database.Tables
                    subTable.LogOnInfo.ConnectionInfo = oConInf
                    subTable.ApplyLogOnInfo(subTable.LogOnInfo)
                Next
            Next

            oReport.VerifyDatabase()
            oReport.PrintOptions.PaperOrientation = CrystalDecisions.Shared.PaperOrientation.Portrait

            Dim pdDoc As New System.Drawing.Printing.PrintDocument
            ' Paper sizes are read from one fixed printer name. If that printer is absent or has
            ' no paper named "BEBA", the report keeps its own paper size.
            pdDoc.PrinterSettings.PrinterName = "EPSON LQ-690 ESC/P2"
            For i As Integer = 0 To pdDoc.PrinterSettings.PaperSizes.Count - 1
                If pdDoc.PrinterSettings.PaperSizes.Item(i).PaperName <> "BEBA" Then Continue For
                ' The paper's numeric kind is read from the private "kind" field of the
                ' `PaperSize` object through reflection. That raw number is then cast to the
                ' Crystal paper size enum.
                Dim kind As Integer = CInt(pdDoc.PrinterSettings.PaperSizes.Item(i).GetType().
                                          GetField("kind", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                          GetValue(pdDoc.PrinterSettings.PaperSizes.Item(i)))
                oReport.PrintOptions.PaperSize = CType(kind, CrystalDecisions.Shared.PaperSize)
                Exit For
            Next

            CrystalReportViewer1.ReportSource = oReport
            oReport.Refresh()
            Try
                ' When the global flag is 1 the report is exported to a PDF file in the PDF folder
                ' under the startup path. The file name takes the time of day, so a second export
                ' in the same second overwrites the first.
                If gPDFprint = 1 Then
                    Dim MyPdfFile As String = Application.StartupPath & "\PDF\PDFoutput" & Format(Now, "hhmmss") & ".pdf"
                    Dim oDiskOpt As New CrystalDecisions.Shared.DiskFileDestinationOptions
                    Dim oPdfOpt As New CrystalDecisions.Shared.PdfRtfWordFormatOptions
                    oDiskOpt.DiskFileName = MyPdfFile
                    With oReport.ExportOptions
                        .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                        .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.PortableDocFormat
                        .DestinationOptions = oDiskOpt
                        .FormatOptions = oPdfOpt
                    End With
                    Application.DoEvents()
                    oReport.Export()
                    ' Opens the file with whatever program the system associates with PDF. The
                    ' form is then hidden and disposed, which also releases the report document.
                    System.Diagnostics.Process.Start(MyPdfFile)
                    Me.Hide()
                    Me.Dispose()
                Else
                    ' Any value other than 1 is reset to 0.
                    gPDFprint = 0
                End If

            Catch ex As Exception
            End Try

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' A variant that loads from the report-path setting and sets only the server name, taken from
    ''' the database-path setting. It also copies that connection into the viewer's own logon list.
    ''' It refreshes before assigning the viewer source, and reports errors in a message box.
    ''' </summary>
    Private Sub XSetDb()
        Try
            Dim oReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            oReport.Load(My.Settings.ReportPath & ReportName)
            Dim oConInf As New CrystalDecisions.Shared.ConnectionInfo
            oConInf.ServerName = My.Settings.DbPathName
            For Each oTable As Table In oReport.Database.Tables
                oTable.LogOnInfo.ConnectionInfo = oConInf
                oTable.ApplyLogOnInfo(oTable.LogOnInfo)
            Next
            Dim subTable As Table
            For Each oRpt As ReportDocument In oReport.Subreports
                For Each subTable In oRpt.Database.Tables
                    subTable.LogOnInfo.ConnectionInfo = oConInf
                    subTable.ApplyLogOnInfo(subTable.LogOnInfo)
                Next
            Next
            If CrystalReportViewer1.LogOnInfo IsNot Nothing Then
                Dim tableLogonInfos As Global.CrystalDecisions.Shared.TableLogOnInfos = CrystalReportViewer1.LogOnInfo
                Dim tableLogonInfo As Global.CrystalDecisions.Shared.TableLogOnInfo
                For Each tableLogonInfo In tableLogonInfos
                    tableLogonInfo.ConnectionInfo = oConInf
                Next
            End If
            oReport.VerifyDatabase()
            oReport.Refresh()
            CrystalReportViewer1.ReportSource = oReport
            Me.CrystalReportViewer1.Refresh()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
