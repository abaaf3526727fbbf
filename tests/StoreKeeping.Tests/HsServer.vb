Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh hs database (005_VELLENO/src/hs.sql) on the SQL Server stand-in, started on a free port for one test and
''' stopped after it. The app reaches it under its own connection string, .\SQLEXPRESS with Integrated Security.
''' </summary>
Public Class HsServer
    Implements IDisposable

    Private ReadOnly server As Process
    Private ReadOnly folder As String
    Private ReadOnly output As New Text.StringBuilder()

    ''' <summary>The stand-in's port.</summary>
    Public ReadOnly Port As Integer

    ''' <summary>Other databases: name=script, the script beside the tests.</summary>
    Public Sub New(ByVal ParamArray databases() As String)
        folder = Path.Combine(Path.GetTempPath(), "hs-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Dim users As String = Path.Combine(folder, "ntlm_users")
        File.WriteAllText(users, "WORKGROUP:" & Environment.UserName & ":x" & vbLf)
        Environment.SetEnvironmentVariable("NTLM_USER_FILE", users)

        Port = FreePort()
        Dim others As String = String.Concat(databases.Select(Function(d) String.Format(" --schema ""{0}={1}""", d.Split("="c)(0), Path.Combine(here, d.Split("="c)(1)))))
        Dim start As New ProcessStartInfo("mono", String.Format("""{0}"" --port {1} --data ""{2}"" --schema hs=""{3}""{4}",
            Path.Combine(here, "SqlServer.exe"), Port, folder, Path.Combine(here, "hs.sql"), others))
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        start.RedirectStandardError = True
        server = Process.Start(start)
        AddHandler server.OutputDataReceived, AddressOf Record
        AddHandler server.ErrorDataReceived, AddressOf Record
        server.BeginOutputReadLine()
        server.BeginErrorReadLine()

        Dim deadline As Date = Now.AddSeconds(15)
        Do
            Try
                Using probe As New SqlConnection(ConnectionString)
                    probe.Open()
                End Using
                Exit Do
            Catch ex As SqlException When Now < deadline AndAlso Not server.HasExited
                Threading.Thread.Sleep(200)
            Catch ex As SqlException
                Throw New InvalidOperationException("The SQL Server stand-in did not answer: " & output.ToString(), ex)
            End Try
        Loop
        ' .\SQLEXPRESS must reach this server: another process holding the SQL Browser port would answer instead.
        If output.ToString().Contains("SQL Browser answer not available") Then
            Throw New InvalidOperationException(output.ToString())
        End If
    End Sub

    Private Sub Record(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        SyncLock output
            output.AppendLine(e.Data)
        End SyncLock
    End Sub

    ''' <summary>The app's own connection string (My.Settings.hsConnectionString).</summary>
    Public ReadOnly Property ConnectionString As String
        Get
            Return Global.My.MySettings.Default.hsConnectionString
        End Get
    End Property

    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    ''' <summary>Runs one statement with @p0, @p1, ... taken from values; returns the first column of the first row.</summary>
    Public Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using connection As New SqlConnection(ConnectionString)
            Using command As New SqlCommand(sql, connection)
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & i, values(i))
                Next
                connection.Open()
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Function Insert(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Return CInt(Scalar(sql & "; SELECT SCOPE_IDENTITY()", values))
    End Function

    ''' <summary>The current fiscal year of the seed rows.</summary>
    Public Const Year As String = "83/84"

    ''' <summary>A commodity group, an item in it and the item's opening balance this year; returns the opening balance id.</summary>
    Public Function Item(ByVal name As String, ByVal opening As Integer, Optional ByVal lmis As Boolean = True) As Integer
        Dim group As Integer = Insert("INSERT INTO groupName (groupName) VALUES (@p0)", "Program of " & name)
        Dim itemId As Integer = Insert("INSERT INTO groupDetails (itemId, lmisSN, groupId, itemName, unit, refNo, lmisItem, itemEdit) VALUES (@p0, @p1, @p2, @p3, @p4, 1, @p5, 0)",
                                     "C-" & name, "1", group, name, "Tab", lmis)
        Return Insert("INSERT INTO openingBalance (fiscalYear, itemId, openingBal, rate, stockBookNo, code, unit, itemname) VALUES (@p0, @p1, @p2, 2.5, @p3, @p4, @p5, @p6)",
                      Year, itemId, opening, "SB-1", "C-" & name, "Tab", name)
    End Function

    ''' <summary>Shows the application's LIMS with its menu, a backup made today (so its Load raises no backup reminder).</summary>
    Public Function StartLims() As LIMS
        Scalar("INSERT INTO backupstatus (id, backupdate, status) VALUES (1, @p0, 1)", Now)
        Dim lims As LIMS = Global.My.MyProject.Forms.LIMS
        lims.Show()
        System.Windows.Forms.Application.DoEvents()
        Return lims
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not server.HasExited Then server.Kill()
            server.WaitForExit(5000)
        Catch ex As InvalidOperationException
        End Try
        SqlConnection.ClearAllPools()
        Try
            Directory.Delete(folder, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
