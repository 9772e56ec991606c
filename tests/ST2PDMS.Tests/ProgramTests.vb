''' <summary>
''' Checks the program around the translator: product details from the shipped ini, the About box,
''' the manual, the main dialog's fields and input checks, and the licence check's error paths.
''' </summary>
Public Class ProgramTests

    <Fact>
    Public Sub StartReadsTheShippedProductIni()
        ' The expected values come from the ini file shipped with the program.
        General.ReadProductIni()
        Assert.Equal("STAAD.Pro-to-PDMS Translator", General.ProductDesc)
        Assert.Equal("Translator", General.ProductType)
        Assert.Equal("1.0", General.ProductVer)
        Assert.Equal("35567", General.SerialNo)
    End Sub

    <Fact>
    Public Sub AboutShowsTypeVersionAndSerial()
        General.ReadProductIni()
        ' The load handler is private, so it is called by name with empty arguments.
        CallPrivate(General.about, "_frmAbout_Load", Nothing, Nothing)
        Assert.Equal("Translator 1.0", General.about.Label2.Text)
        Assert.Equal("Serial No: 35567", General.about.SrNo.Text)
    End Sub

    <Fact>
    Public Sub HelpOpensTheShippedManual()
        Assert.True(File.Exists(General.app + "\Manuals\STPRO2PDMS.pdf"))
    End Sub

    <Fact>
    Public Sub DialogFieldsFollowTheModelName()
        ' Naming the model "fields" fills the macro file and framework names from it.
        Dim form As _StPro2PDMS = Dialog("fields", "FINISH")
        Assert.EndsWith("\fields.mac", form.MacFileName.Text)
        Assert.Equal("fields", form.FrameWorkName.Text)

        ' Checking the sub-framework box names it after the framework with "-SBFR" and sets
        ' General.bSubFrameWork.
        form.SubFrameWork.Checked = True
        Assert.Equal("fields-SBFR", form.SubFrameWorkName.Text)
        Assert.True(General.bSubFrameWork)

        form.StaadFilename.Text = "\tmp\model"
        ' Leaving the file boxes adds a missing ".std" or ".mac" extension.
        CallPrivate(form, "staadfilename_Leave", Nothing, Nothing)
        Assert.Equal("\tmp\model.std", form.StaadFilename.Text)
        form.MacFileName.Text = "\tmp\out"
        CallPrivate(form, "nfilename_Leave", Nothing, Nothing)
        Assert.Equal("\tmp\out.mac", form.MacFileName.Text)
    End Sub

    <Fact>
    Public Sub ValidateInputRefusesAnEmptyField()
        Dim form As _StPro2PDMS = Dialog("fields", "FINISH")
        form.MacFileName.Text = ""
        Assert.Null(Transfer(form))
        Assert.Equal({"Enter all the necessary data and proceed..."}, Messages.ToArray())

        form = Dialog("fields", "FINISH")
        form.FrameWorkName.Text = ""
        Assert.Null(Transfer(form))
        Assert.Equal({"Please enter Name of the Framework and continue...."}, Messages.ToArray())

        form = Dialog("fields", "FINISH")
        ' A bare file name with no folder fails the folder check.
        form.MacFileName.Text = "fields.mac"
        Assert.Null(Transfer(form))
        Assert.Equal({"Macfile path does not exists"}, Messages.ToArray())
    End Sub

    <Fact>
    Public Sub LicenceCheckReportsAMissingOrSilentServer()
        ' The server setting is restored in Finally, so later tests see it unchanged.
        Dim server As String = General.LicenseServer
        Try
            General.LicenseServer = ""
            Assert.Equal("Error, Environmental variable QUAROTO not defined", General.License.CheckLicense(General.Product, General.pcode))
            ' Nothing listens on the licence port of this machine while the tests run.
            General.LicenseServer = "localhost"
            Assert.StartsWith("Error, Not able to contact remote machine localhost. Possible causes are", General.License.CheckLicense(General.Product, General.pcode))
            ' Renew / Repair Activation Key asks for the product key first and shows the failure.
            Answering(Sub() General.Install.ShowDialog())
            ' _Install_Load strips the "Error, " prefix, shows the server's failure and closes the
            ' form before it appears.
            Assert.StartsWith("Not able to contact remote machine localhost.", Messages.Single())
            Assert.False(General.Install.Visible)
        Finally
            General.LicenseServer = server
        End Try
    End Sub
End Class
