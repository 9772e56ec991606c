<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class _Install
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPrKey As System.Windows.Forms.Label
    Friend WithEvents PrKey As System.Windows.Forms.TextBox
    Friend WithEvents btnInstall As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPrKey = New System.Windows.Forms.Label
        Me.PrKey = New System.Windows.Forms.TextBox
        Me.btnInstall = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblPrKey
        '
        Me.lblPrKey.Location = New System.Drawing.Point(16, 16)
        Me.lblPrKey.Name = "lblPrKey"
        Me.lblPrKey.Size = New System.Drawing.Size(88, 20)
        Me.lblPrKey.TabIndex = 0
        Me.lblPrKey.Text = "Product Key"
        '
        'PrKey
        '
        Me.PrKey.Location = New System.Drawing.Point(112, 16)
        Me.PrKey.Name = "PrKey"
        Me.PrKey.ReadOnly = True
        Me.PrKey.Size = New System.Drawing.Size(216, 20)
        Me.PrKey.TabIndex = 1
        '
        'btnInstall
        '
        Me.btnInstall.Location = New System.Drawing.Point(112, 52)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.Size = New System.Drawing.Size(216, 24)
        Me.btnInstall.TabIndex = 2
        Me.btnInstall.Text = "Get and Install Activation Key"
        '
        '_Install
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(344, 92)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblPrKey, Me.PrKey, Me.btnInstall})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "_Install"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activation Key"
        Me.ResumeLayout(False)

    End Sub

End Class
