Imports System
Imports System.IO
Imports System.Collections

''' <summary>
''' Keeps key=value settings for a fixed key list. The file is always rebuilt through a working copy
''' named by adding ".tmp".
''' </summary>
Public Class clsHandleIni

    'create the Ini file and set it up for saving values
    'but make it hidden in windows explorer
    '..and, optionaly, encrypt it!
    'strPath - relative path to the ini file and file name
    'listKeys - array list of keys to use
    'strHeader - A string to use as a header entry
    'booEncrypt - flag whether or not to encrypt the ini file
#Region " Error Codes "
	''' <summary>
	''' eERRORS order must match lstrErrors. lERR starts at 0, so LastError reads "Bad ini file
	''' path" even before any failure.
	''' </summary>
	Private Enum eERRORS
		eBAD_PATH
		eEMPTY_LIST
		eCOUNT_COMPARE
		eNO_VALS
		eNUMBER
    End Enum
    Public ReadOnly Property LastError() As String
        Get
			Return lstrErrors(lERR)
        End Get
    End Property

    Public Property SetEncrypt() As Boolean
        Get
            Return lbooEncrypt
        End Get
        Set(ByVal value As Boolean)
            lbooEncrypt = value
        End Set
    End Property

    ''' <summary>
    ''' The working copy sits beside the file, e.g. "app.ini" uses "app.ini.tmp". Methods return
    ''' True on failure and False on success or when there is nothing to do.
    ''' </summary>
    Public Sub New(ByVal strPath As String, ByVal listKeys As ArrayList, _
        ByVal strHeader As String, Optional ByVal booEncrypt As Boolean = False)
		Try

			theLog.LogEventsIn()

			'set the temp file and the eventual actual path
			lstrPathTemp = strPath & ".tmp"
			lstrPath = strPath

			'save the list of keys
			lListKeys = listKeys

			'save the header information
			lstrHeader = strHeader

			'encrypt or not?
			lbooEncrypt = booEncrypt

			'set up the hash table for holding the keys/values
			lHashVals = New Hashtable
			' Every key is seeded with "" first, then Load reads the file and Save writes it back.
			' An existing file is therefore rewritten in the current format and encrypted if the
			' flag ends up set.
			LoadHashTable()

			'load up what's there into to the hash table
			'if there is nothing there, everything is empty.
			Load()

			'resave what is there - even if it's gibberish!
			Save()

			theLog.LogEventsOut()
		Catch ex As Exception
			ITAXError()
			theLog.LogEventsEx()
		End Try

    End Sub
    'load up the hash table with the key and an empty value
    Private Function LoadHashTable() As Boolean
        ''
		Dim strKey As String

		Try

			theLog.LogEventsIn()

			' A key listed twice shares one table entry but is written twice by Save.
			For Each strKey In lListKeys
				lHashVals(strKey) = ""
			Next

			theLog.LogEventsOut()
		Catch ex As Exception
			ITAXError()
			theLog.LogEventsEx()
			Return True
		End Try
    End Function
#End Region

#Region " Get Value "
	'provide a handy 'GetValue' method to return a value for each key..
	'StrKey - The key to retrieve the value for
	'StrValue - passed by reference, the value to set (done here..safer)
	Public Function GetValue(ByVal strKey As String, ByRef strVal As String) As Boolean
        '
		Try

			theLog.LogEventsIn()

			'check to see if there's anything there to get..
			If lHashVals Is Nothing Then Return False

			'yep.  get it if it's there
			If lHashVals.ContainsKey(strKey) Then
				' When the key is absent strVal keeps its incoming value. Hashtable keys match
				' case-sensitively.
				strVal = lHashVals(strKey)
			End If

			theLog.LogEventsOut()
		Catch ex As Exception
			ITAXError()
			theLog.LogEventsEx()
			Return True
		End Try
    End Function
#End Region

#Region " Set Value "
	Public Function SetValue(ByVal strKey As String, ByVal strVal As String) As Boolean
        '
		Try

			theLog.LogEventsIn()

			'check to see if there's anything there to set..
			If lHashVals Is Nothing Then Return False

			'yep.  set it if it's there
			If lHashVals.ContainsKey(strKey) Then
				' Unknown keys are ignored, so a new setting must first be in the table.
				lHashVals(strKey) = strVal
			End If

			theLog.LogEventsOut()
		Catch ex As Exception
			ITAXError()
			theLog.LogEventsEx()
			Return True
		End Try
    End Function
#End Region

#Region "Save and Load Functions for IniFile"
#Region " Save"

	Public Function Save() As Boolean
		' 
		Dim strKey As String, strLine As String
		Dim booFailed As Boolean

		' The Finally block calls Encrypt even after an early return, moving whatever the working
		' copy holds into place. After a write failure the file is left as it was.
		Try
			theLog.LogEventsIn()

			'check the path and file name
			If lstrPathTemp Is Nothing Or lstrPathTemp = "" Then
				lERR = eERRORS.eBAD_PATH
				theLog.LogEventsOut()
				Return True
			End If

			'there must be at least one key
			If lListKeys.Count < 1 Then
				lERR = eERRORS.eEMPTY_LIST
				theLog.LogEventsOut()
				Return True
			End If

			'if an original file is there, delete it
			If File.Exists(lstrPathTemp) Then
				File.Delete(lstrPathTemp)
			End If

			'create a new writer
			lStrmWrtr = Nothing
			' The first line is "#" plus the header, which Load skips as a comment.
			lStrmWrtr = New StreamWriter(lstrPathTemp)

			'write the header string
			lStrmWrtr.WriteLine("#" & lstrHeader)

			'write out each key and it's value
			For Each strKey In lListKeys
				' Only the text between the first and second "=" is read back, so "PASSWORD=a=b"
				' loads as "a".
				strLine = strKey & "=" & CStr(lHashVals(strKey))
				lStrmWrtr.WriteLine(strLine)
			Next

			theLog.LogEventsOut()

		Catch ex As Exception
			booFailed = True
			ITAXError()
			theLog.LogEventsEx()
			Return True
		Finally
			'close the writer
			If lStrmWrtr IsNot Nothing Then lStrmWrtr.Close()

			'encrypt or not and clean up
			If Not booFailed Then Encrypt()
		End Try
    End Function
#End Region

#Region " Load"
	'Get each Key - Value pair that is there and load into the
	'hash table.  If there is another, or any other, key present that is
	'not 'recognized' in the lListKeys table, ignore it.  There, if is
	'deemed to be obsolete.
	Public Function Load() As Boolean
		'

		Dim strLine As String, strEl() As String
		Dim booEncrypted As Boolean
		Try

			theLog.LogEventsIn()

			'check to make sure the ini file exists first
			'..if it's simply not there, then it will either have
			'to be created when the file is shutdown.
			If Not File.Exists(lstrPath) Then Return False

			'try to decrypt the file first
			'..will handle both conditions internally
			If Decrypt(booEncrypted) Then
				Return True
			End If

			' From here the listed keys start empty and the file's values replace them.
			lHashVals = New Hashtable
			LoadHashTable()

			'Open the file and read through each line.  If it is what we want,
			'add it to the hashtable. Otherwise, ignore it.
			lStrmRdr = Nothing
			' Decrypt has already left the plain text in the working copy and removed the
			' original.
			lStrmRdr = New StreamReader(lstrPathTemp)

			'for each line
			Do
				strLine = lStrmRdr.ReadLine

				'check the simplest 'end of file' conditions
				If strLine Is Nothing Then Exit Do

				'check to see if it's empty
				If strLine = vbNullString And strLine = "" Then Continue Do

				'if it's a comment line, then skip it
				If strLine(0) = "#" Then Continue Do

				'ok, so must have a key.  Let's break the line
				'..into elements.  There can't be fewer than two
				strEl = strLine.Split("=")
				If strEl.Length < 2 Then Continue Do

				'is it empty?  illegal if so..well, maybe that is ok
				If strEl(0) = vbNullString And strEl(0) = "" Then Continue Do

				'Save it to the hash table
				lHashVals(strEl(0)) = strEl(1)
			Loop

			'before we go too far, check for an encryption switch
			GetValue("ENCRYPT", strTmp)
			' ENCRYPT=1 in the file turns encryption on even if the constructor said otherwise,
			' and nothing here turns it off.
			If strTmp = "1" Then lbooEncrypt = True

			'is there anything there?
			If lHashVals.Count < 1 Then
				lERR = eERRORS.eNO_VALS
				theLog.LogEventsOut()
				Return True
			End If

			theLog.LogEventsOut()
		Catch ex As Exception
			ITAXError()
			theLog.LogEventsEx()
			Return True
		Finally
			'close the reader in any event
			If lStrmRdr IsNot Nothing Then lStrmRdr.Close()
			' This puts the working copy back at lstrPath, since Decrypt deleted it.
			Encrypt()
		End Try
	End Function
#End Region

#Region " Encrypt"
	''' <summary>
	''' Runs after every Save and Load. Only lstrPath remains afterwards, and the working copy is
	''' deleted in both branches, unless encrypting it fails.
	''' </summary>
	Private Function Encrypt() As Boolean
        '
		Try

			theLog.LogEventsIn()

			'if there is no file there, encryption does not apply
			If Not File.Exists(lstrPathTemp) Then
				Return False
			End If

			'if the flag is set, encrypt the file first.  the original file must
			'not be there (but backed up somewhere!).  Either way, the 
			''original' name will be the encrypted file name.
			If lbooEncrypt Then
				Dim tmpClass As New clsEncDecVBNet(lstrPathTemp, _
					lstrPath, True, "")
				If tmpClass.Encrypt() Then Return True
			Else
				'if the file is NOT to be encrypted then just leave it
				'as an ini file and move/rename it to the correct name.
				If File.Exists(lstrPath) Then
					' File.Move throws if the destination exists, so the old file is removed
					' first.
					File.Delete(lstrPath)
				End If
				File.Move(lstrPathTemp, lstrPath)
			End If

			'Temp file is no longer required
			File.Delete(lstrPathTemp)

			theLog.LogEventsOut()
		Catch ex As Exception
			ITAXError()
			theLog.LogEventsEx()
			Return True
		End Try
    End Function
#End Region

#Region " Decrypt"
	''' <summary>
	''' booEncrypted reports the format found. The return value, as elsewhere, is True on failure.
	''' </summary>
	Private Function Decrypt(ByRef booEncrypted As Boolean) As Boolean
        '
		Try

			theLog.LogEventsIn()

			' A file counts as encrypted until a plain text marker is found.
			booEncrypted = True

			'if there is no file there nothing needs to be done
			If Not File.Exists(lstrPath) Then Return False

			'figure out if the ini file is encrypted or not
			'..after we test, then close..we still need this later
			If lbooEncrypt Then
				Dim tmpDecrypt As New clsEncDecVBNet(lstrPath, _
					lstrPathTemp, True, "")
				' A file that does not decrypt stays, and the values already read are kept.
				If tmpDecrypt.Decrypt() Then
					File.Delete(lstrPathTemp)
					Return True
				End If
			Else
				'just straight read look for the keys
				lStrmRdr = Nothing
				lStrmRdr = New StreamReader(lstrPath)

				'test the file to see if it is encrypted
				Dim strLine As String
				If lStrmRdr Is Nothing Then Return True
				Do
					strLine = lStrmRdr.ReadLine
					If strLine Is Nothing Then Exit Do
					' Plain text is recognised by a line containing "FILE_PATH". A plain file
					' without that key is handed to the decryptor, and read as plain text when it
					' does not decrypt.
					If strLine.IndexOf(gKeys(eKEYS.eFILEPATH)) <> -1 Then
						booEncrypted = False
						Exit Do
					End If
				Loop
				If lStrmRdr IsNot Nothing Then lStrmRdr.Close()

				If booEncrypted Then
					Dim tmpDecrypt As New clsEncDecVBNet(lstrPath, _
						lstrPathTemp, True, "")
					booEncrypted = Not tmpDecrypt.Decrypt()
				End If
				If Not booEncrypted Then
					If File.Exists(lstrPathTemp) Then
						File.Delete(lstrPathTemp)
					End If
					' The plain file becomes the working copy. After the delete below, the
					' settings exist only there until Encrypt runs.
					File.Move(lstrPath, lstrPathTemp)
				End If
			End If

			'make sure that the unencrypted file is not lost
			File.Delete(lstrPath)

			theLog.LogEventsOut()
		Catch ex As Exception
			ITAXError()
			theLog.LogEventsEx()
			Return True
		Finally
			If lStrmRdr IsNot Nothing Then lStrmRdr.Close()
		End Try
    End Function
#End Region

#End Region

#Region " Class Variables "
#Region " Create Hash Table "
    ''' <summary>
    ''' Holds values only for keys in lListKeys, or for keys read by Load.
    ''' </summary>
    Private lHashVals As Hashtable
    'deal with encrypting
    Private lbooEncrypt As Boolean
#End Region

#Region " Handle Ini file"
#Region " File Names and Location"
    Private lstrHeader As String
    'this will be encrypted or not at the end
    Private lstrPathTemp As String

    'the original path and file name of the .ini file
    Private lstrPath As String
#End Region

#Region " Keys and Values"
    Private lListKeys As ArrayList
#End Region

#Region " Read/Write"
    Private lStrmRdr As StreamReader
    Private lStrmWrtr As StreamWriter
#End Region

#End Region
#End Region

#Region "ErrorStatus"
    Private lERR As eERRORS
    ''' <summary>
    ''' Order must match eERRORS. eNUMBER maps to "ERROR".
    ''' </summary>
    Private lstrErrors() As String = {"Bad ini file path", "Empty list", _
										"Key count does not match value count", _
										"No values found", "ERROR"}
#End Region
End Class
