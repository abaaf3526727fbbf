Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>Office and district, signatories, commodities, health facilities.</summary>
Public Class SetupTests
    Implements IDisposable

    Private ReadOnly db As New HsServer()

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    <Fact>
    Public Sub The_office_screen_saves_the_office_name_as_it_is_typed()
        Using lims As LIMS = db.StartLims()
            lims.MdiChildren.OfType(Of HS)().Single().Button1.PerformClick()
            Application.DoEvents()
            lims.MdiChildren.OfType(Of officename)().Single().OfficenameTextBox.Text = "District Health Office Lalitpur"
        End Using
        Assert.Equal("District Health Office Lalitpur", db.Scalar("SELECT officename FROM officeName"))
    End Sub

    <Fact>
    Public Sub Signatories_are_saved_and_read_back()
        Dim ds As New hsDataSet()
        Dim adapter As New personaldetailsTableAdapter()
        adapter.Fill(ds.personaldetails)
        ' The database ships the one row the forms read; the personal form edits it.
        ds.personaldetails(0).ItemArray = New Object() {Nothing, "Store keeper", "Officer", "Accountant", "Chief", "", "", "2083/05/01"}
        Call New TableAdapterManager With {.personaldetailsTableAdapter = adapter}.UpdateAll(ds)

        Assert.Equal("Officer", New personalBLL().personaldetail()(0).field2)
    End Sub

    <Fact>
    Public Sub An_item_code_can_be_used_only_once()
        Dim ds As New hsDataSet()
        Dim groups As New groupNameTableAdapter()
        ds.groupName.AddgroupNameRow("Family Planning")
        Call New TableAdapterManager With {.groupNameTableAdapter = groups}.UpdateAll(ds)
        Dim group As Integer = ds.groupName(0).id

        Dim items As New groupDetailsTableAdapter()
        ds.groupDetails.Rows.Add(Nothing, "FP-1", "1", group, "Condom", "Pcs", 7, True, False)
        Dim manager As New TableAdapterManager With {.groupDetailsTableAdapter = items}
        manager.UpdateAll(ds)
        Assert.Equal("Condom", New groupdetailsBLL().findbyid(ds.groupDetails(0).id)(0).itemName)

        ds.groupDetails.Rows.Add(Nothing, "FP-1", "2", group, "Pills", "Cycle", 8, True, False)
        Dim duplicate = Assert.Throws(Of SqlException)(Sub() manager.UpdateAll(ds))
        Assert.Equal(2627, duplicate.Number)
        Assert.Equal(1, CInt(db.Scalar("SELECT COUNT(*) FROM groupDetails WHERE itemId = 'FP-1'")))
    End Sub

    <Fact>
    Public Sub Health_facilities_are_listed_by_district_and_type()
        Dim ds As New hsDataSet()
        Dim adapter As New healthFacilityDetails1TableAdapter()
        ds.healthFacilityDetails1.Rows.Add(Nothing, 27, 3, "Kalimati HP")
        ds.healthFacilityDetails1.Rows.Add(Nothing, 27, 4, "Teku SHP")
        Call New TableAdapterManager With {.healthFacilityDetails1TableAdapter = adapter}.UpdateAll(ds)

        Assert.Equal({"Kalimati HP"}, New healthBLL().selecthealthfacilitydetails(27, 3).Select(Function(r) r.healthFacilityName))
    End Sub
End Class
