' Defines a strongly typed wrapper for an embedded report and a companion component that produces
' new instances of it for a report cache. CrystalReport13 supplies the resource name and gives
' named, index-based access to nine layout sections and six parameter fields.
' CachedCrystalReport13 returns constant caching settings and creates a fresh CrystalReport13 per
' request, carrying over its Site. The accessors depend on the .rpt file keeping its sections and
' parameters in the positions used here.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.[Shared]
Imports System.ComponentModel
Namespace VELLENO
''' <summary>
''' Every overridden property here discards assigned values, so the report's identity and generator
''' flag are fixed for the life of the instance.
''' </summary>
Public Class CrystalReport13
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "CrystalReport13.rpt"
        End Get
        Set(value As String)
            ' Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The qualified resource name must match the embedded .rpt exactly, including the VELLENO
    ''' prefix; otherwise, loading the report fails.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "VELLENO.CrystalReport13.rpt"
        End Get
        Set(value As String)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Sections are fetched by position 0 to 8 rather than by name, so a change to the section
    ''' layout in the designer silently remaps these properties. The attributes hide them from the
    ''' property grid and from designer serialization.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property GroupHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(4)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property GroupFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Footers run in reverse header order: GroupFooterSection2 is slot 5, before
            ' GroupFooterSection1 at slot 6.
            Return ReportDefinition.Sections(5)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(6)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(7)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(8)
        End Get
    End Property

    ''' <summary>
    ''' Parameter fields are taken by position 0 to 5, so each property is correct only while the
    ''' report lists its parameters in this order.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Parameter_fyear() As IParameterField
        Get
            Return DataDefinition.ParameterFields(0)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Parameter_syear() As IParameterField
        Get
            Return DataDefinition.ParameterFields(1)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Parameter_district() As IParameterField
        Get
            Return DataDefinition.ParameterFields(2)
        End Get
    End Property

    ''' <summary>
    ''' Slots 3 and 4 hold Parameter_hftype and Parameter_hfname here, where CrystalReport12 puts
    ''' Parameter_itemname and Parameter_fy, so code written against one report's slots cannot be
    ''' reused for this one.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Parameter_hftype() As IParameterField
        Get
            Return DataDefinition.ParameterFields(3)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Parameter_hfname() As IParameterField
        Get
            Return DataDefinition.ParameterFields(4)
        End Get
    End Property

    ''' <summary>
    ''' Slot 5 is the last parameter, and reading a slot past it would fall outside the report's
    ''' parameter list.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Parameter_fy() As IParameterField
        Get
            Return DataDefinition.ParameterFields(5)
        End Get
    End Property
End Class

''' <summary>
''' The toolbox icon is loaded from report.bmp embedded in the assembly that declares ExportOptions.
''' </summary>
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")>
Public Class CachedCrystalReport13
    Inherits Component
    Implements ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(value As Boolean)
            ' do nothing
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Returns the library's default timeout constant; any assigned value is discarded.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(value As TimeSpan)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Each call yields an independent report, so parameter values set on one never leak into
    ''' another. Passing Site along keeps the new report in the same container as this component.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As New CrystalReport13()
        rpt.Site = MyBase.Site
        Return rpt
    End Function

    ''' <summary>
    ''' The request parameter is ignored, and every call returns Nothing.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        ' The Default key will be used 
        ' if the overriden method returns null.
        Return key
    End Function

End Class
End Namespace
