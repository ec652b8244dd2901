' Settings dialog that fills text boxes and check boxes from the ini handler on Load and writes
' them all back on OK. Ini must be set before the form is shown; otherwise Load's calls throw and
' go to ITAXError. lbooInit keeps the encryption check box handler inactive while Load fills the
' controls. Switching encryption off while a password is entered opens frmEmpExePassword, which
' can switch it back on.
Partial Public Class frmEmpExeSettings

    ''' <summary>
    ''' Stays True until Load finishes, so CheckedChanged events raised while settings are filled in
    ''' are ignored.
    ''' </summary>
    Private lbooInit As Boolean = True
    Private lIni As clsHandleIni

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Property Ini() As clsHandleIni
        Get
            Return lIni
        End Get
        Set(ByVal Value As clsHandleIni)
            lIni = Value
        End Set
    End Property

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK1.Click
        Try

            ' An empty address is accepted; a non-empty one only needs an "@" anywhere, so "a@"
            ' passes. On failure nothing is saved and the form stays open.
            If txtEmailAddr.Text <> "" Then
                If txtEmailAddr.Text.IndexOf("@") = -1 Then
                    strMsg = "You need to enter a valid email address if you wish to use one."
                    MsgBox(strMsg, MsgBoxStyle.Information, "JALROZO")
                    txtEmailAddr.Focus()
                    Return
                End If
            End If
            lIni.SetValue(gKeys(eKEYS.eSMTP), txtSMTP.Text)
            lIni.SetValue(gKeys(eKEYS.eEMAIL), txtEmailAddr.Text)
            lIni.SetValue(gKeys(eKEYS.ePROXY), txtProxy.Text)
            lIni.SetValue(gKeys(eKEYS.eUNAME), txtUserName.Text)
            lIni.SetValue(gKeys(eKEYS.ePWORD), txtPassword.Text)
            lIni.SetValue(gKeys(eKEYS.eDOMAIN), txtDomain.Text)
            ' Check boxes are stored as "1" or "0"; Load treats only an exact "1" as checked.
            Dim lstrBypass As String = IIf(chkBypass.Checked = True, "1", "0")
            lIni.SetValue(gKeys(eKEYS.eBYPASS), lstrBypass)
            Dim lstrView As String = IIf(chkView.Checked = True, "1", "0")
            lIni.SetValue(gKeys(eKEYS.eVIEW), lstrView)
            Dim lstrEncrypt As String = IIf(chkEncrypt.Checked = True, "1", "0")
            lIni.SetValue(gKeys(eKEYS.eENCRYPT), lstrEncrypt)
            ' CBool turns "1" into True and "0" into False; it is set before Save is called.
            lIni.SetEncrypt = CBool(lstrEncrypt)
            lIni.Save()
            ' Reached only if every write and Save succeeded; any exception goes to ITAXError and
            ' leaves the form open.
            Me.Close()
        Catch ex As Exception
            Call ITAXError("", "")
        End Try
    End Sub

    Private Sub frmEmpExeSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            'Load the current settings
            Dim lstrBypass As String
            Dim lstrView As String
            Dim lstrEncrypt As String
            Try

                lIni.Load()

                lIni.GetValue(gKeys(eKEYS.eSMTP), txtSMTP.Text)
                lIni.GetValue(gKeys(eKEYS.eEMAIL), txtEmailAddr.Text)
                lIni.GetValue(gKeys(eKEYS.ePROXY), txtProxy.Text)
                lIni.GetValue(gKeys(eKEYS.eUNAME), txtUserName.Text)
                lIni.GetValue(gKeys(eKEYS.ePWORD), txtPassword.Text)
                lIni.GetValue(gKeys(eKEYS.eDOMAIN), txtDomain.Text)
                lIni.GetValue(gKeys(eKEYS.eBYPASS), lstrBypass)
                ' Cleared first so a missing or unexpected value leaves the box unchecked.
                chkBypass.Checked = False
                If lstrBypass = "1" Then
                    chkBypass.Checked = True
                End If

                lIni.GetValue(gKeys(eKEYS.eVIEW), lstrView)
                chkView.Checked = False
                If lstrView = "1" Then
                    chkView.Checked = True
                End If

                lIni.GetValue(gKeys(eKEYS.eENCRYPT), lstrEncrypt)
                chkEncrypt.Checked = False
                If lstrEncrypt = "1" Then
                    chkEncrypt.Checked = True
                End If
            Catch ex As Exception
                Call ITAXError("", "")
            End Try
        Finally
            ' Runs even when loading failed, so the encryption handler is active from here on.
            lbooInit = False
        End Try
    End Sub

    Private Sub chkEncrypt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEncrypt.CheckedChanged
        Try
            ' Skips changes made during Load and does nothing when no ini handler was given.
            If lbooInit = False AndAlso lIni IsNot Nothing Then
                lIni.Load()
                'Display the password dialog when encryption is switched off and a password is set
                If chkEncrypt.Checked = False And txtPassword.Text <> "" Then
                    'Pass the lIni to frmEmpExePassword
                    Dim frmNewPword As New frmEmpExePassword
                    frmNewPword.Ini = lIni
                    frmNewPword.CurPword = txtPassword.Text
                    frmNewPword.ShowDialog()
                    If frmNewPword.Success = False Then
                        ' Setting Checked back to True raises this handler again, but the dialog
                        ' only opens when Checked is False, so it does not loop.
                        chkEncrypt.Checked = True
                    End If
                    ' ShowDialog does not dispose the form, so it is disposed here after Success
                    ' has been read.
                    frmNewPword.Dispose()
                End If
            End If
        Catch ex As Exception
            Call ITAXError("", "")
        End Try
    End Sub
End Class
