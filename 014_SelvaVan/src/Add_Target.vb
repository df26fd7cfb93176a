' Edits one monthly sales target in h_target and shows the net amount received for the chosen
' month. On load and whenever the month editor changes, the month is cut back to its first day,
' DateTimePicker1 and DateTimePicker2 are set to that month's first and last days, and
' Load_TargetGot sums receipts minus refunds over that range into txtTargetgot. btnSave_Click
' checks the required fields, refuses a second row for the same month when inserting, and hands
' parallel name and value arrays to clsWork.SaveData. GetData and FillTexts bind the fields to the
' stored target rows when a caller uses them.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Public Class Add_Target
    Dim dv As New DataView
    Dim cur As CurrencyManager
    Dim MDC As New clsWork
    Public Property CloseForm As Boolean

    Private Sub Add_Target_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FromDate_DTP.EditValue = DateTime.Now
        ' Keeps only year and month, so the 17th of a month becomes the 1st.
        FromDate_DTP.EditValue = New DateTime(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1)

        DateTimePicker1.Value = New DateTime(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1)


        ' The first of next month minus one day is the last day of this month, for example 1 Feb
        ' gives 1 Mar and then 28 or 29 Feb.
        DateTimePicker2.Value = New DateTime(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1).AddMonths(1).AddDays(-1)

        MaximizeBox = False
        Try
            ' If the icon cannot be loaded, the error is ignored and the form keeps its default
            ' icon.
            Me.Icon = New Icon(gIconFile)
        Catch ex As System.Exception
        End Try

        Load_TargetGot()
    End Sub

    Private Sub Load_TargetGot()
        ' Each receipt adds its total minus VAT and lodging tax, and each refund adds the negative
        ' of the same. A receipt of 1000 with 150 VAT and 50 tax gives 800, and a refund of 200
        ' with 30 and 10 gives -160, so the net is 640.
        Dim sSQL As String = " select sum(x) as x 
           from (
                 SELECT       sum(total_received-vat_amount-lodgingtaxamount-0)  as x  
                FROM h_receipts where receipt_date BETWEEN  @date_from and @date_to
                union all 
                 SELECT       sum(0-total_received+vat_amount+lodgingtaxamount)  as x  
                FROM h_refunds where receipt_date BETWEEN  @date_from and @date_to
               )
          as x"
        Dim res As Decimal = 0D
        Using cmd As New SqlCommand(sSQL, Conn)
            cmd.Parameters.AddWithValue("@date_from", DateTimePicker1.Value.Date)
            cmd.Parameters.AddWithValue("@date_to", DateTimePicker2.Value.Date)
            If Conn.State <> ConnectionState.Open Then
                Conn.Open()
            End If
            ' SUM over no rows is NULL, which is shown as 0. Otherwise the query runs again to
            ' read the value.
            If cmd.ExecuteScalar Is DBNull.Value Then
                txtTargetgot.Text = 0
                Exit Sub
            End If
            res = cmd.ExecuteScalar
        End Using

        txtTargetgot.Text = res
    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim sSQL As String = ""
        ' Checks stop at the first empty field and flag it in the error provider. The TextChanged
        ' handlers clear that flag once text is typed.
        If txtTarget.Text = "" Then
            Err.SetError(txtTarget, " المستهدف مطلوب")
            Exit Sub
        End If
        If txtMax.Text = "" Then
            Err.SetError(txtMax, " أقصى نسبة مطلوبة")
            Exit Sub
        End If
        If txtMin.Text = "" Then
            Err.SetError(txtMin, " أقل نسبة مطلوبة")
            Exit Sub
        End If
        Dim Cmd As New SqlCommand
        If Conn.State <> ConnectionState.Open Then
            OpenConn()
        End If
        Cmd.Connection = Conn
        ' An empty txtID means a new row. A filled one updates the row with that target_id.
        If txtID.Text = "" Then
            If Not String.IsNullOrEmpty(FromDate_DTP.Text) Then
                Cmd.CommandText = "Select count(*) from h_target where target_date = @target_date"
                Cmd.Parameters.AddWithValue("@target_date", CDate(FromDate_DTP.EditValue).Date)
                ' Only inserts check for an existing row for the same month start. Updates can
                ' change the month without this check.
                If Cmd.ExecuteScalar > 0 Then
                    XtraMessageBox.Show(IIf(gLang = "ar", "هذا الشهر تم تسجيله مسبقاً بالفعل ", "This Date Already exist"))
                    CloseForm = False
                    Exit Sub
                End If
            End If
            ' done is always stored as 0 on insert, and wh_id and city_id come from the session
            ' globals, not from the text boxes.
            sSQL = "INSERT INTO h_target (target_num, target_date, min_percent, max_percent,target_got, done, wh_id, city_id) VALUES (@target_num, @target_date, @min_percent, @max_percent, @target_got, " & 0 & ", " & gWh_ID & ", " & gcity_id & ") "
        Else
            sSQL = "UPDATE h_target SET target_num=@target_num, target_date=@target_date, min_percent=@min_percent, max_percent=@max_percent, target_got=@target_got WHERE target_id=" & txtID.Text
        End If

        ' Names and values are matched by position, so both arrays must stay in the same order.
        Dim ParamNames() As String = {"@target_num", "@target_date", "@min_percent", "@max_percent", "@target_got", "@done", "@wh_id", "@city_id"}
        ' The date is sent as yyyy-MM-dd text in the invariant culture. Val turns an empty txtDone
        ' into 0.
        Dim ParamValues() As String = {txtTarget.Text, [Format](CDate(FromDate_DTP.EditValue).ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture), ""), txtMin.Text, txtMax.Text, txtTargetgot.Text, Val(txtDone.Text), txtWh_id.Text, txtCity_id.Text}

        Try
            If MDC.SaveData(sSQL, ParamNames, ParamValues) = True Then
                XtraMessageBox.Show(" تم الحفظ بنجاح")
            Else
                XtraMessageBox.Show("خطأ في الحفظ")
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error")
        End Try

        ' The form closes after any save attempt, failed ones included. It does not close when
        ' validation or the duplicate check exits early.
        Me.Close()
    End Sub

    Public Sub GetData()
        dv = New DataView
        dv = MDC.FillDataview("SELECT * FROM h_target ORDER BY target_id", "0")
        ' The currency manager tracks the current row of the view for the bindings added in
        ' FillTexts.
        cur = Me.BindingContext(dv)
        If cur.Count > 0 Then
            FillTexts()
        End If
    End Sub

    Public Sub FillTexts()
        ' txtID is copied from the current row once rather than bound, so it does not follow later
        ' position changes.
        txtID.Text = cur.Current("target_id")
        txtTarget.DataBindings.Add("text", dv, "target_num")
        FromDate_DTP.DataBindings.Add("text", dv, "target_date")
        txtMin.DataBindings.Add("text", dv, "min_percent")
        txtMax.DataBindings.Add("text", dv, "max_percent")
    End Sub

    Private Sub txtMax_TextChanged(sender As Object, e As EventArgs) Handles txtMax.TextChanged
        If txtMax.Text <> "" Then
            Err.SetError(txtMax, "")
        End If

    End Sub

    Private Sub txtMin_TextChanged(sender As Object, e As EventArgs) Handles txtMin.TextChanged
        If txtMin.Text <> "" Then
            Err.SetError(txtMin, "")
        End If

    End Sub
    Private Sub txtTarget_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTarget.KeyPress

        ' Only backspace (8) and the digits 0–9 (48–57) get through, so decimal points and minus
        ' signs cannot be typed.
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If

        End If

    End Sub
    Private Sub txtMax_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMax.KeyPress

        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If

        End If

    End Sub

    Private Sub txtMin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMin.KeyPress

        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If

        End If

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub txtTarget_TextChanged(sender As Object, e As EventArgs) Handles txtTarget.TextChanged
        If txtTarget.Text <> "" Then
            Err.SetError(txtTarget, "")
        End If
    End Sub

    Private Sub FromDate_DTP_EditValueChanged(sender As Object, e As EventArgs) Handles FromDate_DTP.EditValueChanged
        ' Non-date values leave the range as it was. The total is still reloaded for that old
        ' range.
        If IsDate(FromDate_DTP.EditValue) Then
            Dim d As Date = CDate(FromDate_DTP.EditValue)
            DateTimePicker1.Value = New DateTime(d.Year, d.Month, 1)
            DateTimePicker2.Value = New DateTime(d.Year, d.Month, 1).AddMonths(1).AddDays(-1)
        End If
        Load_TargetGot()
    End Sub
End Class
