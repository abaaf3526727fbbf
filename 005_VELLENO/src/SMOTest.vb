' Uses SQL Server Management Objects to connect to a server instance and show its name and
' version, and to back up and restore a full database and a transaction log as files. Each public
' routine builds its own Server object. The backup and restore routines set up a Backup or Restore
' object and then run it against that server. The full backup and full restore both report
' progress through ProgressEventHandler.
Imports Microsoft.SqlServer
Imports Microsoft.SqlServer.Management
Imports Microsoft.SqlServer.Management.Smo

Namespace VELLENO
Module SMOTest

    Public Sub findserver()
        Dim myServer As Server
        ' A parameterless Server targets the default local instance, and reading Information makes
        ' SMO connect on demand.
        myServer = New Server
        MessageBox.Show(myServer.Name & " " & myServer.Information.VersionString)

        End Sub
    Public Sub serverinstance()
        Dim myServer As Server
        myServer = New Server("(local)")
        ' This replaces the "(local)" object, so the SQLEXPRESS named instance is the one queried.
        myServer = New Server("(local)\SQLEXPRESS")
        MessageBox.Show(myServer.Name & " " & myServer.Information.VersionString)
    End Sub

    Public Sub config()
        Dim myServer As Server
        myServer = New Server
        ' LoginSecure True means Windows authentication instead of a SQL login.
        myServer.ConnectionContext.LoginSecure = True
        MessageBox.Show(myServer.Name & " " & myServer.Information.VersionString)
End Sub

    Public Sub nonpooled()
        Dim myServer As Server
        myServer = New Server
        ' A non-pooled connection is opened and closed explicitly, hence Connect and Disconnect
        ' around the query.
        myServer.ConnectionContext.NonPooledConnection = True
        myServer.ConnectionContext.Connect()
        MessageBox.Show(myServer.Name & " " & myServer.Information.VersionString)
        myServer.ConnectionContext.Disconnect()
    End Sub
    Public Sub databackup()
        Dim bkpDatabase As Backup
        Dim myServer As Server
        myServer = New Server("(local)")
        myServer = New Server("(local)\SQLEXPRESS")
        bkpDatabase = New Backup()
        bkpDatabase.Devices.AddDevice("C:\hs.bak", DeviceType.File)
        bkpDatabase.Database = "hs"
        bkpDatabase.Action = BackupActionType.Database
        ' Initialize True overwrites existing backup sets in the file instead of appending to
        ' them.
        bkpDatabase.Initialize = True
        ' Notifying every 10 percent makes the handler show a message about ten times, at 10, 20
        ' and so on up to 100.
        bkpDatabase.PercentCompleteNotification = 10
        AddHandler bkpDatabase.PercentComplete, AddressOf ProgressEventHandler
        bkpDatabase.SqlBackup(myServer)
    End Sub
    Private Sub ProgressEventHandler(ByVal sender As Object, ByVal e As PercentCompleteEventArgs)
        MessageBox.Show(e.Percent.ToString & "% backed up")
    End Sub
    Public Sub logbackup()
        Dim myServer As Server
        Dim bkpDatabase As Backup
        myServer = New Server
        bkpDatabase = New Backup()
        bkpDatabase.Action = BackupActionType.Log
        bkpDatabase.Database = "SQLCreportForm"
        bkpDatabase.Devices.AddDevice("c:\SQLCreportForm.trn", DeviceType.File)
        bkpDatabase.SqlBackup(myServer)


    End Sub
    Public Sub datarestore()
        Dim rsDatabase As Restore
        Dim myServer As Server
        myServer = New Server("(local)")
        myServer = New Server("(local)\SQLEXPRESS")

        rsDatabase = New Restore
        rsDatabase.Devices.AddDevice("C:\hs.bak", DeviceType.File)
        rsDatabase.Database = "hs"
        ' ReplaceDatabase lets the restore overwrite an existing hs database.
        rsDatabase.ReplaceDatabase = True
        rsDatabase.PercentCompleteNotification = 10
        AddHandler rsDatabase.PercentComplete, AddressOf ProgressEventHandler
        rsDatabase.SqlRestore(myServer)
    End Sub
    Public Sub logrestore()
        Dim rsDatabase As Restore
        Dim myServer As Server
        myServer = New Server
        rsDatabase = New Restore
        rsDatabase.Devices.AddDevice("C:\SQLCreportForm.trn", DeviceType.File)
        rsDatabase.Database = "SQLCreportForm"
        ' NoRecovery False brings the database online after this log, so no later logs can be
        ' applied.
        rsDatabase.NoRecovery = False
        rsDatabase.Action = RestoreActionType.Log
        rsDatabase.SqlRestore(myServer)

    End Sub
End Module
End Namespace
