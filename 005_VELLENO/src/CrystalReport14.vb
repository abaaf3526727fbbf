' Wraps an embedded report definition as a typed class, along with a component that builds new
' instances of it for a report cache. CrystalReport14 names its resource and offers only section
' accessors, nine of them, each bound to a fixed position in ReportDefinition.Sections.
' CachedCrystalReport14 returns constant cache settings and creates a new CrystalReport14 on each
' CreateReport call, copying its Site across.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.[Shared]
Imports System.ComponentModel

Namespace VELLENO
''' <summary>
''' The property setters in this class do nothing, so the resource names and generator flag cannot
''' be changed at run time.
''' </summary>
Public Class CrystalReport14
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "CrystalReport14.rpt"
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
    ''' This must equal the embedded resource's full name, including the VELLENO prefix, for the
    ''' report file to be found.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "VELLENO.CrystalReport14.rpt"
        End Get
        Set(value As String)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Each section property reads a fixed index from 0 to 8 and assumes the report keeps exactly
    ''' this section order; a designer change that moves a section changes which one these names
    ''' return.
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
            ' Slot 5 is GroupFooterSection2, placed before GroupFooterSection1 at slot 6, the
            ' reverse of the header order.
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
End Class

''' <summary>
''' The icon for this component in the toolbox is the report.bmp resource from the assembly that
''' defines ExportOptions.
''' </summary>
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")>
Public Class CachedCrystalReport14
    Inherits Component
    Implements ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Always True; setting it has no effect.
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
    ''' Taken from the library's default constant, so every instance reports the same timeout.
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
    ''' A new CrystalReport14 is built per call, so reports handed out share no state, and each gets
    ''' this component's Site.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As New CrystalReport14()
        rpt.Site = MyBase.Site
        Return rpt
    End Function

    ''' <summary>
    ''' The request is not examined, and the result is always Nothing.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        ' The Default key will be used 
        ' if the overriden method returns null.
        Return key
    End Function

End Class
End Namespace
