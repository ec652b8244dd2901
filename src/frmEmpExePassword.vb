Partial Public Class frmEmpExePassword

    Private lIni As clsHandleIni
    Private lstrCurPword As String
    Private lbooSuccess As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' The settings file that OK switches to plain text. Must be set before the form is shown.
    ''' </summary>
    Public Property Ini() As clsHandleIni
        Get
            Return lIni
        End Get
        Set(ByVal Value As clsHandleIni)
            lIni = Value
        End Set
    End Property

    ''' <summary>
    ''' The proxy password the user must enter again.
    ''' </summary>
    Public Property CurPword() As String
        Get
            Return lstrCurPword
        End Get
        Set(ByVal Value As String)
            lstrCurPword = Value
        End Set
    End Property

    ''' <summary>
    ''' True once the settings file has been switched to plain text.
    ''' </summary>
    Public ReadOnly Property Success() As Boolean
        Get
            Return lbooSuccess
        End Get
    End Property

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK1.Click
        Try
            ' A wrong password saves nothing and the dialog stays open.
            If txtPassword.Text <> lstrCurPword Then
                strMsg = "The password is not correct."
                MsgBox(strMsg, MsgBoxStyle.Information, "Password")
                txtPassword.Focus()
                Return
            End If
            lIni.SetValue(gKeys(eKEYS.eENCRYPT), "0")
            lIni.SetEncrypt = False
            lIni.Save()
            lbooSuccess = True
            Me.Close()
        Catch ex As Exception
            Call ITAXError("", "")
        End Try
    End Sub
End Class
