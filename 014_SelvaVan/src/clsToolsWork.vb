' Runs caller-supplied SQL text through a private connection whose connection string points to a
' file in the application's startup folder. The read helpers load results into DataTable or
' DataSet objects, and SaveData runs one command with optional string parameters. The methods are
' the same as those in clsWork and differ only in the connection they use.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Public Class clsToolsWork


    Private cs As New SqlConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + Application.StartupPath + "\ToolsDB.accdb")
    Private da As New SqlDataAdapter : Private ds As New DataSet : Private cmd As New SqlCommand

    ''' <summary>
    ''' Each call replaces ds, so the DataView returned by an earlier call keeps its own DataSet.
    ''' The result table is named tbl, which defaults to "0".
    ''' </summary>
    Public Function FillDataview(ByVal sqlstr As String, Optional ByVal tbl$ = "0") As DataView
        da = New SqlDataAdapter(sqlstr, cs)
        ds = New DataSet
        da.Fill(ds, tbl)
        Return New DataView(ds.Tables(tbl))
    End Function

    Public Function FillDatatable(ByVal sqlstr As String) As DataTable
        Dim dtt As New DataTable
        da = New SqlDataAdapter(sqlstr, cs)
        da.Fill(dtt)
        Return dtt
    End Function

    ''' <summary>
    ''' Loads every returned row just to count them, so a query that limits itself to one row keeps
    ''' this cheap.
    ''' </summary>
    Public Function CheckExist(sqlstr As String) As Boolean
        Dim dtt As New DataTable
        da = New SqlDataAdapter(sqlstr, cs)
        da.Fill(dtt)
        If dtt.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the first column of the first row, or "" when no rows come back or that value is null.
    ''' </summary>
    Public Function GetValue(SqlStr As String) As String
        Dim rslt As String = ""
        Dim dtt As New DataTable
        dtt = FillDatatable(SqlStr)
        If dtt.Rows.Count > 0 Then
            ' The cell is converted implicitly to String.
            If Not IsDBNull(dtt(0)(0)) Then rslt = dtt(0)(0)
        End If
        Return rslt
    End Function

    ''' <summary>
    ''' Paras(i) is paired with Vals(i) by index, so Vals must have at least as many entries as
    ''' Paras. Every value is sent as a string.
    ''' </summary>
    Public Function SaveData(ByVal SQLStr As String, Optional ByVal Paras() As String = Nothing, Optional ByVal Vals() As String = Nothing) As Boolean
        Dim oK As Boolean = False
        cmd = New SqlCommand(SQLStr, cs)
        If Paras IsNot Nothing Then
            If Paras.Count > 0 Then
                For i = 0 To Paras.Count - 1
                    cmd.Parameters.AddWithValue(Paras(i).ToString, Vals(i).ToString)
                Next
            End If
        End If
        ' The connection is opened before the Try, so a failure to open raises an exception, while
        ' a failed execution returns False. Either way, Finally closes the connection.
        If cs.State = ConnectionState.Closed Then cs.Open()
        Try
            cmd.ExecuteNonQuery() : oK = True
        Catch ex As Exception
            oK = False
        Finally
            cs.Close()
        End Try
        Return oK
    End Function


End Class
