Option Explicit On
Imports System.IO
Imports System
Imports System.Security.Cryptography
Imports System.Text

Public Class clsEncDecVBNet
    Private lstrInFile As String
    Private lstrOutFile As String
    ''' <summary>
    ''' Overwritten by each Encrypt or Decrypt call with the 32-byte SHA-256 digest of lstrKey, so
    ''' its declared size never matters.
    ''' </summary>
    Private TheKey(32) As Byte
    Private lbooFailure As Boolean
    Private lbooDispErr As Boolean
    Private lstrKey As String
    ''' <summary>
    ''' These streams are fields, not locals, so each Finally block can close whichever streams were
    ''' opened before an exception.
    ''' </summary>
    Private lFin As FileStream
    Private lFout As FileStream
    Private lCrStream As CryptoStream
    ''' <summary>
    ''' Becomes True when Encrypt or Decrypt catches an exception; nothing in the class sets it back
    ''' to False.
    ''' </summary>
    Public ReadOnly Property Failure() As Boolean
        Get
            Return (lbooFailure)
        End Get
    End Property
    Public Sub New(ByVal strInFile As String, ByVal strOutFile As String, Optional ByVal booDispITAXErr As Boolean = True, Optional ByVal strKey As String = "")
        lstrInFile = strInFile
        lstrOutFile = strOutFile
        lbooDispErr = booDispITAXErr
        lstrKey = strKey
        ' An empty key falls back to a fixed built-in passphrase, so CreateHash always has text to
        ' hash.
        If lstrKey = "" Then
            lstrKey = "YOUR_ENCRYPTION_KEY"
        End If
    End Sub
    Public Function Encrypt() As Boolean
        Try

            ' Holds 4097 bytes, but each read asks for at most 4096.
            Dim bytBuffer(4096) As Byte
            Dim RMCrypto As RijndaelManaged
            Dim intLen As Integer
            Dim lngSize As Long
            Dim lngBytesProcessed As Long
            lngBytesProcessed = 0


            lFin = New FileStream(lstrInFile, FileMode.Open, FileAccess.Read)
            lFout = New FileStream(lstrOutFile, FileMode.OpenOrCreate, FileAccess.Write)
            ' OpenOrCreate keeps an existing file's bytes, so truncating here stops a shorter new
            ' output from leaving old data at its end.
            lFout.SetLength(0)
            lngSize = lFin.Length  ' Get the length of the file to be encrypted
            RMCrypto = New RijndaelManaged

            ' Encrypt and Decrypt derive the key the same way, so the same key string and the
            ' shared vector gVectXMLRet reverse each other.
            TheKey = Me.CreateHash(lstrKey)

            lCrStream = New CryptoStream( _
                lFout, _
                RMCrypto.CreateEncryptor(TheKey, gVectXMLRet), _
                CryptoStreamMode.Write)

            ' Read the file in 4k blocks and write them out to the
            ' encrypting stream. Continue this until we get to the end of file.

            While (lngBytesProcessed < lngSize)
                ' A 10,000-byte file is read as 4096, 4096 and 1808 bytes, and the loop ends when
                ' the running total reaches the length taken before reading.
                intLen = lFin.Read(bytBuffer, 0, 4096)
                lCrStream.Write(bytBuffer, 0, intLen)
                lngBytesProcessed = lngBytesProcessed + intLen
            End While
            ' An empty input never enters the loop, so only the final padded block is written when
            ' the CryptoStream closes.
            If lngBytesProcessed = 0 Then
                Return (True)
            End If

        Catch ex As Exception
            If lbooDispErr = True Then
                Call ITAXError("", "")
            End If
            lbooFailure = True
            Return (True)
        Finally
            ' The CryptoStream must close before lFout, because closing it writes the final padded
            ' block into lFout.
            If Not lCrStream Is Nothing Then lCrStream.Close()
            If Not lFin Is Nothing Then lFin.Close()
            If Not lFout Is Nothing Then lFout.Close()

        End Try

    End Function


    Public Function Decrypt() As Boolean

        Try
            Dim bytBuffer(4096) As Byte
            Dim RMCrypto As RijndaelManaged
            Dim intLen As Integer
            Dim lngSize As Long
            Dim lngBytesProcessed As Long
            lngBytesProcessed = 0


            lFin = New FileStream(lstrInFile, FileMode.Open, FileAccess.Read)
            lFout = New FileStream(lstrOutFile, FileMode.OpenOrCreate, FileAccess.Write)
            lFout.SetLength(0)
            lngSize = lFin.Length  ' Get the length of the file to be decrypted
            RMCrypto = New RijndaelManaged

            TheKey = Me.CreateHash(lstrKey)

            lCrStream = New CryptoStream( _
                lFout, _
                RMCrypto.CreateDecryptor(TheKey, gVectXMLRet), _
                CryptoStreamMode.Write)

            ' Read the file in 4k blocks and write them out to the
            ' decrypting stream. Continue this until we get to the end of file.

            While (lngBytesProcessed < lngSize)
                intLen = lFin.Read(bytBuffer, 0, 4096)
                lCrStream.Write(bytBuffer, 0, intLen)
                lngBytesProcessed = lngBytesProcessed + intLen
            End While

        Catch ex As Exception
            If lbooDispErr = True Then
                Call ITAXError("", "")
            End If
            lbooFailure = True
            Return (True)
        Finally
            ' Closing the decrypting stream checks the padding of the last block, so a wrong key
            ' or a damaged file can throw here. The inner Catch then closes the files and marks
            ' the failure.
            Try
                If Not lCrStream Is Nothing Then lCrStream.Close()
                If Not lFin Is Nothing Then lFin.Close()
                If Not lFout Is Nothing Then lFout.Close()
            Catch ex As Exception
                If Not lFin Is Nothing Then lFin.Close()
                If Not lFout Is Nothing Then lFout.Close()
                lbooFailure = True
            End Try
        End Try
        ' Reached after a normal run or a cleanup failure and reports the failure flag.
        Return (lbooFailure)

    End Function

    Private Function CreateHash(ByVal strSource As String) As Byte()
        Try
            Dim bytSource() As Byte
            Dim bytHash() As Byte
            ' Convert the string to a byte array first, to be processed
            Dim ue As New UnicodeEncoding()
            ' UnicodeEncoding gives two bytes per character, so a 10-character key hashes 20 bytes
            ' into a 32-byte digest, which RijndaelManaged uses as a 256-bit key.
            bytSource = ue.GetBytes(strSource)
            ' Calculate the hash
            Dim theSHA256 As New SHA256Managed()

            bytHash = theSHA256.ComputeHash(bytSource)
            Return (bytHash)
        Catch ex As Exception
            If lbooDispErr = True Then
                Call ITAXError("", "")
            End If
            ' On failure this returns a one-byte array instead of a 32-byte key.
            Return New Byte(0) {}
        End Try

    End Function
End Class
