Imports System.Collections

Public Class IniTests

    <Fact>
    Public Sub IniKeepsOnlyItsKeysUnderANewHeader()
        NewFolder()
        theLog = New clsDebugLog("", False)
        File.WriteAllText("t.ini", "#old header" & vbCrLf & "FILE_PATH=in.xml" & vbCrLf & "OLD=1" & vbCrLf)
        Dim lIni As New clsHandleIni("t.ini", New ArrayList({"FILE_PATH", "CSV"}), "header")
        Dim strCsv As String = "kept"
        lIni.GetValue("CSV", strCsv)
        lIni.SetValue("NEW", "2")
        lIni.Save()
        Assert.Equal("kept", strCsv)
        Assert.Equal({"#header", "FILE_PATH=in.xml", "CSV="}, File.ReadAllLines("t.ini"))
    End Sub

    <Fact>
    Public Sub EncryptedFileDecryptsToTheSame()
        NewFolder()
        File.WriteAllText("plain.txt", "FILE_PATH=C:\returns\in.xml" & vbCrLf & "PASSWORD=secret" & vbCrLf)
        Assert.False(New clsEncDecVBNet("plain.txt", "enc.bin", True, "key").Encrypt())
        Assert.False(New clsEncDecVBNet("enc.bin", "dec.txt", True, "key").Decrypt())
        Assert.DoesNotContain("secret", Text.Encoding.UTF8.GetString(File.ReadAllBytes("enc.bin")))
        Assert.Equal(File.ReadAllBytes("plain.txt"), File.ReadAllBytes("dec.txt"))
    End Sub
End Class
