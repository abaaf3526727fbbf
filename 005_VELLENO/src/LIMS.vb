Imports VELLENO.hsDataSetTableAdapters
Imports System.Data.SqlClient

Namespace VELLENO
Public Class LIMS

  Private Sub LIMS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    AddHandler Controls.OfType(Of MdiClient)().Single().ControlAdded, AddressOf ScreenAdded

    ' The main screen is shown before the backup and stock checks run.
    Dim h As New HS
    h.MaximizeBox = False
    h.MinimizeBox = False
    h.MdiParent = Me
    h.Show()

    Dim con As New SqlConnection("Data Source=.\SQLEXPRESS;Initial Catalog=hs;Integrated Security=True")

    Dim str As String = "select backupdate from backupstatus "
    Dim cmd As New SqlCommand(str, con)
    Dim reader As SqlDataReader


    Dim date1 As String = ""
    Dim compare As Integer
    Dim days As Integer
    Dim age As TimeSpan

    Try
      con.Open()
      reader = cmd.ExecuteReader()

      If reader.HasRows = False Then
        MsgBox("No backup was found previously")
      End If

      ' Only the last row's backupdate survives the loop.
      Do While (reader.Read())

        date1 = reader.GetValue(0)

      Loop

      ' date1 stays empty when there are no rows, so the age check is skipped.
      If date1 <> "" Then

        age = Now.Subtract(date1)


        ' Whole days only: a backup 7 days 23 hours old gives 7 and no warning, while 8 days
        ' warns.
        days = age.Days

        If days > 7 Then

          MsgBox("Please Make Sure to Backup Your Database", MsgBoxStyle.Information, "Backup Status")

        End If

      End If


    Catch ex As SqlException
      MessageBox.Show(ex.ToString)

    Finally
      ' Closing the connection also closes the open reader.
      con.Close()

    End Try



    Dim fybll As New fiscalyearBLL
    Dim fytable As New hsDataSet.fiscalYear3DataTable
    Dim fyrow As hsDataSet.fiscalYear3Row

    fyrow = fytable.NewfiscalYear3Row

    fytable = fybll.currentfiscalyear()

    Dim fisyear As String

    ' With no current fiscal year there are no balances to check.
    If fytable.Rows.Count = 0 Then
      Return
    End If
    fisyear = fytable.Rows(0).Item("year")

    Dim obbll As New openingbalanceBLL
    Dim obtable As New hsDataSet.openingBalance1DataTable
    Dim obrow As hsDataSet.openingBalance1Row
    obrow = obtable.NewopeningBalance1Row


    Dim totalavailable As Integer

    Dim stockin As Integer

    Dim stockout As Integer

    obtable = obbll.findall(fisyear)


    Dim obid As Integer

    ' Any exception here ends the check with no message; an empty sum counts as zero.
    Try
      For Each i In obtable.Rows

        obid = i("id")

        obtable = obbll.findbyId(obid)

        Dim openingbal As String = obtable.Rows(0).Item("openingBal")

        Dim receivedobj As New itemreceiveddetailsBLL

        Dim itemreceived As String = receivedobj.sumbyid(obid)

        Dim disposedobj As New itemdisposeddetailsBLL

        Dim itemdisposed As String = disposedobj.sumbyid(obid)


        Dim issuedobj As New itemissueddetailsBLL

        Dim itemissued As String = issuedobj.sumbyid(obid)


        Dim magfaramobj As New magfaramBLL

        Dim magfaram As String = magfaramobj.sumbyid(obid)


        totalavailable = CInt(openingbal) + If(itemreceived = "", 0, CInt(itemreceived))
        stockout = If(itemdisposed = "", 0, CInt(itemdisposed)) + If(itemissued = "", 0, CInt(itemissued)) + If(magfaram = "", 0, CInt(magfaram))
        ' Example: opening 10 plus received 5, minus disposed 2, issued 8 and magfaram 6, gives -1
        ' and raises the warning.
        stockin = totalavailable - stockout

        If stockin < 0 Then

          Dim f As New NegativeItemsValue
          f.MaximizeBox = False
          f.MinimizeBox = False
          f.MdiParent = Me
          f.Show()
          ' Stops at the first negative item, so the warning screen opens at most once.
          Exit Try

        End If

      Next
    Catch ex As Exception

    End Try


    
  End Sub

  ''' <summary>
  ''' A screen's Load fills the tables that its grids show. Mono's grid, bound while they are filled, shows none of
  ''' the rows, takes its new row for the user's entry (an empty record that the next save writes) and, in an
  ''' edit-on-enter grid, misses a second fill. The grids of a screen opened here are unbound and without their new
  ''' row while its Load runs, and get both back after it, so they show the filled rows, as on Windows.
  ''' </summary>
  Private Sub ScreenAdded(ByVal sender As Object, ByVal e As ControlEventArgs)
    MonoGrid.Mend(CType(e.Control, Form))
    ' Mono hands a closed screen's place to the main screen behind (which the screen's opener disabled), not to the
    ' screen last active before it, as Windows does: that one is brought back, unless the closing opened a new one.
    Dim screen As Form = CType(e.Control, Form), inFront As Boolean, screens As Control.ControlCollection = CType(sender, MdiClient).Controls
    AddHandler screen.FormClosing, Sub()
                                     closing += 1
                                     inFront = screens.Count > 0 AndAlso screens(0) Is screen
                                   End Sub
    AddHandler screen.FormClosed, Sub()
                                    closing -= 1
                                    recent.Remove(screen)
                                    If Not inFront OrElse screens.Count = 0 Then Return
                                    Dim front As Form = CType(screens(0), Form)
                                    If Not recent.Contains(front) Then
                                      recent.Add(front)
                                    ElseIf recent.Last() IsNot front Then
                                      recent.Last().Activate()
                                    End If
                                  End Sub
    Dim sources As Dictionary(Of DataGridView, Object) = e.Control.Controls.OfType(Of DataGridView)().Where(Function(g) g.AllowUserToAddRows AndAlso g.DataSource IsNot Nothing).ToDictionary(Function(g) g, Function(g) g.DataSource)
    For Each g As DataGridView In sources.Keys
      g.AllowUserToAddRows = False
      g.DataSource = Nothing
    Next
    AddHandler CType(e.Control, Form).Load, Sub()
                                              For Each s As KeyValuePair(Of DataGridView, Object) In sources
                                                s.Key.DataSource = s.Value
                                                s.Key.AllowUserToAddRows = True
                                              Next
                                            End Sub
  End Sub

  Private lastActivated As Form
  ' The screens from the least to the most lately activated, but for Mono's activations while a screen closes.
  Private recent As New List(Of Form)
  Private closing As Integer

  Private Sub LIMS_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MdiChildActivate
    lastActivated = MyBase.ActiveMdiChild
    If closing = 0 AndAlso lastActivated IsNot Nothing Then
      recent.Remove(lastActivated)
      recent.Add(lastActivated)
    End If
  End Sub

  ''' <summary>
  ''' The screens' Load handlers take the active child to be the HS menu that opened them. Under Mono a
  ''' new child is already the active one while its Load runs, and is reported active only after it, so
  ''' the child last reported active is given while it is open.
  ''' </summary>
  Public Shadows ReadOnly Property ActiveMdiChild() As Form
    Get
      If lastActivated IsNot Nothing AndAlso Not lastActivated.IsDisposed Then Return lastActivated
      Return MyBase.ActiveMdiChild
    End Get
  End Property
End Class
End Namespace
