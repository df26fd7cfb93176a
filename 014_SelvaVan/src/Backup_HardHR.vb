Imports System.ComponentModel
Imports System.IO
Imports DevExpress.XtraEditors

Public Class Backup_HardHR
    Private Sub Backup_HardHR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtSource.Text = My.Settings.sourcePath
        txttarget.Text = My.Settings.destinationPath
    End Sub
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click

        Dim dr As Int16 = 0

        FolderBrowserDialog1.SelectedPath = Application.StartupPath
        FolderBrowserDialog1.SelectedPath = txtSource.Text

        dr = FolderBrowserDialog1.ShowDialog

        If dr = vbOK Then

            txtSource.Text = FolderBrowserDialog1.SelectedPath

        End If

    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click

        Dim dr As Int16 = 0

        FolderBrowserDialog2.SelectedPath = Application.StartupPath
        FolderBrowserDialog2.SelectedPath = txttarget.Text

        dr = FolderBrowserDialog2.ShowDialog

        If dr = vbOK Then

            txttarget.Text = FolderBrowserDialog2.SelectedPath

        End If

    End Sub

    Private Sub SimpleButton3_Click(sender As Object, e As EventArgs) Handles SimpleButton3.Click
        ' Only an empty path is rejected here.
        If txtSource.Text.Length < 1 Then XtraMessageBox.Show("اختار المسار يا سامر", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning) : Exit Sub
        If txttarget.Text.Length < 1 Then XtraMessageBox.Show("اختار المسار يا سامر", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning) : Exit Sub


        ' DoIt returns after starting the subfolder copy, so the group is enabled again and the
        ' paths are saved while subfolders may still be copying.
        GroupControl1.Enabled = False

        DoIt()

        GroupControl1.Enabled = True
        ' The paths are saved only after a copy attempt, even when it failed, since DoIt catches
        ' every exception.
        My.Settings.sourcePath = txtSource.Text.ToString
        My.Settings.destinationPath = txttarget.Text.ToString
        My.Settings.Save()

    End Sub

    Private Sub DoIt()
        Try

            ' ========================================================
            pb2.Visible = True
            LabelControl3.Visible = True
            pb2.Properties.Minimum = 0
            pb2.Properties.Step = 1

            ' ========================================================
            Dim strsource As String = txtSource.Text
            Dim strdestination As String = txttarget.Text
            Dim dir As New IO.DirectoryInfo(strsource)
            Dim fi As IO.FileInfo()
            ' Only top-level files are taken here; an empty folder skips the loop, and subfolders
            ' are left to CopyFiles.
            fi = dir.GetFiles


            ' For Each files in directory...
            For i = 0 To fi.Length - 1
                Dim FName As IO.FileInfo = fi(i)

                ' Copy files from source to destination... with Overwrite as TRUE
                FName.CopyTo(strdestination & "\" & FName.Name, True)
                LabelControl3.Text = "Copying " & FName.Name & "..."
                ' Display progress status through progress bar
                pb2.Position = i + 1
                pb2.Properties.PercentView = True  ' displays current percentage as progress is made
                pb2.Update()
                ' The copy runs on the UI thread, so this lets the label and bar repaint between
                ' files.
                System.Windows.Forms.Application.DoEvents()
                pb2.Properties.Maximum = fi.Length
            Next

            pb2.Visible = False
            LabelControl3.Visible = False

            ProgressBar1.Visible = True
            CopyFiles(strsource, strdestination)

        Catch ex As Exception

            ' Any failure stops the loop; files copied before it stay, and the subfolder copy is
            ' not started.
            XtraMessageBox.Show("Done!, but not all files copied..", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try
    End Sub
    ''' <summary>
    ''' Copies each direct subfolder with all its contents, overwriting files of the same name, and
    ''' returns at once while the copy runs in the background.
    ''' </summary>
    Private Sub CopyFiles(ByVal sourcePath As String, ByVal destinationPath As String)
        ' Create a BackgroundWorker instance
        Dim worker As New BackgroundWorker()
        worker.WorkerReportsProgress = True

        ' Set the DoWork event handler to the method that will perform the copy operation
        AddHandler worker.DoWork, Sub(sender, e)
                                      ' Get the source directory
                                      Dim sourceDir As New DirectoryInfo(sourcePath)

                                      ' Get the list of subdirectories in the source directory
                                      Dim subDirs As DirectoryInfo() = sourceDir.GetDirectories()

                                      ' Calculate the total number of subdirectories to copy
                                      Dim totalSubDirs As Integer = subDirs.Length

                                      ' Copy each subdirectory
                                      Dim copiedSubDirs As Integer = 0
                                      For Each subDir As DirectoryInfo In subDirs
                                          ' Build the corresponding subdirectory path in the destination
                                          Dim destSubDir As String = Path.Combine(destinationPath, subDir.Name)

                                          ' Calculate the total number of files in the source subdirectory
                                          Dim totalFiles As Integer = Directory.GetFiles(subDir.FullName, "*", SearchOption.AllDirectories).Length

                                          ' Copy the subdirectory and its contents
                                          My.Computer.FileSystem.CopyDirectory(subDir.FullName, destSubDir, True)

                                          ' Update the progress bar for the current subdirectory
                                          copiedSubDirs += 1
                                          ' Integer division keeps the value in 0..100, e.g. 3 of
                                          ' 8 subfolders gives 300 \ 8 = 37. The loop body runs
                                          ' only when there is at least one subfolder, so
                                          ' totalSubDirs is never zero here.
                                          worker.ReportProgress((copiedSubDirs * 100) \ totalSubDirs)
                                      Next

                                  End Sub

        ' Set the ProgressChanged event handler to update the progress bar
        AddHandler worker.ProgressChanged, Sub(sender, e)
                                               ' BackgroundWorker raises ProgressChanged on the
                                               ' thread that started it, so the bar can be set here
                                               ' without Invoke.
                                               ProgressBar1.Value = e.ProgressPercentage
                                           End Sub

        ' Set the RunWorkerCompleted event handler to handle completion of the operation
        AddHandler worker.RunWorkerCompleted, Sub(sender, e)
                                                  If e.Error IsNot Nothing Then
                                                      XtraMessageBox.Show("Done!, but not all files copied..", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                  Else
                                                      XtraMessageBox.Show("Copy operation completed!")
                                                  End If
                                                  Close()
                                              End Sub

        ' Set the minimum and maximum values of the progress bar
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 100

        ' Start the copy operation asynchronously
        worker.RunWorkerAsync()
    End Sub


    Private Sub SimpleButton4_Click(sender As Object, e As EventArgs) Handles SimpleButton4.Click
        Close()
    End Sub
End Class
