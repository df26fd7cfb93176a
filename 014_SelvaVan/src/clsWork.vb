' Offers query and command helpers that run caller-supplied SQL text on the shared Conn
' connection. Read methods fill a DataTable or DataSet, which opens and closes the connection
' itself. SaveData runs one command with string parameters and closes Conn afterwards. Other
' methods in this document that use Conn reopen it when they find it closed.
Imports System.Data.SqlClient
Public Class clsWork

#Region "----------------Variables-----------------"

    Private da As New SqlDataAdapter : Private ds As New DataSet : Private cmd As New SqlCommand

#End Region

#Region "----------------Functions-----------------"

    ''' <summary>
    ''' Each call replaces ds, so a DataView returned earlier keeps its own DataSet. The result
    ''' table is named tbl, which defaults to "0".
    ''' </summary>
    Public Function FillDataview(ByVal sqlstr As String, Optional ByVal tbl$ = "0") As DataView
        da = New SqlDataAdapter(sqlstr, Conn)
        ds = New DataSet
        da.Fill(ds, tbl)
        Return New DataView(ds.Tables(tbl))
    End Function

    Public Function FillDatatable(ByVal sqlstr As String) As DataTable
        Dim dtt As New DataTable
        da = New SqlDataAdapter(sqlstr, Conn)
        da.Fill(dtt)
        Return dtt
    End Function

    ''' <summary>
    ''' Returns True when the query yields at least one row. All rows are loaded just to count them.
    ''' </summary>
    Public Function CheckExist(sqlstr As String) As Boolean
        Dim dtt As New DataTable
        da = New SqlDataAdapter(sqlstr, Conn)
        da.Fill(dtt)
        If dtt.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns an empty string when there are no rows or the first cell is null.
    ''' </summary>
    Public Function GetValue(SqlStr As String) As String
        Dim rslt As String = ""
        Dim dtt As New DataTable
        dtt = FillDatatable(SqlStr)
        If dtt.Rows.Count > 0 Then
            If Not IsDBNull(dtt(0)(0)) Then rslt = dtt(0)(0)
        End If
        Return rslt
    End Function

    ''' <summary>
    ''' Vals must have at least as many entries as Paras because they are paired by index. All
    ''' values are sent as strings.
    ''' </summary>
    Public Function SaveData(ByVal SQLStr As String, Optional ByVal Paras() As String = Nothing, Optional ByVal Vals() As String = Nothing) As Boolean
        Dim oK As Boolean = False
        cmd = New SqlCommand(SQLStr, Conn)
        If Paras IsNot Nothing Then
            If Paras.Count > 0 Then
                For i = 0 To Paras.Count - 1
                    cmd.Parameters.AddWithValue(Paras(i).ToString, Vals(i).ToString)
                Next
            End If
        End If
        ' An error while opening raises an exception, while a failed execution only returns False.
        ' Finally closes the shared Conn even if it was open before this call.
        If Conn.State = ConnectionState.Closed Then Conn.Open()
        Try
            cmd.ExecuteNonQuery() : oK = True
        Catch ex As Exception
            oK = False
        Finally
            Conn.Close()
        End Try
        Return oK
    End Function

#End Region


End Class
