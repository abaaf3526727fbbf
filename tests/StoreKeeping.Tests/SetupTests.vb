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
            ' Only the text is set and no Save is clicked. Disposing LIMS at the end of the Using
            ' closes the screen, and the stored name is then read back.
            lims.MdiChildren.OfType(Of officename)().Single().OfficenameTextBox.Text = "District Health Office Lalitpur"
        End Using
        Assert.Equal("District Health Office Lalitpur", db.Scalar("SELECT officename FROM officeName"))
    End Sub

    <Fact>
    Public Sub The_signatories_typed_in_the_office_screens_signatories_are_saved()
        Using lims As LIMS = db.StartLims()
            lims.MdiChildren.OfType(Of HS)().Single().Button1.PerformClick()
            ' Button3 on the office screen opens the signatories screen.
            lims.MdiChildren.OfType(Of officename)().Single().Button3.PerformClick()
            ' The database ships the one row the screens read.
            Dim signatories As personal = lims.MdiChildren.OfType(Of personal)().Single()
            signatories.Field2TextBox.Text = "Officer"
            signatories.Button1.PerformClick()
        End Using
        ' personalBLL reads the stored rows back, and the single shipped row's field2 must now
        ' hold the typed value.
        Assert.Equal("Officer", New personalBLL().personaldetail()(0).field2)
    End Sub
End Class
