''' <summary>
''' Checks how MEMBER PROPERTY lines become section references and parameters in the macro, on a
''' shared frame of six joints and seven members.
''' </summary>
Public Class PropertyTests

    ''' <summary>
    ''' BlockTests also puts Frame before its undefined-reference cases, so its joints and members
    ''' bound what those cases can name.
    ''' </summary>
    Public Const Frame As String = "UNIT METER KN" & vbLf & "JOINT COORDINATES" & vbLf &
        "1 0 0 0; 2 0 3 0; 3 4 3 0; 4 4 0 0; 5 8 3 0; 6 8 0 0" & vbLf &
        "MEMBER INCIDENCES" & vbLf & "1 1 2; 2 2 3; 3 3 4; 4 3 5; 5 5 6; 6 4 6; 7 1 4" & vbLf

    <Fact>
    Public Sub MemberPropertiesGiveSectionsFromTheCatalogues()
        ' One member per kind: catalogued and missing tables, a PRIS box, a cover plate, a double
        ' channel, a tee cut and a Japanese table.
        Dim mac() As String = Transfer("props", Frame & "MEMBER PROPERTY AMERICAN" & vbLf &
            "1 TABLE ST W12X26" & vbLf & "2 TABLE ST W99X99" & vbLf & "3 PRIS YD 0.3 ZD 0.2" & vbLf &
            "4 TABLE TC W12X26 WP 0.2 TH 0.01" & vbLf & "5 TABLE D C10X15 SP 0.01" & vbLf & "6 TABLE T W12X26" & vbLf &
            "MEMBER PROPERTY JAPANESE" & vbLf & "7 TABLE ST H300" & vbLf & "FINISH")
        ' A vertical I section is turned by 90 degrees.
        Assert.Equal({"Bangle 90", "spref /AISC-SPEC/W12X26"}, Section(mac, 1).Skip(2).ToArray())
        ' A name missing from the catalogue gives only the member's first two lines and a log
        ' entry.
        Assert.Equal(2, Section(mac, 2).Length)
        Assert.Equal({"spref /USER-SPEC/RECTANGLE", "Desparam 300 200"}, Section(mac, 3).Skip(2).ToArray())
        Assert.Equal({"spref /AISC-SPEC/W12X26", "!w =!!ce"}, Section(mac, 4).Skip(2).Take(2).ToArray())
        ' The cover plate becomes a box as long as the member, 4000, with the WP and TH values as
        ' its other sides.
        Assert.Equal({"NEW BOX", "Xlength 4000", "Ylength 200", "Zlength 10"}, Section(mac, 4).SkipWhile(Function(l) l <> "NEW BOX").Take(4).ToArray())
        Assert.Equal(2, Section(mac, 5).Count(Function(l) l = "spref /AISC-SPEC/C10X15.3"))
        Assert.Contains("!M =    distance(!x1,!y1) + 5  ", Section(mac, 5))
        Assert.Contains("new sctn", Section(mac, 5))
        Assert.Equal({"spref /AISC-SPEC/WT6X13"}, Section(mac, 6).Skip(2).ToArray())
        ' Japanese sections are not transferred, so member 7 also stops after two lines.
        Assert.Equal(2, Section(mac, 7).Length)
        Assert.Equal({"SPREF corresponding to STAAD.Pro American Section 2 with name W99X99 is not available.",
                      "The Japanese standard sections are not transfered.",
                      "SPREF corresponding to STAAD.Pro Japanese Section 7 with name H300 is not available."}, LogLines())
    End Sub

    <Fact>
    Public Sub ALaterPropertyLineReplacesTheEarlierOne()
        ' The second header's line gives members 1 and 2 plain W12X26, so nothing of the earlier
        ' PRIS box or tee remains.
        Dim mac() As String = Transfer("reprops", Frame & "MEMBER PROPERTY AMERICAN" & vbLf &
            "1 PRIS YD 0.3 ZD 0.2" & vbLf & "2 TABLE T W12X26" & vbLf &
            "MEMBER PROPERTY AMERICAN" & vbLf & "1 2 TABLE ST W12X26" & vbLf & "FINISH")
        Assert.Equal({"Bangle 90", "spref /AISC-SPEC/W12X26"}, Section(mac, 1).Skip(2).ToArray())
        Assert.Equal({"spref /AISC-SPEC/W12X26"}, Section(mac, 2).Skip(2).ToArray())
    End Sub

    <Fact>
    Public Sub TaperedSectionKeepsBothFlanges()
        ' TAPERED takes seven lengths; the expected Desparam line holds them in millimetres, with
        ' both flanges filled.
        Dim mac() As String = Transfer("tapered", Frame & "MEMBER PROPERTY" & vbLf & "3 TAPERED 0.5 0.01 0.4 0.2 0.02 0.3 0.03" & vbLf & "FINISH")
        Assert.Equal("Desparam 500 200 10 20 0 0 0 450 400 300 0 0", Section(mac, 3).Last())
    End Sub
End Class
