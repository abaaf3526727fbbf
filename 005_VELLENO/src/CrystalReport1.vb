' Wraps an embedded report definition in a strongly typed class and pairs it with a component that
' hands out fresh copies of it to a report cache. CrystalReport12 names the resource the base
' class loads. It also exposes the report's sections and parameter fields by fixed position, so
' callers can set parameters or reach layout sections by name. CachedCrystalReport12 reports fixed
' caching settings and builds a new CrystalReport12 on every CreateReport call, passing along its
' own Site. Each positional accessor stays correct only while the order of sections and parameters
' inside the .rpt file matches the index it uses.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.[Shared]
Imports System.ComponentModel
Namespace VELLENO
''' <summary>
''' The setters of every property override in this class are empty, so assignments are ignored and
''' the getters always return the same constants.
''' </summary>
Public Class CrystalReport12
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "CrystalReport12.rpt"
        End Get
        Set(Value As String)
            ' Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(Value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Must match the name the .rpt file receives as an embedded resource, which here is the
    ''' VELLENO prefix followed by the file name ResourceName returns; if they differ, the report
    ''' definition cannot be located.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "VELLENO.CrystalReport12.rpt"
        End Get
        Set(Value As String)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' The section accessors read ReportDefinition.Sections by position, 0 through 8, so they hold
    ''' only while the report keeps nine sections in this order. Adding, removing or reordering a
    ''' section in the designer shifts which section each name returns. Browsable(False) and hidden
    ''' serialization keep these out of the property grid and out of designer-written code.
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
            ' The footers come back in the reverse order of the headers: GroupFooterSection2 is
            ' slot 5, ahead of GroupFooterSection1 at slot 6.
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
    ''' Parameter accessors read DataDefinition.ParameterFields by position, 0 through 8, and the
    ''' property name is only a label for that slot. For example, Parameter_fy is slot 4 here, but
    ''' the property of the same name in CrystalReport13 is slot 5, so indexes cannot be copied
    ''' between report classes.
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

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Parameter_itemname() As IParameterField
        Get
            Return DataDefinition.ParameterFields(3)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Parameter_fy() As IParameterField
        Get
            Return DataDefinition.ParameterFields(4)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Parameter_firstyear() As IParameterField
        Get
            Return DataDefinition.ParameterFields(5)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Parameter_secondyear() As IParameterField
        Get
            Return DataDefinition.ParameterFields(6)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Parameter_firstmonth() As IParameterField
        Get
            Return DataDefinition.ParameterFields(7)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Parameter_secondmonth() As IParameterField
        Get
            Return DataDefinition.ParameterFields(8)
        End Get
    End Property
End Class

''' <summary>
''' ToolboxBitmap draws this component's toolbox icon from the report.bmp resource in the assembly
''' that defines ExportOptions.
''' </summary>
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")>
Public Class CachedCrystalReport12
    Inherits Component
    Implements ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Fixed at True; a subclass can change it only by overriding, because assigning has no effect.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(Value As Boolean)
            ' do nothing
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(Value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The value comes from the library's default constant rather than from a field, so every
    ''' instance reports the same timeout.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(Value As TimeSpan)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Creates a new report object on each call, so returned reports share no parameter or section
    ''' state. Copying Site gives the report the same container as this component, or leaves it
    ''' unsited when this component has none.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As New CrystalReport12()
        rpt.Site = MyBase.Site
        Return rpt
    End Function

    ''' <summary>
    ''' The request is never read, and the result is Nothing for every call.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        ' The Default key will be used 
        ' if the overriden method returns null.
        Return key
    End Function

End Class
End Namespace
