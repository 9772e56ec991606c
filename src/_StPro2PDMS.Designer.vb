Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class _StPro2PDMS
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	Friend WithEvents Transfer As System.Windows.Forms.Button
	Friend WithEvents btnClose As System.Windows.Forms.Button
	Friend WithEvents cmd_nfile As System.Windows.Forms.Button
	Friend WithEvents cmd_stfile As System.Windows.Forms.Button
	Friend WithEvents MacFilePath As System.Windows.Forms.OpenFileDialog
	Friend WithEvents StproFilePath As System.Windows.Forms.OpenFileDialog
	Friend WithEvents StaadFilename As System.Windows.Forms.TextBox
	Friend WithEvents MacFileName As System.Windows.Forms.TextBox
	Friend WithEvents lblNeutralFIle As System.Windows.Forms.Label
	Friend WithEvents lblStaadpro As System.Windows.Forms.Label
	Friend WithEvents FrameWorkName As System.Windows.Forms.TextBox
	Friend WithEvents Frame_Work As System.Windows.Forms.Label
	Friend WithEvents SubFrame_Work As System.Windows.Forms.Label
	Friend WithEvents SubFrameWorkName As System.Windows.Forms.TextBox
	Friend WithEvents FrameWork As System.Windows.Forms.RadioButton
	Friend WithEvents SubFrameWork As System.Windows.Forms.RadioButton
	Friend WithEvents GrpBox As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(_StPro2PDMS))
        Me.lblNeutralFIle = New System.Windows.Forms.Label
        Me.lblStaadpro = New System.Windows.Forms.Label
        Me.StaadFilename = New System.Windows.Forms.TextBox
        Me.MacFileName = New System.Windows.Forms.TextBox
        Me.Transfer = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.MacFilePath = New System.Windows.Forms.OpenFileDialog
        Me.StproFilePath = New System.Windows.Forms.OpenFileDialog
        Me.cmd_nfile = New System.Windows.Forms.Button
        Me.cmd_stfile = New System.Windows.Forms.Button
        Me.FrameWorkName = New System.Windows.Forms.TextBox
        Me.Frame_Work = New System.Windows.Forms.Label
        Me.SubFrame_Work = New System.Windows.Forms.Label
        Me.SubFrameWorkName = New System.Windows.Forms.TextBox
        Me.FrameWork = New System.Windows.Forms.RadioButton
        Me.SubFrameWork = New System.Windows.Forms.RadioButton
        Me.GrpBox = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.GrpBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNeutralFIle
        '
        Me.lblNeutralFIle.AutoSize = True
        Me.lblNeutralFIle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNeutralFIle.Location = New System.Drawing.Point(48, 56)
        Me.lblNeutralFIle.Name = "lblNeutralFIle"
        Me.lblNeutralFIle.Size = New System.Drawing.Size(114, 15)
        Me.lblNeutralFIle.TabIndex = 1
        Me.lblNeutralFIle.Text = "Select Neutral File"
        Me.lblNeutralFIle.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblStaadpro
        '
        Me.lblStaadpro.AutoSize = True
        Me.lblStaadpro.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStaadpro.Location = New System.Drawing.Point(24, 16)
        Me.lblStaadpro.Name = "lblStaadpro"
        Me.lblStaadpro.Size = New System.Drawing.Size(139, 15)
        Me.lblStaadpro.TabIndex = 2
        Me.lblStaadpro.Text = "STAAD.Pro File Name"
        Me.lblStaadpro.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'StaadFilename
        '
        Me.StaadFilename.AcceptsTab = True
        Me.StaadFilename.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StaadFilename.Location = New System.Drawing.Point(168, 16)
        Me.StaadFilename.Name = "StaadFilename"
        Me.StaadFilename.Size = New System.Drawing.Size(224, 20)
        Me.StaadFilename.TabIndex = 3
        Me.StaadFilename.Text = ""
        '
        'MacFileName
        '
        Me.MacFileName.AcceptsTab = True
        Me.MacFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MacFileName.Location = New System.Drawing.Point(168, 56)
        Me.MacFileName.Name = "MacFileName"
        Me.MacFileName.Size = New System.Drawing.Size(224, 20)
        Me.MacFileName.TabIndex = 4
        Me.MacFileName.Text = ""
        '
        'Transfer
        '
        Me.Transfer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Transfer.Location = New System.Drawing.Point(16, 320)
        Me.Transfer.Name = "Transfer"
        Me.Transfer.Size = New System.Drawing.Size(88, 24)
        Me.Transfer.TabIndex = 7
        Me.Transfer.Text = "&Transfer"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(360, 320)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 24)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "&Close"
        '
        'MacFilePath
        '
        Me.MacFilePath.CheckFileExists = False
        Me.MacFilePath.Title = "Select Neutral File"
        '
        'cmd_nfile
        '
        Me.cmd_nfile.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.cmd_nfile.Location = New System.Drawing.Point(408, 56)
        Me.cmd_nfile.Name = "cmd_nfile"
        Me.cmd_nfile.Size = New System.Drawing.Size(32, 24)
        Me.cmd_nfile.TabIndex = 4
        Me.cmd_nfile.Text = "..."
        '
        'cmd_stfile
        '
        Me.cmd_stfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_stfile.Location = New System.Drawing.Point(408, 16)
        Me.cmd_stfile.Name = "cmd_stfile"
        Me.cmd_stfile.Size = New System.Drawing.Size(32, 24)
        Me.cmd_stfile.TabIndex = 9
        Me.cmd_stfile.Text = "..."
        '
        'FrameWorkName
        '
        Me.FrameWorkName.Location = New System.Drawing.Point(200, 80)
        Me.FrameWorkName.Name = "FrameWorkName"
        Me.FrameWorkName.Size = New System.Drawing.Size(200, 21)
        Me.FrameWorkName.TabIndex = 14
        Me.FrameWorkName.Text = ""
        '
        'Frame_Work
        '
        Me.Frame_Work.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame_Work.Location = New System.Drawing.Point(48, 80)
        Me.Frame_Work.Name = "Frame_Work"
        Me.Frame_Work.Size = New System.Drawing.Size(136, 23)
        Me.Frame_Work.TabIndex = 15
        Me.Frame_Work.Text = "Name of FrameWork"
        '
        'SubFrame_Work
        '
        Me.SubFrame_Work.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubFrame_Work.Location = New System.Drawing.Point(24, 128)
        Me.SubFrame_Work.Name = "SubFrame_Work"
        Me.SubFrame_Work.Size = New System.Drawing.Size(160, 23)
        Me.SubFrame_Work.TabIndex = 16
        Me.SubFrame_Work.Text = "Name of Sub-frameWork"
        Me.SubFrame_Work.UseMnemonic = False
        '
        'SubFrameWorkName
        '
        Me.SubFrameWorkName.Enabled = False
        Me.SubFrameWorkName.Location = New System.Drawing.Point(200, 128)
        Me.SubFrameWorkName.Name = "SubFrameWorkName"
        Me.SubFrameWorkName.Size = New System.Drawing.Size(200, 21)
        Me.SubFrameWorkName.TabIndex = 17
        Me.SubFrameWorkName.Text = ""
        '
        'FrameWork
        '
        Me.FrameWork.Checked = True
        Me.FrameWork.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameWork.Location = New System.Drawing.Point(32, 32)
        Me.FrameWork.Name = "FrameWork"
        Me.FrameWork.Size = New System.Drawing.Size(152, 24)
        Me.FrameWork.TabIndex = 18
        Me.FrameWork.TabStop = True
        Me.FrameWork.Text = "FrameWork of PDMS"
        '
        'SubFrameWork
        '
        Me.SubFrameWork.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubFrameWork.Location = New System.Drawing.Point(200, 32)
        Me.SubFrameWork.Name = "SubFrameWork"
        Me.SubFrameWork.Size = New System.Drawing.Size(200, 24)
        Me.SubFrameWork.TabIndex = 19
        Me.SubFrameWork.Text = "Sub-FrameWork of PDMS"
        '
        'GrpBox
        '
        Me.GrpBox.Controls.AddRange(New System.Windows.Forms.Control() {Me.SubFrameWork, Me.FrameWork, Me.Frame_Work, Me.FrameWorkName, Me.SubFrame_Work, Me.SubFrameWorkName})
        Me.GrpBox.Location = New System.Drawing.Point(16, 104)
        Me.GrpBox.Name = "GrpBox"
        Me.GrpBox.Size = New System.Drawing.Size(432, 176)
        Me.GrpBox.TabIndex = 20
        Me.GrpBox.TabStop = False
        Me.GrpBox.Text = "Transfer to"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(16, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(432, 96)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(16, 296)
        Me.ProgressBar.Maximum = 4
        Me.ProgressBar.Minimum = 1
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(432, 16)
        Me.ProgressBar.Step = 0
        Me.ProgressBar.TabIndex = 22
        Me.ProgressBar.Value = 1
        '
        '_StPro2PDMS
        '
        Me.AcceptButton = Me.Transfer
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(462, 352)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ProgressBar, Me.btnClose, Me.Transfer, Me.GrpBox, Me.lblStaadpro, Me.lblNeutralFIle, Me.cmd_stfile, Me.cmd_nfile, Me.MacFileName, Me.StaadFilename, Me.GroupBox1})
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "_StPro2PDMS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TransparencyKey = System.Drawing.SystemColors.ActiveBorder
        Me.GrpBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
