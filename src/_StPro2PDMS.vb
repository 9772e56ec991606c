Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class _StPro2PDMS

	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Private Sub Transfer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Transfer.Click
		
		Dim retVal As String
		retVal = General.License.CheckLicense(General.Product, General.pcode)
		' A licence reply containing "Error" is shown without its "Error," prefix and stops the
		' transfer.
		If retVal.IndexOf("Error") <> -1 Then
			General.ShowError(retVal.Replace("Error,", ""))
			Exit Sub
		End If
		If General.License.DecodeRetVal(retVal) = False Then Exit Sub
		
		If ValidateInput() = False Then
			' Every exit path puts the bar back to 1 for the next run.
			ProgressBar.Value = 1
			Exit Sub
		End If
		
		Call General.Initialize()
		
		If ReadStProFile() = False Then
			Call General.DeleteGlobVar()
			ProgressBar.Value = 1
			Exit Sub
		End If
		
		Call General.OpenDataBase()
		
		If WriteMacFile() = False Then
			Call General.stpro2pdms.WriteToLogFile("")
			Call General.DeleteGlobVar()
			ProgressBar.Value = 1
			' The database is closed on both the failure path and the success path.
			Call General.CloseDataBase()
			Exit Sub
		End If
		
		Call General.CloseDataBase()
		
		If System.IO.File.Exists(General.LogFileName) = True Then
			Call General.ShowMessage("Transferred Successfully. Check " & General.LogFileName & " for details ")
		Else
			Call General.ShowMessage("Transferred Successfully. ")
		End If
		ProgressBar.Value = 1
		
	End Sub
	
	Private Function ValidateInput() As Boolean
		'To Check the Input values in the Form
		General.Glob_FrameWorkName = FrameWorkName.Text
		
		General.bFrameWork = True
		' The bar runs from 1 to 4 with a step of 1. Validation, reading and writing each step
		' once, so a full run reaches 4.
		ProgressBar.Value = 1
		ProgressBar.Step = 1
		Call ProgressBar.PerformStep()

		' bSubFrameWork is kept up to date by the two radio button handlers.
		If General.bSubFrameWork = True Then General.Glob_SubFrameWork = SubFrameWorkName.Text
		
		'To Check the STAAD.Pro and Mac files loaded into the textboxes
		If StaadFilename.Text.Equals("") Or MacFileName.Text.Equals("") Then
			Call General.ShowMessage("Enter all the necessary data and proceed...")
			ValidateInput = False
			Exit Function
		End If
		
		'To Check whether entered STAAD.Pro file exist
		If Not (System.IO.File.Exists(StaadFilename.Text)) Then
			Call General.ShowMessage("STAAD.Pro File does not exist")
			ValidateInput = False
			Exit Function
		End If
		
		'To check whether specified Macfile's path exists.
		If Not (System.IO.Directory.Exists(Mid(MacFileName.Text, 1, Math.Max(0, MacFileName.Text.LastIndexOf("\")))) = True) Then
			Call General.ShowMessage("Macfile path does not exists")
			ValidateInput = False
			Exit Function
		End If

		'To check if the Framework name is entered.
		If General.Glob_FrameWorkName = "" Then
			Call General.ShowMessage("Please enter Name of the Framework and continue....")
			ValidateInput = False
			Exit Function
		End If
		
		'To check if the Sub-Framework name is entered.
		If (General.Glob_SubFrameWork = "") And (General.bSubFrameWork = True) Then
			Call General.ShowMessage("Please enter Name of the Subframework and continue....")
			ValidateInput = False
			Exit Function
		End If
		
		'To check whether both FrameWOrk and Sub-FrameWork name are same.
		If (General.Glob_FrameWorkName = General.Glob_SubFrameWork) Then
			Call General.ShowMessage("The name of FrameWork and Sub-FrameWork should not be same. Plese enter the diffrent name for Sub-FrameWork")
			ValidateInput = False
			Exit Function
		Else
			' The success message checks whether this log exists, so an old log is removed first.
			' Only the extension changes, whatever its case; the folders keep their names.
			General.LogFileName = System.IO.Path.ChangeExtension(MacFileName.Text, ".log")
			If System.IO.File.Exists(General.LogFileName) = True Then
				System.IO.File.Delete(General.LogFileName)
			End If
			ValidateInput = True
		End If
	End Function
	
	Private Function ReadStProFile() As Boolean
		'To Call the Module which reads the STAAD.Pro file
		General.Findex = FreeFile
		General.StPro.FileName = StaadFilename.Text
		If General.StPro.OpenFileforReading(General.Findex) = False Then Return False
		Dim flen As Long
		flen = General.StPro.CheckFileSize
		' An empty file only gives a warning, and reading still goes ahead.
		If (flen = 0) Then
			Call General.ShowMessage("There is no content in the file....")
		End If
		If General.ReadStPro.Read = False Then
			Call General.StPro.CloseFile(General.Findex)
			Return False
		End If
		Call General.StPro.CloseFile(General.Findex)
		ProgressBar.PerformStep()
		
		Return True
	End Function
	
	Private Function WriteMacFile() As Boolean
		' The read file was closed before this, so Findex can take a new free number here.
		General.Findex = FreeFile
		General.Mac.FileName = MacFileName.Text
		
		If General.Mac.OpenFileforWriting(General.Findex) = False Then Return False
		If General.process.PDMSMac() = False Then
			Call General.Mac.CloseFile(General.Findex)
			Return False
		End If
		
		'Adding Label END in the Mac file
		General.Mac.Write("label " & Chr(47) & "END")
		General.Mac.CloseFile(General.Findex)
		ProgressBar.PerformStep()
		Return True
		
	End Function
	
	Public Function WriteToLogFile(ByVal LogMessage As String) As Boolean
		General.Logindex = FreeFile
		General.LogFile.FileName = General.LogFileName
		General.LogFile.OpenLogFileforWriting(General.Logindex)
		General.LogFile.WriteLogFile(General.Logindex, LogMessage)
		General.LogFile.CloseFile(General.Logindex)
	End Function
	
	Private Sub cmd_nfile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_nfile.Click
		'This function opens a file selection dialog box and shows the path of the selected
		'file in the neutral file textbox
	
		'Set Common Properties
		MacFilePath.Filter = "Neutral File(.scf) | *.mac"

		MacFilePath.ShowDialog()
		
		'Only if a file is selected in the dialogbox displayed
		If MacFilePath.FileName <> "" Then 
			 MacFileName.Text = VB.LCase(MacFilePath.FileName)
			 FrameWorkName.Text = GetFrameWork()
		End If	    	  
	End Sub
	
	Private Sub txtNFileName_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MacFileName.MouseUp
		
		If MacFileName.Text = "" Then
			' This fills the field only when it is empty, for example "c:\a\b.std" becomes
			' "c:\a\b.mac".
			MacFileName.Text = Replace(VB.LCase(StaadFilename.Text), ".std", ".mac")
			FrameWorkName.Text = GetFrameWork()
		End If
		
	End Sub
	
	Private Sub cmd_stfile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_stfile.Click
		
		'This function opens a file selection dialog box and shows the path of the selected
		'file in the STAAD.Pro file textbox
		
		'Set Common Properties
		StproFilePath.Filter = "Staad.Pro File(.std) | *.std"
		
		StproFilePath.ShowDialog()
		
		'Only if a file is selected in the dialogbox displayed
		If StproFilePath.FileName <> "" Then
			StaadFilename.Text = VB.LCase(StproFilePath.FileName)
			' The field is cleared so the next mouse-up builds it again from the new model file.
			MacFileName.Text = ""
		End If
		
	End Sub
	
	Private Sub nfilename_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MacFileName.Leave
		' The extension is found in any case, so "x.MAC" stays as it is.
		If (VB.LCase(MacFileName.Text).IndexOf(".mac") = -1) And (MacFileName.Text <> "") Then
			MacFileName.Text = VB.LCase(MacFileName.Text & ".mac")
		End If
	End Sub
	
	Private Sub staadfilename_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles StaadFilename.Leave
		If (VB.LCase(StaadFilename.Text).IndexOf(".std") = -1) And (StaadFilename.Text <> "") Then
			StaadFilename.Text = VB.LCase(StaadFilename.Text & ".std")
		End If
	End Sub
	
	Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
		StaadFilename.Text = ""
		MacFileName.Text = ""
		FrameWorkName.Text = ""
		SubFrameWorkName.Text = ""
		General.License.ReleaseLicense(General.Product)
		Me.Close()
	End Sub
	
	Public Function GetFrameWork() As String
		'To get Name of the FrameWork
		GetFrameWork = Mid(StaadFilename.Text, StaadFilename.Text.LastIndexOf("\") + 2)
		GetFrameWork = GetFrameWork.Replace(".std", "")
		GetFrameWork = GetFrameWork.Replace(" ", "")
	End Function
	
	''' <summary>
	''' CheckedChanged fires on both check and uncheck, so this also runs when the sub-framework
	''' option is chosen.
	''' </summary>
	Private Sub FrameWork_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FrameWork.CheckedChanged
		'To set RadioButton handler
		SubFrameWorkName.Text = ""
		SubFrameWorkName.Enabled = False
		General.bSubFrameWork = False
	End Sub
	
	Private Sub SubFrameWork_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SubFrameWork.CheckedChanged
		Dim strsubframework As String 
		If SubFrameWork.Checked = True Then
			SubFrameWorkName.Enabled = True
			SubFrameWorkName.Text = ""
			strsubframework = GetFrameWork()
			If strsubframework <> "" Then
				' For example "beam" becomes "beam-SBFR". With no model file name the box stays
				' empty.
				strsubframework = strsubframework & "-SBFR"
				SubFrameWorkName.Text = strsubframework
			End If
			General.bSubFrameWork = True
		End If
	End Sub
	
	''' <summary>
	''' btnClose calls Me.Close, which also reaches this method, so the licence is released on both
	''' paths.
	''' </summary>
	Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
		General.License.ReleaseLicense(General.Product)
	End Sub
	
	Private Sub _StPro2PDMS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Text = General.ProductDesc
	End Sub
End Class
