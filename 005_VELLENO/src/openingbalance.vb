' Loads the layout embedded as "openingbalance.rpt" into a typed Crystal Reports class. It exposes
' the layout's seven sections and its first parameter field by position. The sections include one
' group header at index 2 and its footer at index 4. A companion component implements
' ICachedReport: it reports fixed cache settings and builds a new report for the cache that
' carries its own Site. Because the default cache key includes parameter fields, runs for
' different fiscal years are kept as separate entries. All property setters discard their value.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel

Namespace VELLENO
Public Class openingbalance
	Inherits ReportClass
	
	Public Overrides Property ResourceName() As String
		Get
			' Short resource name the engine uses to find the layout; the setter is ignored.
			Return "openingbalance.rpt"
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
			' Must match the namespace plus file name under which the .rpt is embedded.
			Return "VELLENO.openingbalance.rpt"
		End Get
		Set
			' Do nothing
		End Set
	End Property
	
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public ReadOnly Property Section1() As Section
		Get
			' Each accessor reads the layout's section list from zero in order, so all seven
			' indexes 0 to 6 must exist in the layout.
			Return Me.ReportDefinition.Sections(0)
		End Get
	End Property
	
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public ReadOnly Property Section2() As Section
		Get
			Return Me.ReportDefinition.Sections(1)
		End Get
	End Property
	
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public ReadOnly Property GroupHeaderSection1() As Section
		Get
			' Group sections are counted in the index but not in the SectionN names, so after this
			' header Section3 is index 3, and after the footer Section4 is index 5.
			Return Me.ReportDefinition.Sections(2)
		End Get
	End Property
	
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public ReadOnly Property Section3() As Section
		Get
			Return Me.ReportDefinition.Sections(3)
		End Get
	End Property
	
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public ReadOnly Property GroupFooterSection1() As Section
		Get
			Return Me.ReportDefinition.Sections(4)
		End Get
	End Property
	
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public ReadOnly Property Section4() As Section
		Get
			Return Me.ReportDefinition.Sections(5)
		End Get
	End Property
	
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public ReadOnly Property Section5() As Section
		Get
			Return Me.ReportDefinition.Sections(6)
		End Get
	End Property
	
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public ReadOnly Property Parameter_fiscalyear() As IParameterField
		Get
			' Reads the first parameter field by position, not by name; reordering parameters in
			' the layout would make this return a different field.
			Return Me.DataDefinition.ParameterFields(0)
		End Get
	End Property
End Class

<ToolboxBitmap(GetType(ExportOptions), "report.bmp")>  _
Public Class Cachedopeningbalance
	Inherits Component
	Implements ICachedReport
	
	<Browsable(false)>  _
	Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
		Get
			' Always cacheable, so repeated requests with the same parameters can reuse a built
			' report.
			Return true
		End Get
		Set
			' Do nothing
		End Set
	End Property
	
	<Browsable(false)>  _
	Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
		Get
			' Cached instances do not share database logon info.
			Return false
		End Get
		Set
			' Do nothing
		End Set
	End Property
	
	<Browsable(false)>  _
	Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
		Get
			Return CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set
			' Do nothing
		End Set
	End Property
	
	Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
		Dim report As New openingbalance()
		' The copied Site keeps the new report in the same container as this component.
		report.Site = Site
		Return report
	End Function
	
	Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
		' Nothing for every request leaves the key to the cache's default.
		Dim key As String = Nothing
		' The key will be handled by Default (ReportName + ParameterFields)
		Return key
	End Function
End Class
End Namespace
