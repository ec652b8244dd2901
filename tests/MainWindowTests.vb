''' <summary>
''' Exercises the main window end to end through Ui.Run. Starting from modCybeDor.Main creates the
''' settings file and the log, and closing stores the chosen paths and options for the next window.
''' Closing is refused while processing runs, and OK tests the input file and both folders before
''' any work is done. The browse and About buttons are driven through their dialogs, and a bad
''' stored value shows the error box. Each test runs in its own new current folder, so the window
''' reads and writes CybeDor.ini there.
''' </summary>
Public Class MainWindowTests
    Private Const Title As String = "Employer Returns XML validation"

    <Fact>
    Public Sub StartCreatesIniWithAllKeysAndLog()
        Dim strDir As String = NewFolder()
        Run(AddressOf modCybeDor.Main, Nothing, Click(Title, "Cancel"))
        Dim strIni As String() = File.ReadAllLines(Path.Combine(strDir, "CybeDor.ini"))
        ' After the header line, each line's key up to and including = must match gKeys in order,
        ' so the file holds every key once and nothing else.
        Assert.Equal(gKeys.Select(Function(k) k & "="), strIni.Skip(1).Select(Function(l) l.Substring(0, l.IndexOf("=") + 1)))
        ' The log is written from other threads, so it is polled for up to five seconds until the
        ' closing OUT entry shows.
        Dim strLog As String = ReadWhen(Path.Combine(strDir, "CybeDorLog.txt"), "frmEmpExe\.OnClosing\s*,\s*OUT")
        Assert.Matches("CybeDor\.frmEmpExe\.OnLoad\s*,\s*IN", strLog)
        Assert.Matches("\d+:\d+:\d+\.\d+\s*,\s*CybeDor\.frmEmpExe\.OnClosing\s*,\s*OUT", strLog)
    End Sub

    <Fact>
    Public Sub ClosingSavesPathsAndOptionsForTheNextStart()
        Dim strFile As String = Nothing
        WithWindow(Nothing,
            Sub(frm, strDir)
                strFile = Path.Combine(strDir, "in.xml")
                frm.txtXmlFileName.Text = strFile
                frm.txtErrRprt.Text = strDir
                frm.txtOutputFolder.Text = strDir & "out"
                frm.radFile.Checked = True
                frm.chkValOnly.Checked = True
            End Sub)
        ' WithWindow closes the window in its Finally and closing saves the settings, so the file
        ' is read only after WithWindow returns.
        Dim strIni As String = File.ReadAllText("CybeDor.ini")
        Assert.Contains("FILE_PATH=" & strFile, strIni)
        Assert.Contains("OUTPUT_TYPE=2", strIni)
        Assert.Contains("ONLY VALIDATE=1", strIni)
        ' A second window in the same current folder reads the same file, so its controls must
        ' show the saved values.
        Dim lNext As New frmEmpExe
        lNext.Show()
        Assert.Equal(strFile, lNext.txtXmlFileName.Text)
        ' strFile sits in strDir, so its folder equals the error folder saved above.
        Assert.Equal(Path.GetDirectoryName(strFile), lNext.txtErrRprt.Text)
        Assert.Equal(Path.GetDirectoryName(strFile) & "out", lNext.txtOutputFolder.Text)
        Assert.True(lNext.radFile.Checked)
        Assert.True(lNext.chkValOnly.Checked)
        ' With validation only restored, the net option comes up disabled.
        Assert.False(lNext.radNet.Enabled)
        lNext.Close()
    End Sub

    <Fact>
    Public Sub ClosingIsRefusedWhileProcessing()
        WithWindow(Nothing,
            Sub(frm, strDir)
                ' Setting the private flag directly makes Close meet the refusal without any
                ' processing running.
                frm.GetType().GetField("lbooProcessing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, True)
                Dim lSaid = Run(AddressOf frm.Close, Nothing, Click("Please wait...", "OK"))
                Assert.Contains("Please wait until processing is finished", lSaid(0))
                Assert.True(frm.Visible)
                ' The flag is cleared again so the Close in WithWindow's Finally is not refused.
                frm.GetType().GetField("lbooProcessing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, False)
            End Sub)
    End Sub

    <Fact>
    Public Sub OkChecksTheFileAndFoldersFirst()
        WithWindow(Nothing,
            Sub(frm, strDir)
                Dim strFile As String = Path.Combine(strDir, "in.xml")
                File.WriteAllText(strFile, "<a/>")
                frm.txtXmlFileName.Text = Path.Combine(strDir, "none.xml")
                frm.txtErrRprt.Text = strDir
                frm.txtOutputFolder.Text = strDir
                ' Each box titled XML Validation names one failed check, taken in order: input
                ' file, then error folder, then output folder.
                Assert.Contains("XML file not found.", Run(AddressOf frm.cmdOK.PerformClick, Nothing, Click("XML Validation", "OK"))(0))
                frm.txtXmlFileName.Text = strFile
                frm.txtErrRprt.Text = ""
                Assert.Contains("Error log folder does not exist", Run(AddressOf frm.cmdOK.PerformClick, Nothing, Click("XML Validation", "OK"))(0))
                frm.txtErrRprt.Text = strDir
                frm.txtOutputFolder.Text = Path.Combine(strDir, "none")
                Assert.Contains("Output folder does not exist", Run(AddressOf frm.cmdOK.PerformClick, Nothing, Click("XML Validation", "OK"))(0))
                ' Only the settings file, the log and the input exist, so a refused OK creates no
                ' report, output or folder.
                Assert.Equal({"CybeDor.ini", "CybeDorLog.txt", "in.xml"}, Directory.GetFileSystemEntries(strDir).Select(AddressOf Path.GetFileName).OrderBy(Function(s) s))
                Assert.False(Field(frm, "lbooProcessing"))
            End Sub)
    End Sub

    <Fact>
    Public Sub BrowseButtonsOpenTheirDialogsAndCancelKeepsTheBox()
        WithWindow(Nothing,
            Sub(frm, strDir)
                frm.txtXmlFileName.Text = Path.Combine(strDir, "in.xml")
                frm.txtErrRprt.Text = strDir
                frm.txtOutputFolder.Text = strDir
                Run(AddressOf frm.cmdXMLPath.PerformClick, Nothing, Click("Open", "Cancel"))
                Run(AddressOf frm.cmdErrFolder.PerformClick, Nothing, Click("Browse For Folder", "Cancel"))
                Run(AddressOf frm.cmdOutFolder.PerformClick, Nothing, Click("Browse For Folder", "Cancel"))
                Assert.Equal(Path.Combine(strDir, "in.xml"), frm.txtXmlFileName.Text)
                Assert.Equal(strDir, frm.txtErrRprt.Text)
                Assert.Equal(strDir, frm.txtOutputFolder.Text)
                Assert.StartsWith("Xml files (*.xml)", frm.OpenFileDialog1.Filter)
            End Sub)
    End Sub

    <Fact>
    Public Sub AboutButtonOpensTheAboutDialog()
        WithWindow(Nothing,
            Sub(frm, strDir)
                Dim strName As String = Nothing, strVersion As String = Nothing
                Run(AddressOf frm.cmdAbout.PerformClick, Nothing,
                    Reply("About CybeDor",
                        Sub(f)
                            ' The labels are read on the dialog's own thread inside the reply,
                            ' before OK closes the dialog.
                            strName = CType(f, frmEmpExeAbout).lblName.Text
                            strVersion = CType(f, frmEmpExeAbout).lblVersion.Text
                            CType(f, frmEmpExeAbout).cmdOK.PerformClick()
                        End Sub))
                Assert.Equal("CybeDor", strName)
                Assert.Equal("Version " & GetType(frmEmpExe).Assembly.GetName().Version.ToString(), strVersion)
                Assert.False(Application.OpenForms.OfType(Of frmEmpExeAbout)().Any())
            End Sub)
    End Sub

    <Fact>
    Public Sub UnexpectedErrorShowsTheErrorBox()
        For Each strValue As String In {"abc", "xyz"}
            Dim strDir As String = NewFolder()
            File.WriteAllText("CybeDor.ini", IniText("OUTPUT_TYPE=" & strValue))
            Dim lForm As New frmEmpExe
            ' A non-numeric OUTPUT_TYPE fails conversion while the window loads, and Ignore lets
            ' Show return; two different values show that the description quotes the stored value.
            Dim lSaid = Run(AddressOf lForm.Show, Nothing, Click("An error occured in OnLoad on CybeDor.frmEmpExe", "Ignore"))
            lForm.Close()
            Assert.Contains("Error Number:", lSaid(0))
            Assert.Contains("Error Source:", lSaid(0))
            Assert.Contains("Error Description: " & vbTab & "Conversion from string """ & strValue & """", lSaid(0))
        Next
    End Sub
End Class
