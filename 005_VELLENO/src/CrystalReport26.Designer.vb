Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel


Namespace VELLENO
    
    Public Class CrystalReport26
        Inherits ReportClass
        
        Public Overrides Property ResourceName() As String
            Get
                Return "CrystalReport26.rpt"
            End Get
            Set
                'Do nothing
            End Set
        End Property
        
        Public Overrides Property NewGenerator() As Boolean
            Get
                Return true
            End Get
            Set
                'Do nothing
            End Set
        End Property
        
        Public Overrides Property FullResourceName() As String
            Get
                Return "VELLENO.CrystalReport26.rpt"
            End Get
            Set
                'Do nothing
            End Set
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property Section1() As Section
            Get
                Return Me.ReportDefinition.Sections(0)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property Section2() As Section
            Get
                Return Me.ReportDefinition.Sections(1)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property GroupHeaderSection1() As Section
            Get
                Return Me.ReportDefinition.Sections(2)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property GroupHeaderSection2() As Section
            Get
                Return Me.ReportDefinition.Sections(3)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property Section3() As Section
            Get
                Return Me.ReportDefinition.Sections(4)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property GroupFooterSection2() As Section
            Get
                Return Me.ReportDefinition.Sections(5)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property GroupFooterSection1() As Section
            Get
                Return Me.ReportDefinition.Sections(6)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property Section4() As Section
            Get
                Return Me.ReportDefinition.Sections(7)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property Section5() As Section
            Get
                Return Me.ReportDefinition.Sections(8)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property Parameter_groupid() As IParameterField
            Get
                Return Me.DataDefinition.ParameterFields(0)
            End Get
        End Property
    End Class
    
    <Global.System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions),"report.bmp")>  _
    Public Class CachedCrystalReport26
        Inherits Component
        Implements ICachedReport
        
        Public Sub New()
            MyBase.New
            'Do nothing
        End Sub
        
        Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
            Get
                Return true
            End Get
            Set
                'Do nothing
            End Set
        End Property
        
        Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
            Get
                Return false
            End Get
            Set
                'Do nothing
            End Set
        End Property
        
        Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
            Get
                Return CachedReportConstants.DEFAULT_TIMEOUT
            End Get
            Set
                'Do nothing
            End Set
        End Property
        
        Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
            Dim rpt As CrystalReport26 = New CrystalReport26
            rpt.Site = Me.Site
            Return rpt
        End Function
        
        Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
            Dim key As String = Nothing
            'The key will automatically be generated by CrystalReportViewer.  
            'If you write your own value for 'key', ensure that it is 
            'unique (to avoid collisions with other reports), and deterministic 
            '(so that CrystalReportViewer can re-use the report later).
            '
            'Do not call ReportClass.ToString() as the default implementation
            'since it is not unique for two different instances of the same report.
            Return key
        End Function
    End Class
    
    
    Public Class CrystalReport26expen
        Inherits ReportClass
        
        Public Overrides Property ResourceName() As String
            Get
                Return "CrystalReport26expen.rpt"
            End Get
            Set
                'Do nothing
            End Set
        End Property
        
        Public Overrides Property NewGenerator() As Boolean
            Get
                Return true
            End Get
            Set
                'Do nothing
            End Set
        End Property
        
        Public Overrides Property FullResourceName() As String
            Get
                Return "VELLENO.CrystalReport26expen.rpt"
            End Get
            Set
                'Do nothing
            End Set
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property Section1() As Section
            Get
                Return Me.ReportDefinition.Sections(0)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property Section2() As Section
            Get
                Return Me.ReportDefinition.Sections(1)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property GroupHeaderSection1() As Section
            Get
                Return Me.ReportDefinition.Sections(2)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property GroupHeaderSection2() As Section
            Get
                Return Me.ReportDefinition.Sections(3)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property Section3() As Section
            Get
                Return Me.ReportDefinition.Sections(4)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property GroupFooterSection2() As Section
            Get
                Return Me.ReportDefinition.Sections(5)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property GroupFooterSection1() As Section
            Get
                Return Me.ReportDefinition.Sections(6)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property Section4() As Section
            Get
                Return Me.ReportDefinition.Sections(7)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property Section5() As Section
            Get
                Return Me.ReportDefinition.Sections(8)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property Parameter_groupid() As IParameterField
            Get
                Return Me.DataDefinition.ParameterFields(0)
            End Get
        End Property
        
        <Browsable(false),  _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public ReadOnly Property Parameter_expenNo() As IParameterField
            Get
                Return Me.DataDefinition.ParameterFields(1)
            End Get
        End Property
    End Class
    
    <Global.System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions),"report.bmp")>  _
    Public Class CachedCrystalReport26expen
        Inherits Component
        Implements ICachedReport
        
        Public Sub New()
            MyBase.New
            'Do nothing
        End Sub
        
        Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
            Get
                Return true
            End Get
            Set
                'Do nothing
            End Set
        End Property
        
        Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
            Get
                Return false
            End Get
            Set
                'Do nothing
            End Set
        End Property
        
        Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
            Get
                Return CachedReportConstants.DEFAULT_TIMEOUT
            End Get
            Set
                'Do nothing
            End Set
        End Property
        
        Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
            Dim rpt As CrystalReport26expen = New CrystalReport26expen
            rpt.Site = Me.Site
            Return rpt
        End Function
        
        Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
            Dim key As String = Nothing
            'The key will automatically be generated by CrystalReportViewer.  
            'If you write your own value for 'key', ensure that it is 
            'unique (to avoid collisions with other reports), and deterministic 
            '(so that CrystalReportViewer can re-use the report later).
            '
            'Do not call ReportClass.ToString() as the default implementation
            'since it is not unique for two different instances of the same report.
            Return key
        End Function
    End Class
    
    
End Namespace
