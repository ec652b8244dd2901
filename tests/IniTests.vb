Imports System.Collections

Public Class IniTests
    Implements IDisposable

    ' A failure here shows in the values; no error box waits for an answer.
    Public Sub New()
        gERR_NOTU_S = "N"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        gERR_NOTU_S = ""
    End Sub

    <Fact>
    Public Sub IniKeepsOnlyItsKeysUnderANewHeader()
        NewFolder()
        theLog = New clsDebugLog("", False)
        ' Written by hand: no FILE_PATH line, which marks a plain file, a line with no value and a key twice.
        File.WriteAllText("t.ini", "#old header" & vbCrLf & "SMTP=old" & vbCrLf & "no value" & vbCrLf &
                          "SMTP=mail.local" & vbCrLf & "OLD=1" & vbCrLf)
        Dim lIni As New clsHandleIni("t.ini", New ArrayList({"SMTP", "CSV"}), "header")
        lIni.SetValue("NEW", "2")
        lIni.Save()
        Assert.Equal({"#header", "SMTP=mail.local", "CSV="}, File.ReadAllLines("t.ini"))
    End Sub

    <Fact>
    Public Sub EncryptedFileDecryptsToTheSame()
        NewFolder()
        File.WriteAllText("plain.txt", "FILE_PATH=C:\returns\in.xml" & vbCrLf & "PASSWORD=secret" & vbCrLf)
        Assert.False(New clsEncDecVBNet("plain.txt", "enc.bin", True, "key").Encrypt())
        Assert.False(New clsEncDecVBNet("enc.bin", "dec.txt", True, "key").Decrypt())
        Assert.DoesNotContain("secret", Text.Encoding.UTF8.GetString(File.ReadAllBytes("enc.bin")))
        Assert.Equal(File.ReadAllBytes("plain.txt"), File.ReadAllBytes("dec.txt"))
        File.WriteAllText("short.txt", "CSV=1")
        Assert.False(New clsEncDecVBNet("short.txt", "enc.bin", True, "key").Encrypt())
        Assert.False(New clsEncDecVBNet("enc.bin", "dec.txt", True, "key").Decrypt())
        Assert.Equal("CSV=1", File.ReadAllText("dec.txt"))
    End Sub
End Class
