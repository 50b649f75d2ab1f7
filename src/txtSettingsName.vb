''' <summary>
''' Small dialog that, on OK, stores the typed name in its Tag before closing, while Cancel closes
''' without touching Tag.
''' </summary>
Public Class txtSettingsName

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Tag = txtName.Text
        Me.Close()
    End Sub
End Class
