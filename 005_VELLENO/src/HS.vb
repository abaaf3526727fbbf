Namespace VELLENO
''' <summary>
''' The main menu, shown inside LIMS: one button for each screen of the program. The screens it opens
''' disable its controls while they are open and enable them again when they close. The report
''' buttons first hand the period, quarter and choices made here to the report forms through
''' Module1.
''' </summary>
Public Class HS

    ''' <summary>
    ''' Current fiscal year text such as "74/75", set in HS_Load. It stays Nothing when no current
    ''' year row exists. DataTable1 is filtered by it, and the report buttons copy it into fisy and
    ''' myfiscalyear.
    ''' </summary>
    Dim fiscal As String

    Private Sub HS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fy As New fiscalyearBLL
        Dim fyt As hsDataSet.fiscalYear3DataTable = fy.currentfiscalyear()
        ' Without a current year row, the label keeps its designer text and the two year combos
        ' stay empty, yet the rest of Load still runs.
        If fyt.Rows.Count > 0 Then
            fiscal = CStr(fyt.Rows(0).Item("year"))
            Label1.Text = "Inventory Management System    Fiscal Year: " & fiscal
            ' "74/75" spans 2074/04 to 2075/03.
            Dim firstfy As String = "20" & fiscal.Substring(0, 2)
            ' Substring(3, 2) needs at least five characters; shorter text throws, and nothing in
            ' Load catches it.
            Dim lastfy As String = "20" & fiscal.Substring(3, 2)
            ' The same two years go into both year combos, so a period can only start and end
            ' within the two calendar years of the current fiscal year.
            ComboBox1.Items.AddRange(New Object() {firstfy, lastfy})
            ComboBox3.Items.AddRange(New Object() {firstfy, lastfy})
            ' The start year defaults to the first year and the end year to the second: with
            ' "74/75", these are 2074 and 2075.
            ComboBox1.SelectedIndex = 0
            ComboBox3.SelectedIndex = 1
        End If
        ' Months are added as two-digit text, "01" to "12", to both month combos.
        For m As Integer = 1 To 12
            ComboBox2.Items.Add(m.ToString("00"))
            ComboBox4.Items.Add(m.ToString("00"))
        Next
        ' Index 3 is "04" and index 2 is "03". Together with the year defaults, the period
        ' therefore opens as the whole fiscal year, 2074/04 to 2075/03 for "74/75".
        ComboBox2.SelectedIndex = 3
        ComboBox4.SelectedIndex = 2
        ' Quarter choices for Report9; the first, "1", is preselected.
        ComboBox5.Items.AddRange(New Object() {"1", "2", "3", "4"})
        ComboBox5.SelectedIndex = 0

        ' All five lookups share one Try, so the first failing query stops the rest. For example,
        ' if the district query fails, ComboBox7 to ComboBox10 stay unbound and only that one
        ' message is shown.
        Try
            ComboBox6.DataSource = New hsDataSetTableAdapters.groupNameTableAdapter().GetData()
            ComboBox6.DisplayMember = "groupName"
            ' The report buttons read each combo's displayed Text, not its ValueMember id.
            ComboBox6.ValueMember = "id"
            ComboBox7.DataSource = New hsDataSetTableAdapters.districtTableAdapter().GetData()
            ComboBox7.DisplayMember = "districtName"
            ComboBox7.ValueMember = "id"
            ' Item names are fetched for the fiscal year read above.
            ComboBox8.DataSource = New hsDataSetTableAdapters.DataTable1TableAdapter().GetData(fiscal)
            ComboBox8.DisplayMember = "itemName"
            ComboBox8.ValueMember = "id"
            ComboBox9.DataSource = New hsDataSetTableAdapters.healthFacilityTypeTableAdapter().GetData()
            ComboBox9.DisplayMember = "type"
            ComboBox9.ValueMember = "id"
            ComboBox10.DataSource = New hsDataSetTableAdapters.healthFacilityDetailsTableAdapter().GetData()
            ComboBox10.DisplayMember = "healthFacilityName"
            ComboBox10.ValueMember = "id"
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Every menu button follows this pattern: it creates a new instance on each click, without
    ''' minimize and maximize boxes, and shows it as an MDI child of LIMS.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim f As New officename
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim f As New groupitems
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim f As New listhealthcommodities
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim f As New healthfacility
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim f As New healthfacilitydetails
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim f As New donors
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim f As New Form2
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim f As New Form7
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim f As New backupReminderSettings
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim f As New purchase
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Form4 disables this form's controls in its Load when HS is the active MDI child at that
        ' moment. It enables them again when it closes, so the menu cannot be used while Form4 is
        ' open.
        Dim f As New Form4
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim f As New Form5
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Dim f As New magfaram
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim f As New commoditydisposed
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim f As New ItemExpire
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Dim f As New newfiscalyear
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Dim f As New closefiscalyear
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        Dim f As New ReportQuery10
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        Dim f As New upload
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        ' The Module1 values are assigned before the report form is created, so they are already
        ' set when that form loads. They also stay set after the click.
        quarterno = ComboBox5.Text
        fisy = fiscal
        Dim f As New Report9
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        rep11fyear = ComboBox1.Text
        rep11fmonth = ComboBox2.Text
        rep11syear = ComboBox3.Text
        rep11smonth = ComboBox4.Text
        ' The group's displayed name is passed, not its id.
        rep11programs = ComboBox6.Text
        myfiscalyear = fiscal
        Dim f As New Report11
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    ''' <summary>
    ''' Same period as Button21 but with no program group. rep11programs keeps whatever an earlier
    ''' Button21 click stored.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        rep11fyear = ComboBox1.Text
        rep11fmonth = ComboBox2.Text
        rep11syear = ComboBox3.Text
        rep11smonth = ComboBox4.Text
        myfiscalyear = fiscal
        Dim f As New Report11all
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        rep12fyear = ComboBox1.Text
        rep12fmonth = ComboBox2.Text
        rep12syear = ComboBox3.Text
        rep12smonth = ComboBox4.Text
        rep12district = ComboBox7.Text
        ' The item name as displayed in ComboBox8, the list filtered by fiscal year.
        rep12itemname = ComboBox8.Text
        myfiscalyear = fiscal
        Dim f As New Report12
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    ''' <summary>
    ''' Like Button23 but without an item: rep12itemname keeps the value from any earlier Button23
    ''' click.
    ''' </summary>
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        rep12fyear = ComboBox1.Text
        rep12fmonth = ComboBox2.Text
        rep12syear = ComboBox3.Text
        rep12smonth = ComboBox4.Text
        rep12district = ComboBox7.Text
        myfiscalyear = fiscal
        Dim f As New Report12all
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        rep13fyear = ComboBox1.Text
        rep13fmonth = ComboBox2.Text
        rep13syear = ComboBox3.Text
        rep13smonth = ComboBox4.Text
        rep13district = ComboBox7.Text
        ' Facility type and name are passed as displayed text. The combos are loaded from whole
        ' tables with no filtering, so the chosen name need not belong to the chosen type or
        ' district.
        rep13hftype = ComboBox9.Text
        rep13hfname = ComboBox10.Text
        myfiscalyear = fiscal
        Dim f As New Report13
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    ''' <summary>
    ''' Only the four period values are set. rep13district, rep13hftype, rep13hfname and
    ''' myfiscalyear keep the values from earlier clicks, or Nothing if there were none.
    ''' </summary>
    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        rep13fyear = ComboBox1.Text
        rep13fmonth = ComboBox2.Text
        rep13syear = ComboBox3.Text
        rep13smonth = ComboBox4.Text
        Dim f As New Form18
        f.MaximizeBox = False
        f.MinimizeBox = False
        f.MdiParent = LIMS
        f.Show()
    End Sub

    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click
        ' Closing the LIMS parent also closes its MDI children, this menu included.
        LIMS.Close()
    End Sub
End Class
End Namespace
