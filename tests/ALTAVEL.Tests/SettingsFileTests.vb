' The settings file (ElmeBex.bmp) writer of READWRITE that keeps the recent-file list.
Public Class SettingsFileTests

    Private Function SettingsFile(ByVal ParamArray lines As String()) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), "altavel-ini-" & Guid.NewGuid().ToString("N") & ".bmp")
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    ' A section header on the last line gets the key under it, not a second header; a key whose
    ' name ends with the written key's name keeps its value.
    <Fact>
    Public Sub WriteKeepsOneSectionAndOtherKeys()
        Dim file = SettingsFile("[Other]", "a=1", "[Compatibility]")
        ALTAVEL.READWRITE.WritePrivateFileString("Compatibility", "File1", "x.BLT", file)
        Assert.Equal({"[Other]", "a=1", "[Compatibility]", "File1=x.BLT"}, IO.File.ReadAllLines(file))

        file = SettingsFile("[Compatibility]", "RecentFile1=r.BLT", "[Other]")
        ALTAVEL.READWRITE.WritePrivateFileString("Compatibility", "File1", "x.BLT", file)
        Assert.Equal({"[Compatibility]", "RecentFile1=r.BLT", "File1=x.BLT", "[Other]"}, IO.File.ReadAllLines(file))
    End Sub
End Class
