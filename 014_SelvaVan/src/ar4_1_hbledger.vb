' Wraps the Crystal Reports file ar4_1_hbledger.rpt as a typed report class and supplies a
' component that creates the report for caching. ar4_1_hbledger names the resource the engine
' loads. It also exposes five sections and two parameters of the loaded definition by their
' position. Cachedar4_1_hbledger implements ICachedReport with fixed answers and builds a new
' ar4_1_hbledger on each CreateReport call.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel

Public Class ar4_1_hbledger
    Inherits ReportClass

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' The setter discards its value, so the engine always gets this name. FullResourceName adds
    ''' the SelvaVan namespace prefix to the same file name.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "ar4_1_hbledger.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return true
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            Return "SelvaVan.ar4_1_hbledger.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Each section property reads ReportDefinition.Sections by position, from 0 to 4, so it
    ''' depends on the section order stored in the .rpt file. The attributes keep these properties
    ''' out of the property grid and out of designer-serialized code.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_pB_id and Parameter_pB_id2 read ParameterFields(0) and ParameterFields(1). Their
    ''' names match the parameters only if the report lists them in that order.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_pB_id() As CrystalDecisions.[Shared].IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property

    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_pB_id2() As CrystalDecisions.[Shared].IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property
End Class

''' <summary>
''' ToolboxBitmap gives the component a toolbox image taken from the report.bmp resource located
''' with ExportOptions.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(ExportOptions),"report.bmp")>  _
Public Class Cachedar4_1_hbledger
    Inherits Component
    Implements ICachedReport

    Public Sub New()
        MyBase.New
    End Sub

#Region " ICachedReport Methods "

    ''' <summary>
    ''' The cache settings are fixed: the report is cacheable, database logon info is not shared,
    ''' and the timeout is the library default. Every setter discards its value.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set (value as Boolean)
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set (value as Boolean)
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set (value as TimeSpan)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new report on each call and passes on this component's Site, so the report is
    ''' placed in the same container.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As ar4_1_hbledger = New ar4_1_hbledger
        rpt.Site = Site
        Return rpt
    End Function

    ''' <summary>
    ''' Returns Nothing, so this component supplies no customized cache key for any request.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(request as CrystalDecisions.[Shared].RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        Return key
    End Function

#End Region

End Class
