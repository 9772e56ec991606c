''' <summary>
''' On load it fills the version label, serial label and window title from the product details.
''' ReadProductIni must run first, or these appear empty. The other two handlers do nothing.
''' </summary>
Public Class _frmAbout

  Private Sub _frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Label2.Text = ProductType + " " + ProductVer
    SrNo.Text = "Serial No: " + SerialNo
    Me.Text = ProductDesc
  End Sub


  Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

  End Sub

  Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

  End Sub
End Class
