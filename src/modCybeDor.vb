Module modCybeDor


#Region "Declare Debug Log Class"
	Friend theLog As clsDebugLog
#End Region

#Region " EXE directory "
	Friend gExeDir As String
#End Region

#Region " Keys and Enums "
	''' <summary>
	''' Each eKEYS value indexes gKeys, so the enum order must match the array order; eNUMBER equals
	''' the key count, 16.
	''' </summary>
	Friend Enum eKEYS
		eFILEPATH = 0	'key0
		eERRPATH 		'key1
		eOUTPATH		'key2
		eOUTTYPE		'key3
		eFORMAT			'key4
		eVALONLY		'key5
		eSMTP			'key6
		eEMAIL			'key7
		ePROXY			'key8
		ePWORD			'key9
		eUNAME			'key10
		eDOMAIN			'key11
		eBYPASS			'key12
		eVIEW			'key13
		eCSV			'key14
		eENCRYPT 		'key15
		eNUMBER
	End Enum
	Friend gKeys() As String = {"FILE_PATH", "ERR_FOLDER_PATH", "OUTPUT_FOLDER_PATH", _
	"OUTPUT_TYPE", "FORMAT_TYPE", "ONLY VALIDATE", "SMTP", "EMAIL", "PROXY_ADDR", _
	"PASSWORD", "USERNAME", "DOMAIN", "BYPASS_ON_LOCAL", "VIEW_SETTINGS", "CSV", "ENCRYPT"}
#End Region

#Region " Main Entry "
	Sub Main()
		Try
			' gExeDir records the folder that holds the program.
			gExeDir = Application.StartupPath
			Dim tmpFrm As New frmEmpExe
			tmpFrm.ShowDialog()
		Catch ex As Exception
			ITAXError()
		End Try
	End Sub
#End Region
End Module
