''' <summary>
''' Modal picker for a DXCC entity. On load it preselects the first list entry when there is one. OK
''' refuses to close without a selection, copies the chosen item's text into SelectedCountry and
''' returns DialogResult.OK. Cancel returns DialogResult.Cancel and leaves SelectedCountry
''' unchanged.
''' </summary>
Public Class DXCCSelector

    Public Property SelectedCountry As String = ""

    Private Sub DXCCSelector_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lbInfoDXCC.Text = "Please select the desired DXCC entity and click OK."
        If lbDXCC.Items.Count > 0 Then
            lbDXCC.SelectedIndex = 0
            lbDXCC.Focus()
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If lbDXCC.SelectedItem Is Nothing Then
            MessageBox.Show("Please select a DXCC entity.", "DXCC")
            Return
        End If
        SelectedCountry = lbDXCC.SelectedItem.ToString()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
