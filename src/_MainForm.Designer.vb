Option Strict Off
Option Explicit On 
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class _MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Public WithEvents MInterface As System.Windows.Forms.MenuItem
    Public WithEvents MClose As System.Windows.Forms.MenuItem
    Friend WithEvents MPD2STPROHelp As System.Windows.Forms.MenuItem
    Public WithEvents MAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Public WithEvents Stpro2PD As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(_MainForm))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MInterface = New System.Windows.Forms.MenuItem
        Me.Stpro2PD = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MClose = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MPD2STPROHelp = New System.Windows.Forms.MenuItem
        Me.MAbout = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MInterface, Me.MenuItem10, Me.MenuItem1})
        '
        'MainMenu1
        '
        '
        'MInterface
        '
        Me.MInterface.Index = 0
        Me.MInterface.MdiList = True
        Me.MInterface.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Stpro2PD, Me.MenuItem3, Me.MClose})
        Me.MInterface.Text = "&Translator"
        '
        'Stpro2PD
        '
        Me.Stpro2PD.Index = 0
        Me.Stpro2PD.MdiList = True
        Me.Stpro2PD.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.Stpro2PD.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.Stpro2PD.Text = "&STPRO2PDMS"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'MClose
        '
        Me.MClose.Index = 2
        Me.MClose.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.MClose.Text = "E&xit"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 1
        Me.MenuItem10.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem12, Me.MPD2STPROHelp, Me.MAbout})
        Me.MenuItem10.Text = "&Help"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "Renew / Repair Activation Key"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 1
        Me.MenuItem12.Text = "-"
        '
        'MPD2STPROHelp
        '
        Me.MPD2STPROHelp.Index = 2
        Me.MPD2STPROHelp.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.MPD2STPROHelp.Text = "&STPRO2PDMS"
        '
        'MAbout
        '
        Me.MAbout.Index = 3
        Me.MAbout.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.MAbout.Text = "&About"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.Text = ""
        '
        '_MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.ClientSize = New System.Drawing.Size(480, 297)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu1
        Me.Name = "_MainForm"
        Me.Text = "STAAD.Pro-to-PDMS Translator"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

End Class
