' Loads the report layout embedded as "officesubreport.rpt" into a typed Crystal Reports class and
' exposes its five sections by position. A second component implements ICachedReport so a report
' cache can build instances of it on demand. The cache asks that component whether the report may
' be cached, whether database logon info is shared, and how long entries live. It then calls
' CreateReport to get a new report carrying the component's Site. Every property setter ignores
' its value, so these settings are fixed in code.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel

Namespace VELLENO
Public Class officesubreport
	Inherits ReportClass
	
	Public Overrides Property ResourceName() As String
		Get
			' The engine loads the layout from this resource name; assigning the property has no
			' effect.
			Return "officesubreport.rpt"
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
			' Namespace-qualified form of the same resource, so it has to stay in step with the
			' namespace and the .rpt file name.
			Return "VELLENO.officesubreport.rpt"
		End Get
		Set
			' Do nothing
		End Set
	End Property
	
	''' <summary>
	''' Hidden from the property grid and kept out of designer-serialized code, since the value
	''' comes from the loaded layout.
	''' </summary>
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public ReadOnly Property Section1() As Section
		Get
			' Sections are indexed from zero in layout order, so Section1 through Section5 map to
			' indexes 0 through 4; the layout must keep at least five sections.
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
	Public ReadOnly Property Section3() As Section
		Get
			Return Me.ReportDefinition.Sections(2)
		End Get
	End Property
	
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public ReadOnly Property Section4() As Section
		Get
			Return Me.ReportDefinition.Sections(3)
		End Get
	End Property
	
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public ReadOnly Property Section5() As Section
		Get
			Return Me.ReportDefinition.Sections(4)
		End Get
	End Property
End Class

<ToolboxBitmap(GetType(ExportOptions), "report.bmp")>  _
Public Class Cachedofficesubreport
	Inherits Component
	Implements ICachedReport
	
	<Browsable(false)>  _
	Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
		Get
			' Always cacheable; the cache then reuses instances keyed as described in
			' GetCustomizedCacheKey.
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
			' Uses the library's default lifetime for cached entries.
			Return CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set
			' Do nothing
		End Set
	End Property
	
	Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
		Dim report As New officesubreport()
		' Passes the component's Site on, so the new report sits in the same container as the
		' component that made it.
		report.Site = Site
		Return report
	End Function
	
	Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
		' Nothing is returned for every request, so no request data changes the key.
		Dim key As String = Nothing
		' The key will be handled by Default (ReportName + ParameterFields)
		Return key
	End Function
End Class
End Namespace
