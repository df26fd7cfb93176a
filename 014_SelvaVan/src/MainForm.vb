' Declares one part of a DevExpress ribbon form: the controls placed on it and the state fields
' and properties its other code shares. Because the class is Partial, these declarations join the
' other parts of MainForm into one class, so every method of the form can reach these members.
' Controls declared WithEvents can be tied to handlers through Handles clauses. The plain fields
' and auto-implemented properties keep their values between event calls for as long as the form
' instance lives.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means that assigning a new control to one of these fields detaches any
    ''' Handles-clause handlers from the old object and attaches them to the new one. Friend makes
    ''' the controls reachable from any code in the same assembly.
    ''' </summary>
    Friend WithEvents btnTime As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BarButtonItem21 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem22 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup9 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItem23 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btn7esabat As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents TileViewColumn7 As DevExpress.XtraGrid.Columns.TileViewColumn
    Friend WithEvents btnBookingOnline As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkColor As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BarButtonItem16 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup8 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents txtVersion As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents SplashScreenManager2 As DevExpress.XtraSplashScreen.SplashScreenManager
    Friend WithEvents txtType As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents btnTempRoom As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnYawmia As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem25 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem26 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem27 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage6 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup10 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents CheckedComboBoxEdit1 As DevExpress.XtraEditors.CheckedComboBoxEdit
    ''' <summary>
    ''' btnAddService is a Windows Forms ToolStripMenuItem, not a DevExpress bar item, so it belongs
    ''' in a ToolStrip or context menu rather than in the ribbon.
    ''' </summary>
    Friend WithEvents btnAddService As ToolStripMenuItem
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents RepositoryItemRibbonSearchEdit1 As DevExpress.XtraBars.Ribbon.Internal.RepositoryItemRibbonSearchEdit
    Friend WithEvents RepositoryItemRibbonSearchEdit2 As DevExpress.XtraBars.Ribbon.Internal.RepositoryItemRibbonSearchEdit
    Friend WithEvents BarButtonItem24 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem28 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem29 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PictureEdit2 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents BarButtonItem30 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem31 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents CMB_YEAR As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents PictureEdit3 As DevExpress.XtraEditors.PictureEdit

    ''' <summary>
    ''' At class level Dim means Private, so these fields are as closed to other classes as the
    ''' Private ones below. Until assigned, the Boolean fields read False, the Integer fields 0, and
    ''' the view and adapter fields Nothing; dtFloor starts as an empty table.
    ''' </summary>
    Dim messageSent As Boolean
    Dim ApartmentId As Integer
    Dim pBookingOnLine As Integer
    Dim internet_conn As Integer
    Dim MDC As clsWork
    Dim adapter As System.Data.SqlClient.SqlDataAdapter
    Dim dtFloor As New DataTable
    ''' <summary>
    ''' Unlike dtFloor, COTDT and COTDA are declared without New. They must be assigned before any
    ''' member is used, or a NullReferenceException follows.
    ''' </summary>
    Dim COTDT As DataTable
    Dim COTDA As SqlClient.SqlDataAdapter
    Dim dv As DataView
    Dim mAddBookingInterval As Integer
    Dim CloseDailyDone As Boolean
    ''' <summary>
    ''' These are plain Public fields, not properties, so Windows Forms data binding cannot see
    ''' them. They start at 0, False or Nothing (isOpenedFirstTime at True, until the form closes)
    ''' and keep their last value until overwritten.
    ''' </summary>
    Public bookingId As Integer
    Public CustomerId As Integer
    Public isOpenedFirstTime As Boolean = True
    Private ApartmentName As String
    Private ApartmentTypename As String
    Private CustomerN As String
    Private _FromDate As String
    ''' <summary>
    ''' _ToDate is Public while _FromDate is Private, so code outside the form can read and set only
    ''' the end of the range.
    ''' </summary>
    Public _ToDate As String
    ''' <summary>
    ''' Date is a structure, so _ToDate_Customize holds Date.MinValue rather than Nothing until it
    ''' is assigned.
    ''' </summary>
    Private _ToDate_Customize As Date

    Private element_Atype As String
    Private element_Rental As String
    Private varColor As String
    Private Query As String
    Private mZipFileName As String
    Private TempRooms As Integer
    Private defaultItemWidth As Integer
    Private defaultItemHeight As Integer
    ''' <summary>
    ''' Each auto-implemented property gets a hidden backing field named with a leading underscore,
    ''' for example _DayPeakPrice. Declaring a member of that name in this class would clash.
    ''' _mRental's backing field is therefore __mRental.
    ''' </summary>
    Public Property DayPeakPrice As Integer
    Public Property DayPeakPriceM As Integer
    Public Property a_price_mp As Integer
    Public Property a_price_mpm As Integer
    Public Property a_price_mdp As Integer
    Public Property a_price_mdpm As Integer
    ''' <summary>
    ''' MNight is a field among properties. Passed ByRef, it is changed in place. A property passed
    ''' ByRef is copied in and written back through its setter only after the call returns.
    ''' </summary>
    Public MNight As Boolean
    Public Property DayPrice As Integer
    Public Property DayMinPrice As Integer
    Public Property MonthPrice As Integer
    Public Property MontyMinPric As Integer
    Public Property HourPrice As Integer
    Public Property HourMinPrice As Integer
    Public Property DailyPrice As Integer
    Public Property MonthlyPrice As Integer
    Public Property _mRental As String
    Dim _status As String
    Dim UserDt As New DataTable
End Class
