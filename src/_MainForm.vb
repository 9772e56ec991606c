Public Class _MainForm

    ''' <summary>
    ''' Releases the license before End terminates the whole process at once.
    ''' </summary>
    Private Sub Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MClose.Click
        License.ReleaseLicense(Product)
        End
    End Sub

    Private Sub STPRO2PDHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MPD2STPROHelp.Click
        System.Diagnostics.Process.Start(app + "\Manuals\STPRO2PDMS.pdf")
    End Sub
    ''' <summary>
    ''' Also releases the license when the form closes in any other way.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        License.ReleaseLicense(Product)
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Install.ShowDialog()
    End Sub

    Private Sub _MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = ProductDesc
    End Sub

    Private Sub MAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MAbout.Click
        about.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens stpro2pdms only after CheckLicense succeeds and DecodeRetVal matches its reply to
    ''' pcode. Error replies are shown without their "Error," prefix.
    ''' </summary>
    Private Sub Stpro2PD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Stpro2PD.Click
        Dim x As String
        x = License.CheckLicense(Product, pcode)
        If x.IndexOf("Error") <> -1 Then
            ShowError(x.Replace("Error,", ""))
            Exit Sub
        End If
        If License.DecodeRetVal(x) Then stpro2pdms.ShowDialog()
    End Sub
End Class
