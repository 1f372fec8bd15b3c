Public Class frmAbout

    ''' <summary>
    ''' The caller fills both picture boxes. The OK button closes the dialog, with Enter and Esc too.
    ''' </summary>
    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        lblProductName.Text = Me.ProductName
        lblVersion.Text = "Version " & Me.ProductVersion
    End Sub
End Class
