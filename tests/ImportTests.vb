Imports System.Net
Imports System.Threading.Tasks

Public Class ImportTests
    ''' <summary>
    ''' The caption modXMLRet gives each box it raises, so answers to the library's own boxes match
    ''' on it rather than on the main window's captions.
    ''' </summary>
    Private Const Library As String = "Employer Returns"

    ''' <summary>
    ''' Puts strContent into strDir\strName, fills the main window with it and the err and out
    ''' folders, presses OK and answers the windows that open until processing is over.
    ''' </summary>
    Private Function Ok(ByVal frm As frmEmpExe, ByVal strDir As String, ByVal strName As String, ByVal strContent As String,
                        ByVal ParamArray answers As Answer()) As List(Of String)
        File.WriteAllText(Path.Combine(strDir, strName), strContent)
        frm.txtXmlFileName.Text = Path.Combine(strDir, strName)
        ' CreateDirectory returns a folder that is already there, so a second Ok in one test
        ' reuses err and out with the earlier files still in them.
        frm.txtErrRprt.Text = Directory.CreateDirectory(Path.Combine(strDir, "err")).FullName
        frm.txtOutputFolder.Text = Directory.CreateDirectory(Path.Combine(strDir, "out")).FullName
        ' Run also waits until the form's private lbooProcessing reads False, so checks made after
        ' Ok see finished output.
        Return Run(AddressOf frm.cmdOK.PerformClick, Function() Not Field(frm, "lbooProcessing"), answers)
    End Function

    <Fact>
    Public Sub ValidateOnlyReportsValidAndWritesAnErrorReportForInvalid()
        WithWindow(Nothing,
            Sub(frm, strDir)
                frm.chkValOnly.Checked = True
                Dim lSaid = Ok(frm, strDir, "in.xml", "<Return><Employer>1</Employer></Return>", Click(Library, "OK"))
                Assert.Equal({Library & ": The file " & Path.Combine(strDir, "in.xml") & " is valid."}, lSaid)
                Assert.Empty(Directory.GetFiles(Path.Combine(strDir, "err")))
                Assert.Empty(Directory.GetFiles(Path.Combine(strDir, "out")))
                ' XmlDocument.Load rejects the mismatched end tag. Import writes the input path
                ' and the exception message, which carries the line, to in_ErrorReport.txt, named
                ' from the input without its extension.
                lSaid = Ok(frm, strDir, "in.xml", "<Return><Employer>1</Return>", Click(Library, "OK"))
                Dim strReport As String = Path.Combine(strDir, "err", "in_ErrorReport.txt")
                Assert.Equal({Library & ": The file is not valid. Error report located in " & strReport}, lSaid)
                Assert.Matches("in\.xml[\s\S]*Line 1", File.ReadAllText(strReport))
            End Sub)
    End Sub

    <Fact>
    Public Sub ByNetSavesTheLodgementReference()
        WithWindow(IniText("PROXY_ADDR=http://localhost:8080", "USERNAME=clerk", "PASSWORD=secret", "VIEW_SETTINGS=1"),
            Sub(frm, strDir)
                Dim lSaid = Ok(frm, strDir, "in.xml", "<Return/>", Click(Library, "OK"), Click("Success", "OK"))
                Assert.Contains("Proxy address: http://localhost:8080", lSaid(0))
                Assert.Contains("User name: clerk", lSaid(0))
                ' The box Lodge shows when VIEW and DisplayMsgBox are set lists the proxy, user
                ' name, domain and bypass flag, but never PWORD.
                Assert.DoesNotContain("secret", lSaid(0))
                Dim strRef As String = File.ReadAllText(Path.Combine(strDir, "out", "in.lodgRef")).Trim()
                ' Lodge takes the first four bytes of the SHA-256 of the encrypted file as an
                ' Int32, clears the sign bit and pads the remainder mod 1000000 to six digits, so
                ' 42 gives 000042. The random IV changes the reference on each run, so the test
                ' reads it back instead of expecting a fixed value.
                Assert.Matches("^\d{6}$", strRef)
                Assert.Contains("Success. Lodgement Reference = " & strRef, lSaid(1))
                Assert.True(File.Exists(Path.Combine(strDir, "out", "in." & strRef)))
            End Sub)
    End Sub

    <Fact>
    Public Sub ByNetFailureWritesTheNetErrorReport()
        WithWindow(IniText("PROXY_ADDR=http://bad proxy"),
            Sub(frm, strDir)
                ' The space makes WebProxy fail to parse the address, so Lodge returns failure
                ' with NetErrorReport filled before any reference exists.
                Dim lSaid = Ok(frm, strDir, "in.xml", "<Return/>", Click("Error", "OK"))
                Dim strReport As String = Path.Combine(strDir, "err", "in_NetErrorReport.txt")
                Assert.Equal({"Error: Error sending over net. Error report located in " & strReport}, lSaid)
                Assert.Contains("Proxy address: http://bad proxy", File.ReadAllText(strReport))
                Assert.False(File.Exists(Path.Combine(strDir, "out", "in.lodgRef")))
            End Sub)
    End Sub

    <Fact>
    Public Sub EncryptWritesTheEncryptedFile()
        WithWindow(Nothing,
            Sub(frm, strDir)
                ' radFile gives option 2, where Import writes out\in.xml_enc and returns intOption
                ' <> 2, which is False for success.
                frm.radFile.Checked = True
                Dim lSaid = Ok(frm, strDir, "in.xml", "<Return><Employer>Acme</Employer></Return>", Click("Success", "OK"))
                Dim strOut As String = Path.Combine(strDir, "out", "in.xml_enc")
                Assert.Equal({"Success: File " & strOut & " successfully encrypted"}, lSaid)
                Assert.DoesNotContain("Acme", Text.Encoding.UTF8.GetString(File.ReadAllBytes(strOut)))
            End Sub)
    End Sub

    <Fact>
    Public Sub EmailSendsTheEncryptedFileOrSaysWhyNot()
        WithWindow(IniText("EMAIL=payroll@employer.example"),
            Sub(frm, strDir)
                frm.radEmail.Checked = True
                ' With no SMTP host, the Yes answer reaches the empty SMTP check in SendEmail,
                ' which returns True, so the main window reports an email error.
                Dim lSaid = Ok(frm, strDir, "in.xml", "<Return/>", Click(Library, "Yes"), Click("Error", "OK"))
                Assert.Contains("Error emailing XML file.", lSaid(1))
                lSaid = Ok(frm, strDir, "in.xml", "<Return/>", Click(Library, "No"))
                ' No sets EmailAborted and returns False, and only the question box appears.
                Assert.Equal(1, lSaid.Count)
                ' The host goes into the form's live clsHandleIni and is saved, so the next OK
                ' uses it without reopening the window.
                Dim lIni As clsHandleIni = Field(frm, "lIni")
                lIni.SetValue("SMTP", "127.0.0.1")
                lIni.Save()
                Dim lServer As Task(Of String) = SmtpServer()
                lSaid = Ok(frm, strDir, "in.xml", "<Return/>", Click(Library, "Yes"), Click("Success", "OK"))
                Assert.Equal("Success: File " & Path.Combine(strDir, "out", "in.xml_enc") & " successfully emailed.", lSaid(1))
                Dim strMail As String = lServer.Result
                Assert.Contains("RCPT TO:<employer.returns@taxoffice.example>", strMail)
                Assert.Contains("Reply-To: payroll@employer.example", strMail)
                Assert.Matches("(?i)Content-Disposition: attachment;\s*filename=in\.xml_enc", strMail)
            End Sub)
    End Sub

    ''' <summary>A one-message SMTP server on 127.0.0.1 port 25; gives what the client sent.</summary>
    Private Function SmtpServer() As Task(Of String)
        ' Start comes before the task runs, so a connection attempted before the task begins is
        ' queued rather than refused.
        Dim lListener As New Sockets.TcpListener(IPAddress.Loopback, 25)
        lListener.Start()
        Return Task.Run(
            Function()
                Dim sbMail As New Text.StringBuilder
                Using lClient = lListener.AcceptTcpClient(), lReader As New StreamReader(lClient.GetStream()),
                      lWriter As New StreamWriter(lClient.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
                    lWriter.WriteLine("220 localhost")
                    Dim strLine As String = lReader.ReadLine()
                    Do Until strLine Is Nothing OrElse strLine.StartsWith("QUIT")
                        sbMail.AppendLine(strLine)
                        ' After DATA the server answers 354 and records lines up to the lone dot
                        ' that ends the message; the 250 below then acknowledges it.
                        If strLine = "DATA" Then
                            lWriter.WriteLine("354 go on")
                            Do Until strLine Is Nothing OrElse strLine = "."
                                strLine = lReader.ReadLine()
                                sbMail.AppendLine(strLine)
                            Loop
                        End If
                        ' Every other command, EHLO included, gets a bare 250, so the client is
                        ' offered no extensions.
                        lWriter.WriteLine("250 ok")
                        strLine = lReader.ReadLine()
                    Loop
                    lWriter.WriteLine("221 bye")
                End Using
                lListener.Stop()
                Return sbMail.ToString()
            End Function)
    End Function

    <Fact>
    Public Sub CsvModeProcessesCsvFiles()
        WithWindow(IniText("CSV=1"),
            Sub(frm, strDir)
                Assert.Equal("CSV/XML File", frm.Label1.Text)
                Assert.Equal("Employer Returns XML/CSV validation", frm.Text)
                Run(AddressOf frm.cmdXMLPath.PerformClick, Nothing, Click("Open", "Cancel"))
                Assert.StartsWith("CSV Files (*.csv)|*.csv|Xml files", frm.OpenFileDialog1.Filter)
                frm.radFile.Checked = True
                ' ReadInput makes the header names into element names and the record into one
                ' Record under Records; the output takes the input name without its extension.
                Dim lSaid = Ok(frm, strDir, "in.csv", "Name,Amount" & vbCrLf & "Acme,100" & vbCrLf, Click("Success", "OK"))
                Assert.Contains("in.xml_enc successfully encrypted", lSaid(0))
                frm.chkValOnly.Checked = True
                ' The record has three fields against two header names, so ReadInput throws with
                ' line intLine + 1, which is 2 for the first record. Validation only still yields
                ' the error report.
                lSaid = Ok(frm, strDir, "bad.csv", "Name,Amount" & vbCrLf & "Acme,100,7" & vbCrLf, Click(Library, "OK"))
                Assert.Contains("Error report located in", lSaid(0))
                Assert.Contains("Line 2", File.ReadAllText(Path.Combine(strDir, "err", "bad_ErrorReport.txt")))
                ' Read as CSV, the comma would give two fields against a one-field header, so the
                ' expected valid result shows that an .xml file is still loaded as XML.
                lSaid = Ok(frm, strDir, "in.xml", "<Return>" & vbCrLf & "<Name>Acme, Ltd</Name>" & vbCrLf & "</Return>", Click(Library, "OK"))
                Assert.Contains("is valid", lSaid(0))
            End Sub)
    End Sub
End Class
