' STAND-IN: a small working replacement for the employer-returns library BRIDATOR_EmpDll and for
' the Income Tax lodgement service behind it, neither of which can be had here. It checks that the
' input is well formed (a CSV file is first turned into XML), encrypts it with AES under a key of
' its own, plays the lodgement server for "By NET", and emails the encrypted file through
' System.Net.Mail. Only the members that CybeDor calls are here.
Imports System.IO
Imports System.Net
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml

Public Class modXMLRet
    'Set by the caller before Import.
    Public DisplayMsgBox As Boolean
    Public ErrReportFolder As String
    Public OutputFolder As String
    Public BYPASS As Boolean
    Public VIEW As Boolean
    Public SMTP As String
    Public EMAIL As String
    Public DOMAIN As String
    Public PROXY As String
    Public PWORD As String
    Public UNAME As String
    Public CSV As Boolean
    Public ValOnly As Boolean

    'Results of the last Import.
    Public OutputFile As String
    Public LodgementRef As String
    Public EmailAborted As Boolean
    Public XMLInvalid As Boolean
    Public NetErrorReport As String()
    Public ErrorReport As String

    Private Const lstrTaxOffice As String = "employer.returns@taxoffice.example"
    Private Const lstrKey As String = "BRIDATOR_EmpDll stand-in"
    Private Const lstrTitle As String = "Employer Returns"

    'Validates strFile, then for option 1 (NET), 2 (encrypt to file) or 3 (email) processes it.
    'Returns True on failure and False on success.
    Public Function Import(ByVal strFile As String, ByVal intOption As Integer) As Boolean
        OutputFile = "" : LodgementRef = "" : ErrorReport = ""
        EmailAborted = False : XMLInvalid = False : NetErrorReport = Nothing
        Dim strName As String = Path.GetFileNameWithoutExtension(strFile)
        Dim xmlDoc As XmlDocument
        Try
            xmlDoc = ReadInput(strFile)
        Catch ex As Exception
            XMLInvalid = True
            ErrorReport = Path.Combine(ErrReportFolder, strName & "_ErrorReport.txt")
            File.WriteAllLines(ErrorReport, New String() {"File: " & strFile, ex.Message})
            ShowMsg("The file is not valid. Error report located in " & ErrorReport, MsgBoxStyle.Exclamation)
            Return True
        End Try
        If ValOnly Then
            ShowMsg("The file " & strFile & " is valid.", MsgBoxStyle.Information)
            Return False
        End If
        Try
            Dim bytEnc As Byte() = Encrypt(xmlDoc)
            If intOption = 1 Then Return Lodge(strName, bytEnc)
            OutputFile = Path.Combine(OutputFolder, strName & ".xml_enc")
            File.WriteAllBytes(OutputFile, bytEnc)
            If intOption = 3 Then Return SendEmail(strName)
            Return intOption <> 2
        Catch ex As Exception
            Return True
        End Try
    End Function

    'An XML file must be well formed. A CSV file (when CSV is set) has a header line naming the
    'fields and records of as many comma-separated fields; each record becomes an element.
    Private Function ReadInput(ByVal strFile As String) As XmlDocument
        Dim xmlDoc As New XmlDocument
        If Not CSV Then
            xmlDoc.Load(strFile)
            Return xmlDoc
        End If
        Dim strLines As String() = File.ReadAllLines(strFile)
        Dim xmlRoot As XmlElement = xmlDoc.AppendChild(xmlDoc.CreateElement("Records"))
        If strLines.Length = 0 Then Throw New XmlException("The file is empty.", Nothing, 1, 1)
        Dim strFields As String() = strLines(0).Split(","c)
        For intLine As Integer = 1 To strLines.Length - 1
            If strLines(intLine).Trim = "" Then Continue For
            Dim strVals As String() = strLines(intLine).Split(","c)
            If strVals.Length <> strFields.Length Then
                Throw New XmlException("The record has " & strVals.Length & " fields where the header names " & _
                    strFields.Length & ".", Nothing, intLine + 1, 1)
            End If
            Dim xmlRec As XmlElement = xmlRoot.AppendChild(xmlDoc.CreateElement("Record"))
            For intField As Integer = 0 To strFields.Length - 1
                xmlRec.AppendChild(xmlDoc.CreateElement(XmlConvert.EncodeLocalName(strFields(intField).Trim))) _
                    .InnerText = strVals(intField).Trim
            Next
        Next
        Return xmlDoc
    End Function

    'AES under the stand-in's own key; the random IV leads the output.
    Private Function Encrypt(ByVal xmlDoc As XmlDocument) As Byte()
        Using lAes As Aes = Aes.Create(), msOut As New MemoryStream
            lAes.Key = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(lstrKey))
            msOut.Write(lAes.IV, 0, lAes.IV.Length)
            Using crStream As New CryptoStream(msOut, lAes.CreateEncryptor(), CryptoStreamMode.Write)
                xmlDoc.Save(crStream)
            End Using
            Return msOut.ToArray()
        End Using
    End Function

    'Plays the lodgement server: the reference is six digits computed from the encrypted content.
    Private Function Lodge(ByVal strName As String, ByVal bytEnc As Byte()) As Boolean
        If VIEW And DisplayMsgBox Then
            ShowMsg("Proxy address: " & PROXY & vbCrLf & "User name: " & UNAME & vbCrLf & _
                "Domain: " & DOMAIN & vbCrLf & "Bypass on local: " & BYPASS, MsgBoxStyle.Information)
        End If
        If PROXY <> "" Then
            Try
                Dim lProxy As New WebProxy(PROXY, BYPASS)
                lProxy.Credentials = New NetworkCredential(UNAME, PWORD, DOMAIN)
            Catch ex As Exception
                NetErrorReport = New String() {"Lodgement by Net failed.", "Proxy address: " & PROXY, ex.Message}
                ErrorReport = Path.Combine(ErrReportFolder, strName & "_NetErrorReport.txt")
                Return True
            End Try
        End If
        Dim bytHash As Byte() = SHA256.Create().ComputeHash(bytEnc)
        LodgementRef = ((BitConverter.ToInt32(bytHash, 0) And &H7FFFFFFF) Mod 1000000).ToString("000000")
        OutputFile = Path.Combine(OutputFolder, strName & "." & LodgementRef)
        File.WriteAllBytes(OutputFile, bytEnc)
        Return False
    End Function

    'Sends OutputFile to the tax office through the SMTP server, after asking when DisplayMsgBox.
    Private Function SendEmail(ByVal strName As String) As Boolean
        If DisplayMsgBox AndAlso MsgBox("Send " & OutputFile & " by email to " & lstrTaxOffice & "?", _
            MsgBoxStyle.YesNo Or MsgBoxStyle.Question, lstrTitle) <> MsgBoxResult.Yes Then
            EmailAborted = True
            Return False
        End If
        If SMTP = "" Then Return True
        Using lMsg As New MailMessage(If(EMAIL <> "", EMAIL, lstrTaxOffice), lstrTaxOffice), lSmtp As New SmtpClient(SMTP)
            If EMAIL <> "" Then lMsg.ReplyToList.Add(EMAIL)
            lMsg.Subject = "Employer return " & strName
            lMsg.Body = "The employer return " & strName & " is attached, encrypted."
            lMsg.Attachments.Add(New Attachment(OutputFile))
            lSmtp.Send(lMsg)
        End Using
        Return False
    End Function

    Private Sub ShowMsg(ByVal strMsg As String, ByVal lStyle As MsgBoxStyle)
        If DisplayMsgBox Then MsgBox(strMsg, lStyle, lstrTitle)
    End Sub
End Class
