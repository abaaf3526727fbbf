' Supplies a report cache with new CrystalReport8 documents through ICachedReport. Caching is
' always on, database logon info is never shared, and the timeout is the library default. Every
' setter discards its value, so these answers cannot be changed by assignment. Each CreateReport
' call builds a separate document that carries this component's site.
Namespace VELLENO
<Global.System.Drawing.ToolboxBitmap(GetType(Global.CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedCrystalReport8
    Inherits Global.System.ComponentModel.Component
    Implements Global.CrystalDecisions.ReportSource.ICachedReport
    ''' <summary>
    ''' Overridable, so a subclass can change the caching policy; assigning to this property has no
    ''' effect.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Overridable Property CacheTimeOut() As Global.System.TimeSpan Implements Global.CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return Global.CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As Global.System.TimeSpan)
        End Set
    End Property
    ''' <summary>
    ''' The new report gets this component's Site, placing it in the same container.
    ''' </summary>
    Public Overridable Function CreateReport() As Global.CrystalDecisions.CrystalReports.Engine.ReportDocument Implements Global.CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim result As CrystalReport8 = New CrystalReport8()
        result.Site = Me.Site
        Return result
    End Function
    ''' <summary>
    ''' No custom key is offered: the result is Nothing for every request.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As Global.CrystalDecisions.Shared.RequestContext) As String Implements Global.CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        Return key
    End Function
End Class
End Namespace
