' Loads a per-warehouse summary of active apartment counts into a grid when the form opens. The
' Load handler calls Get_Booking, which builds one SELECT over the config view joined to eight
' grouped counts from the apartments view. It fills a form-level DataSet through a shared adapter
' and binds the resulting table to GridControl1. A wait form from MainForm is shown during the
' query, and errors are shown in a message box rather than rethrown.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid


Public Class frm_Occupancy

    ''' <summary>
    ''' Adapter and ds_Details live as long as the form, so each call to Get_Booking replaces the
    ''' grid's data instead of adding a second source.
    ''' </summary>
    Dim Adapter As New SqlDataAdapter
    Dim ds_Details As New DataSet
    ''' <summary>
    ''' Only holds the query text; the text is copied into a new command built on Conn for each
    ''' load.
    ''' </summary>
    Dim GSQLCmd As New SqlCommand
    Private Sub frm_Occupancy_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Get_Booking()

    End Sub

    ''' <summary>
    ''' Each joined subquery is grouped by wh_id and LEFT OUTER joined to the config view. Because
    ''' of that, a warehouse with no matching apartments still gets a row, but with NULL rather than
    ''' 0 in that column. Rows are ordered by wh_delivery.
    ''' </summary>
    Private Sub Get_Booking()
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try
            ' total_rooms counts apartments with a_active>0, but each kind column requires
            ' a_active=1 and one kind_of_room letter from l through r; status v or T is required
            ' everywhere. So a warehouse with 3 'l' and 2 'm' rows shows total 5, and an a_active
            ' of 2 or any other letter adds only to total_rooms.
            GSQLCmd.CommandText = "SELECT wh_name, total_rooms, LANSANOR_ghorfa, ghorfaweMatbakh, ghorfaWesalla, weSallaMatba5, BothOf, BothOfWeMatba5We7ammam, ThreeRooms
        FROM [Oblalin1].dbo.[vCombinedConfig] as wh
        
            LEFT OUTER JOIN(
              select wh_id, count([Oblalin1].dbo.[vCombinedApartments].a_id)  as total_rooms 
              from [Oblalin1].dbo.[vCombinedApartments] WHERE [Oblalin1].dbo.[vCombinedApartments].a_active>0 AND [Oblalin1].dbo.[vCombinedApartments].a_status IN('v', 'T') 
              GROUP BY wh_id 
            ) as t_room ON t_room.wh_id=wh.wh_id
            
          LEFT OUTER JOIN(
              select wh_id, count([Oblalin1].dbo.[vCombinedApartments].atype_id) as LANSANOR_ghorfa 
              from [Oblalin1].dbo.[vCombinedApartments] WHERE [Oblalin1].dbo.[vCombinedApartments].kind_of_room ='l' AND  [Oblalin1].dbo.[vCombinedApartments].a_active=1 AND [Oblalin1].dbo.[vCombinedApartments].a_status IN('v', 'T')   
              GROUP BY wh_id 
            ) as LANSANOR_ghorfa ON LANSANOR_ghorfa.wh_id=wh.wh_id
          
          
          LEFT OUTER JOIN(
              select wh_id, count([Oblalin1].dbo.[vCombinedApartments].atype_id) as ghorfaweMatbakh 
              from [Oblalin1].dbo.[vCombinedApartments] WHERE [Oblalin1].dbo.[vCombinedApartments].kind_of_room ='m'    AND [Oblalin1].dbo.[vCombinedApartments].a_active=1 AND [Oblalin1].dbo.[vCombinedApartments].a_status IN('v', 'T')   
              GROUP BY wh_id 
            ) as ghorfaweMatbakh ON ghorfaweMatbakh.wh_id=wh.wh_id
          
          LEFT OUTER JOIN(
              select wh_id, count([Oblalin1].dbo.[vCombinedApartments].atype_id) as ghorfaWesalla 
              from [Oblalin1].dbo.[vCombinedApartments] WHERE [Oblalin1].dbo.[vCombinedApartments].kind_of_room ='n' AND [Oblalin1].dbo.[vCombinedApartments].a_active=1 AND [Oblalin1].dbo.[vCombinedApartments].a_status IN('v', 'T')    
              GROUP BY wh_id 
            ) as ghorfaWesalla ON ghorfaWesalla.wh_id=wh.wh_id
          
          LEFT OUTER JOIN(
              select wh_id, count([Oblalin1].dbo.[vCombinedApartments].atype_id) as weSallaMatba5 
              from [Oblalin1].dbo.[vCombinedApartments] WHERE [Oblalin1].dbo.[vCombinedApartments].kind_of_room ='o'  AND [Oblalin1].dbo.[vCombinedApartments].a_active=1  AND [Oblalin1].dbo.[vCombinedApartments].a_status IN('v', 'T')    
              GROUP BY wh_id 
            ) as weSallaMatba5 ON weSallaMatba5.wh_id=wh.wh_id
            
            LEFT OUTER JOIN(
              select wh_id, count([Oblalin1].dbo.[vCombinedApartments].atype_id) as BothOf 
              from [Oblalin1].dbo.[vCombinedApartments] WHERE [Oblalin1].dbo.[vCombinedApartments].kind_of_room ='p' AND [Oblalin1].dbo.[vCombinedApartments].a_active=1   AND [Oblalin1].dbo.[vCombinedApartments].a_status IN('v', 'T')   
              GROUP BY wh_id 
            ) as BothOf ON BothOf.wh_id=wh.wh_id
            
            LEFT OUTER JOIN(
              select wh_id, count([Oblalin1].dbo.[vCombinedApartments].atype_id) as BothOfWeMatba5We7ammam 
              from [Oblalin1].dbo.[vCombinedApartments] WHERE [Oblalin1].dbo.[vCombinedApartments].kind_of_room ='q'  AND [Oblalin1].dbo.[vCombinedApartments].a_active=1  AND [Oblalin1].dbo.[vCombinedApartments].a_status IN('v', 'T')     
              GROUP BY wh_id 
            ) as BothOfWeMatba5We7ammam ON BothOfWeMatba5We7ammam.wh_id=wh.wh_id
          
         LEFT OUTER JOIN(
              select wh_id, count([Oblalin1].dbo.[vCombinedApartments].atype_id) as ThreeRooms 
              from [Oblalin1].dbo.[vCombinedApartments] WHERE [Oblalin1].dbo.[vCombinedApartments].kind_of_room ='r'  AND [Oblalin1].dbo.[vCombinedApartments].a_active=1 AND [Oblalin1].dbo.[vCombinedApartments].a_status IN('v', 'T')      
              GROUP BY wh_id 
            ) as ThreeRooms ON ThreeRooms.wh_id=wh.wh_id
            
              ORDER BY wh.wh_delivery ASC"
            Dim CMD As New SqlClient.SqlCommand(GSQLCmd.CommandText, Conn)
            CMD.CommandType = CommandType.Text
            Adapter.SelectCommand = CMD
            ' Clearing rows and then tables lets Fill create a fresh Bookings_Details table from
            ' the query's columns instead of merging rows into the old one.
            ds_Details.Clear()
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")
            GridControl1.DataSource = ds_Details.Tables("Bookings_Details")

            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            ' The wait form is closed only if it is still visible, so the failure path does not
            ' try to close a form that is already closed.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The handler is empty, so grid cells keep their default style.
    ''' </summary>
    Private Sub Booking_DGV_RowCellStyle(sender As Object, e As RowCellStyleEventArgs) Handles Booking_DGV.RowCellStyle
    End Sub

End Class
