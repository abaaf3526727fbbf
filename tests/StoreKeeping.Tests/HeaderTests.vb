Imports System.Drawing
Imports System.Windows.Forms

''' <summary>The labels that the screens set above their grids, whose own column headers are hidden, as the columns'
''' headers (Form5 showed the district id under "Day").</summary>
Public Class HeaderTests
    Implements IDisposable

    Private ReadOnly db As New HsServer()

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    <Fact>
    Public Sub The_issue_screens_day_and_district_labels_stand_over_their_columns()
        Using lims As LIMS = db.StartLims()
            lims.MdiChildren.OfType(Of HS)().Single().Button12.PerformClick()
            Application.DoEvents()
            Dim issued As Form5 = lims.MdiChildren.OfType(Of Form5)().Single()
            Dim grid As DataGridView = issued.ItemIssuedDataGridView
            For Each header In {Tuple.Create(issued.Label10, issued.DataGridViewTextBoxColumn5), Tuple.Create(issued.Label11, issued.DataGridViewTextBoxColumn8)}
                Dim column As Rectangle = grid.GetColumnDisplayRectangle(header.Item2.Index, False)
                Assert.InRange(header.Item1.Left + header.Item1.Width \ 2, grid.Left + column.Left, grid.Left + column.Right)
            Next
        End Using
    End Sub
End Class
