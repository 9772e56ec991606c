Public Class _Splash

    Private Sub _Splash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblProduct.Text = ProductDesc
        lblVersion.Text = "Version " + ProductVer
        Timer1.Start()
    End Sub

    ' After about two seconds the main window takes over; the splash closes when it closes.
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        Hide()
        MainForm.ShowDialog()
        Close()
    End Sub
End Class
