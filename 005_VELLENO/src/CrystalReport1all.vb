' Provides a typed wrapper around an embedded report and a component that creates copies of it for
' a report cache. CrystalReport12all names its resource and maps nine sections and nine parameter
' fields to fixed indexes. Its parameter slots follow the same order as CrystalReport12.
' CachedCrystalReport12all returns constant cache settings and constructs a new CrystalReport12all
' per CreateReport call, handing over its Site. Each accessor is correct only while the .rpt file
' keeps its sections and parameters in the positions used here.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.[Shared]
Imports System.ComponentModel
Namespace VELLENO
''' <summary>
''' All three overridden properties ignore assignments, so the getters return the same constants for
''' every instance.
''' </summary>
Public Class CrystalReport12all
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "CrystalReport12all.rpt"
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
    ''' Must match the embedded resource exactly. The name differs from CrystalReport12 only by the
    ''' "all" suffix, so the two classes load separate report files even though their accessors line
    ''' up.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "VELLENO.CrystalReport12all.rpt"
        End Get
        Set(value As String)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Sections are read by index 0 to 8, assuming the report keeps nine sections in this order;
    ''' reordering them in the designer changes what each name returns. The attributes keep these
    ''' properties out of the property grid and out of serialized designer code.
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
            ' Footer slots mirror the headers in reverse: GroupFooterSection2 is 5 and
            ' GroupFooterSection1 is 6.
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
    ''' Parameter fields are taken by position 0 to 8 in the same order as CrystalReport12. For
    ''' example, Parameter_firstmonth is slot 7 in both, so code that fills one report's parameters
    ''' by index also fits the other, but not CrystalReport13.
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

    ''' <summary>
    ''' Slots 5 to 8 are filled in pairs: firstyear and secondyear at 5 and 6, then firstmonth and
    ''' secondmonth at 7 and 8.
    ''' </summary>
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
''' ToolboxBitmap loads this component's toolbox icon from report.bmp in the assembly that defines
''' ExportOptions.
''' </summary>
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")>
Public Class CachedCrystalReport12all
    Inherits Component
    Implements ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Fixed at True; only an override can change it.
    ''' </summary>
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
    ''' Reports the library's default timeout; values assigned here are dropped.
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
    ''' Builds a fresh report for every call, so parameters set on one returned report do not affect
    ''' another. Copying Site places it in the same container as this component, or leaves it
    ''' unsited if there is none.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As New CrystalReport12all()
        rpt.Site = MyBase.Site
        Return rpt
    End Function

    ''' <summary>
    ''' Every call returns Nothing without reading the request.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        ' The Default key will be used 
        ' if the overriden method returns null.
        Return key
    End Function

End Class
End Namespace
