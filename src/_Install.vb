Public Class _Install

    ' False while CheckLicense installs a key without confirming it.
    Public ShowMessage As Boolean = True

    ' From the menu the product key is first asked of the licence server, as CheckLicense does.
    Private Sub _Install_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If PrKey.Text = "" Then
            Dim Result As String = License.StartClient(LicenseServer, _License.GENERATE_PRODUCTKEY & "," & Product & "," & pcode)
            If Result.IndexOf("Error") <> -1 Then
                ShowError(Result.Replace("Error, ", ""))
                Close()
                Exit Sub
            End If
            PrKey.Text = Result
        End If
    End Sub

    ' The licence server installs the activation key of the product key.
    Private Sub btnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstall.Click
        Dim wait As New MsgForm
        wait.Show()
        wait.Refresh()
        Dim Result As String = License.StartClient(LicenseServer, _License.INSTALL_LICENSE & "," & Product & "," & PrKey.Text, True)
        wait.Close()
        If Result.IndexOf("Error") <> -1 Then
            ShowError(Result.Replace("Error, ", ""))
        ElseIf ShowMessage Then
            General.ShowMessage("Activation Key installed successfully.")
        End If
        Close()
    End Sub
End Class
