''' <summary>
''' Checks the dialog's transfer of a STAAD model text into a macro, using the Steps helpers to run
''' its private steps and collect the message boxes they show. Each test writes a model file, runs
''' validation, reading and macro writing, and then checks the macro lines, the shared General
''' state, the messages or the log. All tests share General and its databases, and the last one
''' swaps General.app before restoring it.
''' </summary>
Public Class TransferTests

    <Fact>
    Public Sub TransferWritesFrameworkJointsAndMembers()
        ' Coordinates are in metres, so the macro gets millimetres: joint 4 (4, 0, 2), with Y up,
        ' becomes E 4000 N -2000 U 0.
        Dim mac() As String = Transfer("frame", "STAAD SPACE" & vbLf & "UNIT METER KN" & vbLf & "JOINT COORDINATES" & vbLf &
            "1 0 0 0; 2 0 3 0; 3 4 3 0; 4 4 0 2;" & vbLf & "MEMBER INCIDENCES" & vbLf & "1 1 2; 2 2 3; 3 3 4;" & vbLf & "FINISH")
        Assert.Equal({"/frame", "Handle(2,109)", "New FRMW /frame"}, mac.Take(3).ToArray())
        Assert.Contains("New FRMW /frame-PNODE", mac)
        Assert.Equal({"Npos E 0 N 0 U 0 wrt world", "Npos E 0 N 0 U 3000 wrt world", "Npos E 4000 N 0 U 3000 wrt world", "Npos E 4000 N -2000 U 0 wrt world"},
                     mac.Where(Function(l) l.StartsWith("Npos")).ToArray())
        ' Each member writes a POSS and POSE pair from its incidence, so member 2 (joints 2 to 3)
        ' starts at joint 2 and ends at joint 3.
        Assert.Equal({"POSS E 0 N 0 U 0 wrt world", "POSE E 0 N 0 U 3000 wrt world", "POSS E 0 N 0 U 3000 wrt world", "POSE E 4000 N 0 U 3000 wrt world",
                      "POSS E 4000 N 0 U 3000 wrt world", "POSE E 4000 N -2000 U 0 wrt world"},
                     mac.Where(Function(l) l.StartsWith("POS")).ToArray())
        Assert.Equal("label /END", mac.Last())
    End Sub

    <Fact>
    Public Sub ReaderKeepsZUpAndFollowsUnitChanges()
        ' Joint 1 is read under METER and scaled by 1000; joint 2 comes after UNIT MMS and is kept
        ' as given.
        Assert.NotNull(Transfer("zup", "SET Z UP" & vbLf & "UNIT METER" & vbLf & "JOINT COORDINATES" & vbLf & "1 1 2 3" & vbLf &
            "UNIT MMS" & vbLf & "2 5 6 7" & vbLf & "FINISH"))
        Assert.True(General.Zvertical)
        ' With Z up, the stored x, y and z keep the file's order.
        Assert.Equal({1000.0, 2000.0, 3000.0}, {General.nodes(1).x, General.nodes(1).y, General.nodes(1).z})
        Assert.Equal({5.0, 6.0, 7.0}, {General.nodes(2).x, General.nodes(2).y, General.nodes(2).z})
    End Sub

    <Fact>
    Public Sub MemberOnAnUndefinedJointStopsTheTransfer()
        Dim form As _StPro2PDMS = Dialog("badjoint", "JOINT COORDINATES" & vbLf & "1 0 0 0" & vbLf & "MEMBER INCIDENCES" & vbLf & "1 1 9" & vbLf & "FINISH")
        ' Reading fails on the member, so WriteMacFile never runs and no macro file is left.
        Assert.Null(Transfer(form))
        Assert.StartsWith("9 is not a valid Joint reference in Member Incidences", Messages.Single())
        Assert.False(IO.File.Exists(form.MacFileName.Text.Replace("\", "/")))
    End Sub

    <Fact>
    Public Sub CatalogueLookupsGoThroughTheMappingDatabases()
        Dim form As _StPro2PDMS = Dialog("lookup", "FINISH")
        ' Follows Transfer's order up to opening the databases, but skips reading because only
        ' lookups are checked.
        CallPrivate(form, "ValidateInput")
        General.Initialize()
        General.OpenDataBase()
        Try
            Assert.Equal("/AISC-SPEC/W12X26", General.process.GetSpref("American", "W12X26", Nothing))
            Assert.Equal("/UNSET", General.process.GetSpref("American", "NOSUCH", Nothing))
            Assert.Equal("/USER-SPEC/RECTANGLE", General.process.GetUserDefinedSec("BOX"))
            Assert.Equal("/UNSET", General.process.GetSpref("Japanese", "H300", Nothing))
            ' Two Japanese lookups leave a single log line, which is checked after the databases
            ' close.
            Assert.Equal("/UNSET", General.process.GetSpref("Japanese", "H400", Nothing))
        Finally
            ' Closing in Finally means a failed assertion does not leave the databases open for
            ' the next test.
            General.CloseDataBase()
        End Try
        Assert.Equal({"The Japanese standard sections are not transfered."}, LogLines())

        ' A catalogue without the standard's table: each lookup shows the error and the transfer goes on.
        Dim app As String = General.app
        General.app = Path.Combine(Folder, "nocat")
        Directory.CreateDirectory(Path.Combine(General.app, "mapping"))
        ' Empty files have no tables, so each American lookup reports an error.
        File.WriteAllText(Path.Combine(General.app, "mapping", "standardsection.mdb"), "")
        File.WriteAllText(Path.Combine(General.app, "mapping", "UserDefinedSection.mdb"), "")
        Try
            Dim mac() As String = Transfer("nocat", PropertyTests.Frame & "MEMBER PROPERTY" & vbLf & "1 TABLE RA L40404" & vbLf & "FINISH")
            Assert.Equal(3, Messages.Where(Function(m) m.EndsWith("no such table: American")).Count())
            ' The transfer still finishes, and member 1's section keeps the one line that follows
            ' its first two.
            Assert.Equal({"Bangle 90"}, Section(mac, 1).Skip(2).ToArray())
        Finally
            ' Restoring in Finally keeps later tests on the original mapping folder.
            General.app = app
        End Try
    End Sub
End Class
