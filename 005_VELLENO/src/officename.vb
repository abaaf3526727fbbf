Namespace VELLENO
Public Class officename

    ''' <summary>
    ''' Commits pending edits and saves them. Validate pushes the focused control's value into its
    ''' binding, and EndEdit ends the current officeName row edit. Without EndEdit the edit stays
    ''' pending, so UpdateAll, which writes every changed table in HsDataSet, would skip it.
    ''' </summary>
    Private Sub OfficeNameBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Validate()
        Me.OfficeNameBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
    End Sub


    ''' <summary>
    ''' Closing this form opens a fresh HS form as an MDI child of LIMS, with the maximize and
    ''' minimize buttons disabled. Any exception is swallowed, so the close itself never reports an
    ''' error.
    ''' </summary>
    Private Sub officename_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim HSObj As New HS
            HSObj.MaximizeBox = False
            HSObj.MinimizeBox = False
            HSObj.MdiParent = LIMS
            HSObj.Show()

        Catch ex As Exception

        End Try

    End Sub

    ' While the district list loads, it shows the saved district without its SelectedIndexChanged writing another.
    Private loading As Boolean

    ''' <summary>
    ''' The loading flag covers both district fills and the selection of the saved district. It is
    ''' cleared before officeName is filled, so later user picks in ComboBox1 go through its
    ''' handler.
    ''' </summary>
    Private Sub officename_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loading = True
        Me.CurrentDistrict1TableAdapter.Fill(Me.HsDataSet.currentDistrict1)
        Me.DistrictTableAdapter.Fill(Me.HsDataSet.district)
        ' The combo is set only when a saved row exists. With an empty currentDistrict1 table, it
        ' keeps whatever selection the fill produced.
        If Me.HsDataSet.currentDistrict1.Count > 0 Then ComboBox1.SelectedValue = Me.HsDataSet.currentDistrict1(0).id
        loading = False
        Me.OfficeNameTableAdapter.Fill(Me.HsDataSet.officeName)
        ' If the active MDI child is not an HS, CType throws; if there is no active child, Close
        ' is called on Nothing and throws. Both cases are silently ignored.
        Try
            Dim frm As Form
            frm = CType(LIMS.ActiveMdiChild, HS)
            frm.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves the officeName row when the field loses focus and shows the error message if the
    ''' update fails.
    ''' </summary>
    Private Sub OfficenameTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles OfficenameTextBox.LostFocus
        Try
            Me.Validate()
            Me.OfficeNameBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same save on every text change, so each typed character triggers UpdateAll.
    ''' Failures here are silently ignored.
    ''' </summary>
    Private Sub OfficenameTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OfficenameTextBox.TextChanged
        Try
            Me.Validate()
            Me.OfficeNameBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub AddressTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddressTextBox.LostFocus
        Try
            Me.Validate()
            Me.OfficeNameBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub AddressTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddressTextBox.TextChanged
        Try
            Me.Validate()
            Me.OfficeNameBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the current district row. On failure it shows the full exception text, stack trace
    ''' included.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Me.Validate()
            Me.CurrentDistrict1BindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Copies the picked district's display text and value into the bound text boxes. A pick whose
    ''' value is 3 puts "3" in IdTextBox. Setting DistrictnameTextBox.Text raises its TextChanged,
    ''' which saves currentDistrict1.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If loading Then Return
        DistrictnameTextBox.Text = ComboBox1.Text
        IdTextBox.Text = ComboBox1.SelectedValue

    End Sub

    ''' <summary>
    ''' Each click opens a new personal form under LIMS.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim oObj As New personal
        oObj.MdiParent = LIMS
        oObj.Show()
    End Sub


    ''' <summary>
    ''' Unlike the other save handlers this has no Try, so an update failure here propagates out of
    ''' the event.
    ''' </summary>
    Private Sub DistrictnameTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DistrictnameTextBox.LostFocus

        Me.Validate()
        Me.CurrentDistrict1BindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

    End Sub

    ''' <summary>
    ''' Saves currentDistrict1 on each change, including the change made from ComboBox1's selection
    ''' handler.
    ''' </summary>
    Private Sub DistrictnameTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DistrictnameTextBox.TextChanged
        Try
            Me.Validate()
            Me.CurrentDistrict1BindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub ComboBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.TextChanged

    End Sub
End Class
End Namespace
