' Sends every locally stored expense record not yet marked uploaded to a remote PHP page, one HTTP
' GET per record, and flags each record once the server confirms it. The method first counts
' pending rows on the form's shared connection Conn, then reads them in exp_id order. For each row
' it builds a query string from the columns and parses the XML reply. If the row names a picture,
' that picture is sent through UploadPic, and the result decides whether the local row is updated.
' Rows are spaced by a half-second pause with message pumping so the form keeps repainting.
Imports System.Data.SqlClient
Imports SelvaVan.RoomListWRP
Imports DevExpress.XtraEditors
Imports System.Net
Imports System.Xml
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraGrid.Columns
Imports System.Resources
Imports DevExpress.XtraBars

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Sends each unsynced h_expense row to the server as one GET request, then marks it uploaded
    ''' only when the server answers "success" and its picture, if any, was sent. Any error outside
    ''' the per-row handler is swallowed, so nothing is uploaded and no message appears.
    ''' </summary>
    Private Sub Upload_Expense()
        Try
            Dim s1 As String = ""
            Dim s2 As String = ""
            Dim sSQL As String
            Dim pendingCount As UInteger

            ' Conn is opened only when not already open and is not closed at the end, so the
            ' reader and the update command below both run on it.
            If Conn.State <> ConnectionState.Open Then Conn.Open()
            pendingCount = 0
            Try
                Using cmd = New SqlCommand("Select count(*) from h_expense where  " _
                                      & "b_uploaded=0 or b_uploaded is null", Conn)
                    ' If this count query throws, the error is logged, pendingCount stays 0 and the whole
                    ' upload is skipped for this run.
                    pendingCount = cmd.ExecuteScalar()
                End Using
            Catch ex As Exception
                WriteLog(ex.Message)
            End Try

            ' The Integer from ExecuteScalar is converted to UInteger on assignment; zero pending
            ' rows skips everything below.
            If pendingCount > 0 Then
                ' A NULL b_uploaded counts as pending just like 0, and rows are sent in ascending
                ' exp_id.
                Dim sql As String = "Select * from h_expense where  " _
                                      & "b_uploaded=0 or b_uploaded is null order by exp_id "

                Using cmd1 As New SqlCommand(sql, Conn)
                Dim c = Conn.ConnectionString
                Using dr As SqlDataReader = cmd1.ExecuteReader

                If dr.HasRows Then
                    While dr.Read
                        ' Each row has its own Try, so an error on one record shows a message box
                        ' and the loop goes on with the next record.
                        Try
                            Dim s = ""
                            Dim s4 As String
                            Dim exp_id As String = ""
                            Dim exp_vatpercent = ""
                            Dim exp_no As String = ""
                            Dim exp_non As String = ""
                            Dim exp_date As String = "0000-00-00 00:00:00"
                            Dim exp_desc As String = ""
                            Dim expcat_id As String = ""
                            Dim expcat_id2 As String = ""
                            Dim exp_amt As String = ""
                            Dim exp_vatamt = ""
                            Dim wh_id As String = ""
                            Dim u_id As String = ""
                            Dim u_name As String = ""
                            Dim u_datetime As String = ""
                            Dim uE_ID As String = ""
                            Dim ue_name As String = ""
                            Dim ue_datetime = ""
                            Dim exp_receipt As String = ""
                            Dim b_uploaded As String = ""
                            Dim exp_withvat As String = ""
                            Dim exp_sup_name As String = ""
                            Dim exp_invno As String = ""
                            Dim exp_vatnum As String = ""
                            ' Each IIf maps DBNull to a default string. Both branches are always
                            ' evaluated, which does no harm here because reading the column only
                            ' returns DBNull. The Object result is converted to String on
                            ' assignment.
                            exp_id = IIf(IsDBNull(dr("exp_id")), "", dr("exp_id"))
                            exp_vatpercent = IIf(IsDBNull(dr("exp_vatpercent")), "", dr("exp_vatpercent"))
                            exp_no = IIf(IsDBNull(dr("exp_no")), "", dr("exp_no"))
                            exp_non = IIf(IsDBNull(dr("exp_Non")), "", dr("exp_Non"))
                            ' exp_date has no DBNull check, so a NULL date makes CDate throw and
                            ' the row is reported by the per-row catch. Month 3 formats as "03",
                            ' so the value is always yyyy-MM-dd.
                            exp_date = CDate(dr("exp_date")).Year.ToString & "-" _
                                           & Format(CDate(dr("exp_date")).Month, "00") & "-" _
                                           & Format(CDate(dr("exp_date")).Day, "00")
                            ' s starts the query string, and the local exp_id is sent under the
                            ' parameter name exp_id2.
                            s = "exp_id2=" & exp_id & "&exp_vatpercent=" & exp_vatpercent & "&exp_no=" & exp_no & "&exp_non=" & exp_non & "&exp_date=" & exp_date

                            exp_desc = IIf(IsDBNull(dr("exp_desc")), "", dr("exp_desc"))
                            expcat_id = IIf(IsDBNull(dr("expcat_id")), "", dr("expcat_id"))
                            expcat_id2 = IIf(IsDBNull(dr("expcat_id2")), "", dr("expcat_id2"))
                            exp_amt = IIf(IsDBNull(dr("exp_amt")), "", dr("exp_amt"))
                            exp_vatamt = IIf(IsDBNull(dr("exp_vatamt")), "", dr("exp_vatamt"))
                            wh_id = IIf(IsDBNull(dr("wh_id")), "", dr("wh_id"))
                            ' s2 is declared outside the loop but rebuilt for every row. Here only
                            ' exp_desc is escaped; the ids and amounts go in as raw text.
                            s2 = "&exp_desc=" & Uri.EscapeDataString(exp_desc) & "&expcat_id=" & expcat_id & "&exp_amt=" & exp_amt & "&exp_vatamt=" & exp_vatamt & "&wh_id=" & wh_id
                            u_id = IIf(IsDBNull(dr("u_ID")), "", dr("u_ID"))
                            u_name = IIf(IsDBNull(dr("u_Name")), "", dr("u_Name"))
                            exp_receipt = IIf(IsDBNull(dr("exp_receipt")), "", dr("exp_receipt"))
                            ' A NULL flag is sent as "0".
                            b_uploaded = IIf(IsDBNull(dr("b_uploaded")), "0", dr("b_uploaded"))
                            ' A missing creation time is sent as the literal text "Null", while a
                            ' missing edit time (below) is sent as a zeroed timestamp.
                            u_datetime = "Null"
                            If Not IsDBNull(dr("u_datetime")) Then

                                ' This builds yyyy-MM-dd HH:mm:ss by hand; for example, hour 9,
                                ' minute 5, second 0 gives "09:05:00".
                                u_datetime = CDate(dr("u_datetime")).Year.ToString & "-" _
                                           & Format(CDate(dr("u_datetime")).Month, "00") & "-" _
                                           & Format(CDate(dr("u_datetime")).Day, "00") & " " _
                                       & Format(CDate(dr("u_datetime")).Hour, "00") & ":" _
                                           & Format(CDate(dr("u_datetime")).Minute, "00") & ":" _
                                           & Format(CDate(dr("u_datetime")).Second, "00")
                            End If

                            ' The editor id defaults to "0", unlike u_id, which defaults to an
                            ' empty string.
                            uE_ID = IIf(IsDBNull(dr("uE_ID")), "0", dr("uE_ID"))
                            s4 = "&u_id=" & u_id & "&u_name=" & Uri.EscapeDataString(u_name) & "&u_datetime=" & u_datetime & "&ue_id=" & uE_ID
                            ue_name = IIf(IsDBNull(dr("ue_Name")), "", dr("ue_Name"))

                            ue_datetime = "0000-00-00 00:00:00"
                            If Not IsDBNull(dr("ue_datetime")) Then
                                ue_datetime = CDate(dr("ue_datetime")).Year.ToString & "-" _
                                           & Format(CDate(dr("ue_datetime")).Month, "00") & "-" _
                                           & Format(CDate(dr("ue_datetime")).Day, "00") & " " _
                                       & Format(CDate(dr("ue_datetime")).Hour, "00") & ":" _
                                           & Format(CDate(dr("ue_datetime")).Minute, "00") & ":" _
                                           & Format(CDate(dr("ue_datetime")).Second, "00")
                            End If

                            s4 += "&ue_name=" & Uri.EscapeDataString(ue_name.Trim) & "&ue_datetime=" & ue_datetime & "&exp_image="
                            ' exp_image goes into the URL unescaped. ToString turns DBNull into an
                            ' empty string for wh_id_external and expcat_id2.
                            s4 += dr("exp_image") + "&wh_id_external=" + dr("wh_id_external").ToString + "&expcat_id2=" + dr("expcat_id2").ToString
                            exp_withvat = IIf(IsDBNull(dr("exp_withvat")), "", dr("exp_withvat"))
                            exp_sup_name = IIf(IsDBNull(dr("Exp_sup_name")), "", dr("Exp_sup_name"))
                            exp_invno = IIf(IsDBNull(dr("exp_invno")), "", dr("exp_invno"))
                            exp_vatnum = IIf(IsDBNull(dr("exp_vatnum")), "", dr("exp_vatnum"))
                            s4 += "&exp_withvat=" & exp_withvat.ToString + "&exp_sup_name=" & Uri.EscapeDataString(exp_sup_name.ToString) + "&exp_invno=" & exp_invno.ToString + "&exp_vatnum=" & exp_vatnum.ToString
                            s4 += "&exp_receipt=" & exp_receipt & "&gversion=" & gVersion.ToString & "&b_uploaded=" & b_uploaded
                            ' The full query is s (id, VAT percent, numbers, date) followed by s2
                            ' (description, category, amounts, warehouse) and s4 (users, image,
                            ' VAT details, receipt, version, flag).
                            s += s2 & s4
                            ' Description, supplier and user names are fully escaped; in the other
                            ' fields only '#' is escaped. An unescaped '#' would start a URL
                            ' fragment and cut off every field after it.
                            s = s.Replace("#", "%23")
                            Dim document = New XmlDocument
                            ' The page name is appended with no separator, so Address_srvr must
                            ' already end with the path slash.
                            Dim url = Address_srvr & "expense_xmladd.php?" & s
                            Using client = New WebClient
                                ' DownloadString blocks the UI thread until the server answers. A
                                ' reply that is not XML makes LoadXml throw into the per-row
                                ' catch, and the row stays pending.
                                document.LoadXml(client.DownloadString(url))
                            End Using
                            Dim table = document.GetElementsByTagName("expenses")

                            Dim picUploaded As Boolean = True
                            ' The picture path is the image folder under the startup path plus the
                            ' stored file name. It is sent only after the record request has
                            ' returned, and the one result is reused for every expenses element.
                            If dr("exp_image").ToString.Length > 0 Then picUploaded = UploadPic(Application.StartupPath & "\image\" & dr("exp_image"))
                            For Each row As XmlNode In table
                                ' If an expenses element has no expense descendant,
                                ' SelectSingleNode returns Nothing and reading InnerText throws
                                ' into the per-row catch.
                                Dim status = row.SelectSingleNode("descendant::expense").InnerText
                                ' Only "success" with the picture, if any, sent marks the row. A "fail" reply, a
                                ' failed picture or a reply with no expenses element leaves it pending.
                                If status = "success" AndAlso picUploaded Then
                                    ' The row is matched by its exp_id parameter, and the upload
                                    ' time is stored as the current local time.
                                    Dim updateSql As String = "update h_expense set b_uploaded=1, exp_uploadedat=@exp_uploadedat  where exp_id=@exp_id"
                                    Dim updateCmd As New SqlCommand(updateSql, Conn)
                                    ' The Value set afterwards replaces the argument given to
                                    ' AddWithValue, so the parameter carries Date.Now.
                                    updateCmd.Parameters.AddWithValue("@exp_uploadedat", SqlDbType.Int).Value = Date.Now
                                    updateCmd.Parameters.AddWithValue("@exp_id", exp_id.ToString)
                                    Dim i = updateCmd.ExecuteNonQuery()
                                ElseIf status = "fail" Then
                                End If
                            Next

                        Catch ex As Exception
                            ' The full exception text, including the stack trace, is shown, and
                            ' the dialog blocks until it is dismissed.
                            MessageBox.Show(ex.ToString)
                        End Try
                        ' Each row waits half a second, then DoEvents processes pending window
                        ' messages so the form stays responsive. For example, 20 pending rows add
                        ' at least 10 seconds to the run.
                        System.Threading.Thread.Sleep(500)
                        Application.DoEvents()
                    End While
                End If
                End Using
                End Using
            Else
            End If


        Catch ex As Exception

        End Try
    End Sub
End Class
