' Runs a form that periodically pushes unsent local records to the cloud. On load it opens the
' shared SQL connection, makes sure the local PDF folder exists, and starts Timer1. Each tick
' counts rows still flagged b_uploaded=0 across five tables; if any exist it runs DoIt, which
' calls the six upload routines in a fixed order and advances PB1 after each one. The log lines go
' to ListBox1 through add_item. Timer1 is disabled while DoIt runs and is re-enabled on every exit
' path except a completed run, which disposes and closes the form.
Imports System.IO
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SyncUp
    Inherits DevExpress.XtraEditors.XtraForm

    Dim lCmd As New SqlCommand
    Dim lRdr As SqlDataReader
    ''' <summary>
    ''' DoIt goes ahead with uploading only when this equals 1 after it calls CheckNetConnection.
    ''' </summary>
    Public internet_conn As Integer = 0
    ''' <summary>
    ''' Created on load if it is missing, and deleted by Timer1_Tick after each upload run that had
    ''' pending rows.
    ''' </summary>
    Private mLocalUpdatePath As String = Application.StartupPath & "\PDF"
    Private _FTPUser As String = "<FTP_USER>"
    Private _FTPPass As String = "<FTP_PASSWORD>"
    Private _FTPUploadPath As String = My.Settings.SyncUpFtpPath

    Private gVersion As String = "w1.0"
    ''' <summary>
    ''' DoIt uses this to pick between the Arabic and English status text.
    ''' </summary>
    Private gLang As String = "en"
    Private Address_Srvr As String = My.Settings.SyncUpAddress

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SyncUp))
        Me.PB1 = New System.Windows.Forms.ProgressBar()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PB2 = New System.Windows.Forms.ProgressBar()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button2 = New DevExpress.XtraEditors.SimpleButton()
        Me.ListBox1 = New DevExpress.XtraEditors.ListBoxControl()
        CType(Me.ListBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PB1
        '
        Me.PB1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PB1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.PB1.ForeColor = System.Drawing.Color.SlateGray
        Me.PB1.Location = New System.Drawing.Point(13, 281)
        Me.PB1.Maximum = 110
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(256, 10)
        Me.PB1.TabIndex = 13
        '
        'Timer1
        '
        '
        'PB2
        '
        Me.PB2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PB2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.PB2.ForeColor = System.Drawing.Color.SlateGray
        Me.PB2.Location = New System.Drawing.Point(13, 297)
        Me.PB2.Maximum = 110
        Me.PB2.Name = "PB2"
        Me.PB2.Size = New System.Drawing.Size(256, 10)
        Me.PB2.TabIndex = 14
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(189, 426)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(136, 40)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Button3.Location = New System.Drawing.Point(353, -76)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(12, 21)
        Me.Button3.TabIndex = 18
        Me.Button3.UseVisualStyleBackColor = False
        Me.Button3.Visible = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(215, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 15)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Local Not Connected"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(24, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 15)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Cloud Not Connected"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(275, 281)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 26)
        Me.Button2.TabIndex = 19
        Me.Button2.Text = "Cloud"
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.Location = New System.Drawing.Point(5, 28)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(345, 247)
        Me.ListBox1.TabIndex = 20
        '
        'SyncUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(365, 317)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PB2)
        Me.Controls.Add(Me.PB1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.IconOptions.Icon = CType(resources.GetObject("SyncUp.IconOptions.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SyncUp"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.ListBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PB1 As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Its Tick event is the only trigger for the upload cycle in this code; DoIt turns it off and
    ''' on around each run.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PB2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ListBox1 As DevExpress.XtraEditors.ListBoxControl

    Private Sub SyncUp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListBox1.Items.Clear()

        Try
            ' Wrapped so that a failure resetting the bar cannot stop the rest of the load.
            PB1.Value = 0
        Catch ex As Exception
        End Try

        CheckNetConnection()

        'connect to SQL
        Try
            ' The connection is shared, so it is opened only if no earlier code has left it open.
            If Conn.State = ConnectionState.Open Then
            Else
                Conn.Open()
            End If
            Label2.Text = "Local Connected"
            Label2.ForeColor = Color.Green
        Catch ex As Exception
            ' On failure the labels stay red and loading continues, so the timer still starts.
            MessageBox.Show(ex.ToString + vbCrLf + Conn.ConnectionString)
        End Try
        ' Lets the label change repaint before the slower steps that follow.
        Application.DoEvents()

        ' The 600000 ms default is kept if reading the Interval setting throws.
        Dim gInterval As ULong = 600000
        Try
            ' Example: an Interval setting of 1 gives 1 × 1000 × 60 × 26 = 1,560,000 ms between
            ' ticks.
            gInterval = My.Settings.Interval * (1000 * 60 * 26)
        Catch ex As Exception
        End Try

        Timer1.Interval = gInterval
        Timer1.Enabled = True

        Me.Text = gWH_Name

        Icon = New Icon(gIconFile)
        Try
            If Not Directory.Exists(mLocalUpdatePath) Then
                Directory.CreateDirectory(mLocalUpdatePath)
            End If
        Catch ex As Exception
            WriteLog("L1:  Could not create folder.  " & mLocalUpdatePath & ex.Message)
        End Try

    End Sub
    Private Sub SyncUp_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            Dim mDataAdapter As SqlDataAdapter
            ' UNION merges and de-duplicates the rows, but only whether any row comes back is used
            ' to decide whether to run an upload.
            mDataAdapter = New SqlDataAdapter("SELECT  B_No, '', b_uploaded  FROM h_bookings   WHERE b_uploaded=0 UNION SELECT  b_no , Receipt_No, b_uploaded FROM h_receipts WHERE b_uploaded =0 UNION select a_name , '', b_uploaded FROM h_apartment WHERE b_uploaded =0 UNION select exp_no , '', b_uploaded FROM h_expense WHERE b_uploaded =0  UNION select Receipt_No , '', b_uploaded FROM h_refunds WHERE b_uploaded =0", Conn)

            Dim dt As New DataTable
            mDataAdapter.Fill(dt)
            If dt.Rows.Count > 0 Then
                add_item("-----------------------------------")
                add_item("Activated at " & Now.ToString)
                add_item("-----------------------------------")
                DoIt()
                add_item(" ")
                ' Runs after DoIt returns, whether or not every upload step succeeded.
                DeleteDirectory(mLocalUpdatePath)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try

    End Sub
    Public Sub DoIt()
        ' Stops further ticks from re-entering while an upload is in progress.
        Timer1.Enabled = False
        Dim gWH_ID As Short = Get_WHID(False) 'Cloud get_whid
        If gWH_ID <= 0 Then
            Me.Text = "الإنترنت مقطوع"
            Dim mStatus = IIf(gLang = "ar", "الكمبيوتر غير متصل بالسيرفر الرئيسي ' برجاء الاتصال بالمسئول", "Computer Not enabled. Please contact administrator.")
            Timer1.Enabled = True
            Exit Sub
        ElseIf gWH_ID = -1 Then
            Timer1.Enabled = True
            Exit Sub
        End If
        ' Connectivity is checked again here because the tick may come long after the load-time
        ' check.
        CheckNetConnection()
        If (internet_conn = 1) Then
            Me.WindowState = FormWindowState.Normal
            PB1.Visible = True
            PB2.Visible = True
            Try


                PB1.Value = 0
                PB1.Maximum = 100
                ' Assigning 100 / 6 to an Integer rounds it to 17, so the six steps would go 17,
                ' 34, 51, 68, 85, 102.
                Dim mMax As Integer = 100 / 6
                '-----------------------------------------------------------
                Try
                    ' Each upload has its own Try, so one failing step is logged and the rest
                    ' still run in this order.
                    Upload_Receipt()
                    Application.DoEvents()
                    ' The pause plus DoEvents keeps the form responsive and lets the progress bar
                    ' and list redraw between steps.
                    System.Threading.Thread.Sleep(500)
                    Try
                        ' The inner Try absorbs the out-of-range error when a step would push
                        ' Value past Maximum, as the sixth step (102 > 100) does.
                        PB1.Value = PB1.Value + mMax
                    Catch ex As Exception
                    End Try
                    Application.DoEvents()
                Catch ex As Exception
                    WriteLog("SU3: " & ex.Message)
                End Try
                '----------------------
                Try
                    Upload_Refund()
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(500)
                    Try
                        PB1.Value = PB1.Value + mMax
                    Catch ex As Exception
                    End Try
                    Application.DoEvents()
                Catch ex As Exception
                    WriteLog("SU4: " & ex.Message)
                End Try


                Try
                    Upload_Expense()
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(500)
                    Try
                        PB1.Value = PB1.Value + mMax
                    Catch ex As Exception
                    End Try
                    Application.DoEvents()
                Catch ex As Exception
                    WriteLog("SU5: " & ex.Message)
                End Try
                Try
                    Upload_Customer()
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(500)
                    Try
                        PB1.Value = PB1.Value + mMax
                    Catch ex As Exception
                    End Try
                    Application.DoEvents()
                Catch ex As Exception
                    WriteLog("SU1: " & ex.Message)
                End Try
                '----------------------
                Try
                    Upload_Booking()
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(500)
                    Try
                        PB1.Value = PB1.Value + mMax
                    Catch ex As Exception
                    End Try
                    Application.DoEvents()
                Catch ex As Exception
                    WriteLog("SU2: " & ex.Message)
                End Try
                '----------------------
                Try
                    Upload_Apartment()
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(500)
                    Try
                        PB1.Value = PB1.Value + mMax
                    Catch ex As Exception
                    End Try
                    Application.DoEvents()
                Catch ex As Exception
                    WriteLog("SU4: " & ex.Message)
                End Try
                Try
                    ' Fills the bar even if the last increment was rejected.
                    PB1.Value = PB1.Maximum
                Catch ex As Exception
                    WriteLog("SU6: " + ex.Message)
                End Try
                add_item("Uploading Done..........")

            Catch ex As Exception
            End Try
            PB1.Visible = False
            PB2.Visible = False
            ' After a finished run the form is disposed and the method exits before the timer is
            ' re-enabled, so no further ticks come from this instance.
            Me.Dispose()
            Me.Close()
            Exit Sub
        Else
            add_item("Could Not Connect to Cloud Server.... ")
        End If

        ' Reached only when the cloud check fails, so the next tick tries again.
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Runs a non-query on the shared connection and reports success as a Boolean instead of
    ''' throwing. On failure it logs the query text with the error and returns False.
    ''' </summary>
    Private Function ENQ(ByVal pQ As String) As Boolean
        Try
            ' This local command hides the class-level lCmd and is disposed as soon as the query
            ' finishes.
            Using lCmd As New SqlCommand(pQ, Conn)
                lCmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            WriteLog("ENQ:x:" + pQ + "::" + ex.Message)
            Return False
        End Try
    End Function

End Class
