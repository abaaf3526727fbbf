' Declares the backupReminderSettings class with an empty body, so it adds no behaviour.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Microsoft.SqlServer.Management
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

Namespace VELLENO
Public Class backupReminderSettings

End Class
End Namespace
