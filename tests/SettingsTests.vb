''' <summary>
''' Drives the settings dialog from the main window's Settings button and checks what reaches
''' CybeDor.ini. OK saves edited values but refuses a bad email address. Ticking encryption leaves
''' the file unreadable on disk yet readable by a new window, and unticking it asks for the proxy
''' password through frmEmpExePassword. Dialogs are answered in the order they open, so a dialog
''' that stays open is answered again.
''' </summary>
Public Class SettingsTests
    Private Const Settings As String = "CybeDor Settings"
    Private Const Password As String = "CybeDor Password"

    ''' <summary>
    ''' Decoded as UTF-8 so that an encrypted file can still be searched for plain keys.
    ''' </summary>
    Private Shared Function Ini() As String
        Return Text.Encoding.UTF8.GetString(File.ReadAllBytes("CybeDor.ini"))
    End Function

    <Fact>
    Public Sub ShowsTheStoredSettingsAndOkSavesTheEdits()
        ' ENCRYPT=0 keeps the file plain, so its lines can be read back between steps.
        WithWindow(IniText("SMTP=mail.local", "EMAIL=clerk@employer.example", "PROXY_ADDR=proxy:8080", "USERNAME=clerk",
                           "DOMAIN=office", "BYPASS_ON_LOCAL=1", "VIEW_SETTINGS=0", "ENCRYPT=0"),
            Sub(frm, strDir)
                Dim strShown As String = Nothing, strBetween As String = Nothing
                Dim lSaid = Run(AddressOf frm.cmdSettings.PerformClick, Nothing,
                    Reply(Settings,
                        Sub(f)
                            Dim lSet As frmEmpExeSettings = f
                            strShown = String.Join("|", lSet.txtSMTP.Text, lSet.txtEmailAddr.Text, lSet.txtProxy.Text, lSet.txtUserName.Text,
                                                   lSet.txtDomain.Text, lSet.chkBypass.Checked, lSet.chkView.Checked, lSet.chkEncrypt.Checked)
                            ' This address is refused: a box titled JALROZO names the fault and
                            ' the dialog stays open for the second Reply.
                            lSet.txtEmailAddr.Text = "clerk"
                            lSet.cmdOK1.PerformClick()
                        End Sub),
                    Click("JALROZO", "OK"),
                    Reply(Settings,
                        Sub(f)
                            Dim lSet As frmEmpExeSettings = f
                            ' Read while the refused edit is still in the dialog, so nothing has
                            ' been saved yet.
                            strBetween = Ini()
                            lSet.txtEmailAddr.Text = "payroll@employer.example"
                            lSet.txtPassword.Text = "secret"
                            lSet.chkView.Checked = True
                            lSet.cmdOK1.PerformClick()
                        End Sub))
                Assert.Equal("mail.local|clerk@employer.example|proxy:8080|clerk|office|True|False|False", strShown)
                Assert.Contains("You need to enter a valid email address", lSaid(1))
                Assert.Contains("EMAIL=clerk@employer.example", strBetween)
                Dim strIni As String = Ini()
                Assert.Contains("EMAIL=payroll@employer.example", strIni)
                Assert.Contains("PASSWORD=secret", strIni)
                Assert.Contains("VIEW_SETTINGS=1", strIni)
                Assert.Contains("SMTP=mail.local", strIni)
                Assert.False(Application.OpenForms.OfType(Of frmEmpExeSettings)().Any())
            End Sub)
    End Sub

    <Fact>
    Public Sub EncryptedSettingsAreUnreadableOnDiskAndReadByTheNextWindow()
        WithWindow(IniText("SMTP=mail.local", "ENCRYPT=0"),
            Sub(frm, strDir)
                Run(AddressOf frm.cmdSettings.PerformClick, Nothing,
                    Reply(Settings,
                        Sub(f)
                            CType(f, frmEmpExeSettings).chkEncrypt.Checked = True
                            CType(f, frmEmpExeSettings).cmdOK1.PerformClick()
                        End Sub))
                ' Ticking encryption and pressing OK rewrites the file so that no key is readable
                ' on disk.
                Assert.DoesNotContain("SMTP", Ini())
                ' The new window is never shown, because its constructor already holds the
                ' decrypted values in lIni; GetValue's second argument carries the value back.
                Dim lNext As New frmEmpExe, strSmtp As String = Nothing
                CType(Field(lNext, "lIni"), clsHandleIni).GetValue("SMTP", strSmtp)
                lNext.Dispose()
                Assert.Equal("mail.local", strSmtp)
                Assert.DoesNotContain("SMTP", Ini())
            End Sub)
    End Sub

    <Fact>
    Public Sub UntickingEncryptionAsksForThePassword()
        WithWindow(IniText("PASSWORD=secret", "ENCRYPT=1"),
            Sub(frm, strDir)
                Dim strAfterCancel As String = Nothing, strAfterOk As String = Nothing
                ' Unticking the box opens the password dialog at once. A wrong password brings the
                ' Password box and keeps that dialog open, and Cancel then returns to the settings
                ' with the box ticked again.
                Dim lSaid = Run(AddressOf frm.cmdSettings.PerformClick, Nothing,
                    Reply(Settings, Sub(f) CType(f, frmEmpExeSettings).chkEncrypt.Checked = False),
                    Reply(Password,
                        Sub(f)
                            CType(f, frmEmpExePassword).txtPassword.Text = "wrong"
                            CType(f, frmEmpExePassword).cmdOK1.PerformClick()
                        End Sub),
                    Click("Password", "OK"),
                    Click(Password, "Cancel"),
                    Reply(Settings,
                        Sub(f)
                            ' Boolean & String gives True or False, followed by the whole file.
                            strAfterCancel = CType(f, frmEmpExeSettings).chkEncrypt.Checked & "|" & Ini()
                            CType(f, frmEmpExeSettings).chkEncrypt.Checked = False
                        End Sub),
                    Reply(Password,
                        Sub(f)
                            ' The right password makes frmEmpExePassword set ENCRYPT to 0, turn
                            ' encryption off and save, all before the settings dialog closes.
                            CType(f, frmEmpExePassword).txtPassword.Text = "secret"
                            CType(f, frmEmpExePassword).cmdOK1.PerformClick()
                        End Sub),
                    Reply(Settings,
                        Sub(f)
                            strAfterOk = CType(f, frmEmpExeSettings).chkEncrypt.Checked & "|" & Ini()
                            ' Cancel on the settings dialog does not undo the plain file that the
                            ' password dialog already saved.
                            CType(f, frmEmpExeSettings).cmdCancel1.PerformClick()
                        End Sub))
                Assert.Contains("The password is not correct.", lSaid(2))
                Assert.StartsWith("True|", strAfterCancel)
                Assert.DoesNotContain("PASSWORD", strAfterCancel)
                Assert.StartsWith("False|#", strAfterOk)
                Assert.Contains("PASSWORD=secret", strAfterOk)
                Assert.Contains("ENCRYPT=0", strAfterOk)
            End Sub)
    End Sub
End Class
