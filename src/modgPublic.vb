''' <summary>
''' Holds program-wide state that other modules read and write directly: scratch variables, a block
''' of Q-prefixed fields, debug switches, fixed-size string arrays, byte arrays and string
''' constants. No field is reset between uses, so a value left by one caller is what the next one
''' sees.
''' </summary>
Module modgPublic

#Region "***** AUTO PUBLIC *****"
	Friend strOption As String
	Friend strSQL As String
	Friend strMsg As String
	''' <summary>
	''' clsHandleIni.Load passes this by reference to GetValue("ENCRYPT", ...) and then tests it for
	''' "1". GetValue assigns it only when the key exists, so an earlier value can remain and turn
	''' encryption on.
	''' </summary>
	Friend strTmp As String
	Friend bytTmp As Integer
	Friend booTmp As Boolean
	Friend intTmp As Integer
	Friend lngTmp As Integer
	Friend vRetVal As Object
	Friend bRetVal As Boolean
	Friend dRetVal As Double
	Friend iRetVal As Integer
	Friend gMsgBoxResult As MsgBoxResult
	Public gbooUp As Boolean
	Friend gbooFlag As Boolean
	Friend gintLoop As Integer
	Friend gintFileNo As Integer
	Friend gbooChanges As Boolean
	Friend gstrDataLine As String
	Friend gstrUserName As String
	Friend gstrPassword As String
	Friend gstrWorkingFile As String
#End Region

#Region "***** Company MultiLoad Table *****"

	Friend Const QTEL_S As String = "440"
	Friend QCYA_W As Integer			'Year to collect
	Friend QDALJ_L As Date				'Load into
	Friend QDANJ_L As Date				'Next load into
	Friend QDATJ_L As Date				'Tax Pack as at
	Friend QERR_S As String
	Friend QERR_W As Integer			'Error flag
	Friend QGRD_B As Integer			'Number of gradient measure 1-4
	Friend QGROP_S As String
	Friend QGROP1_S As String
	Friend QGROP2_S As String
	Friend QGROP3_S As String			'Additional Group or Seconded
	Friend QGROP4_S As String
	Friend QGROP5_S As String			'Payscales 3
	Friend QLOC_S As String
	Friend QMBIN_B As Integer			'Max Band Indicator 1 or spaces
	Friend QODS_S As String
	Friend QOEXTN_S As String
	Friend QOFAXN_S As String
	Friend QOFFLOC_S As String
	Friend QOFID_W As Integer			'Employer ID
	Friend QOFP_B As Integer			'Offices/Units 1-3
	Friend QOFT_B As Integer			'Level Type 1-3
	Friend QOFU_S As String
	Friend QOID_S As String
	Friend QOIN_S As String
	Friend QOSIG1_S As String
	Friend QOSIG2_S As String
	Friend QPVADD1_S As String			'As one address string
	Friend QPVADD2_S As String			'Pay Review Line 2
	Friend QPVADD3_S As String			'Pay Review Line 3
	Friend QPVADD4_S As String			'Pay Review Line 4
	Friend QPVNAME_S As String
	Friend QPVPCDE_S As String
	Friend QPVSALU_S As String
	Friend QSECL_B As Integer			'Security level
#End Region

#Region "***** Constants *****"
	''' <summary>
	''' Flags lets these values combine bitwise; All is -1, which has every bit set, so it includes
	''' each option.
	''' </summary>
	<Flags()> _
	Public Enum DebugOption
		All = -1
		None = 0
		SQLLog = 1
		SQLView = 2
		AddIn = 4
		DebugTime = 8
	End Enum

	Friend gDebug As DebugOption = DebugOption.None
	''' <summary>
	''' DebugMessage tests this with a bitwise And against gintDebugAddIn and shows its message box
	''' only when the result is nonzero. For example, 5 (SQLLog + AddIn) And 4 gives 4, so the box
	''' shows; the default 0 shows nothing.
	''' </summary>
	Friend gintDebug As Integer = 0
	Friend gstrDebugFile As String = "C:\ITAX\Temp\DebugSQL.Log"

	''' <summary>
	''' These carry the same bit values as the DebugOption members.
	''' </summary>
	Friend Const gintDebugAll As Integer = -1
	Friend Const gintDebugSQLLog As Integer = &H1
	Friend Const gintDebugSQLView As Integer = &H2
	Friend Const gintDebugAddIn As Integer = &H4
	Friend Const gintDebugTime As Integer = &H8
#End Region

#Region "***** GLOBAL ARRAYS *****"
	''' <summary>
	''' VB array bounds are inclusive, so this holds 301 elements, indices 0 to 300, and each array
	''' below holds one more than its stated bound.
	''' </summary>
	Friend gstrCSVData(300) As String
	Friend gstrTSDS(99) As String
	Friend gstrPayShortDesc(9) As String
	Friend gstrUFLType(30) As String
#End Region

#Region "***** Encryption Bytes ***** "
	''' <summary>
	''' Both arrays are 16 bytes long with the same contents, but they are separate objects, so
	''' changing one leaves the other as it is.
	''' </summary>
	Friend gbytRetXMLVect() As Byte = {&H12, &H44, &H16, &HEE, &H12, &H44, _
	&H16, &HEE, &H12, &H44, &H16, &HEE, &H12, &H44, &H16, &H12}
	Friend gVectXMLRet() As Byte = {&H12, &H44, &H16, &HEE, &H12, &H44, _
		&H16, &HEE, &H12, &H44, &H16, &HEE, &H12, &H44, &H16, &H12}

	Friend Const gstrEmpDec As String = "<EMP_DEC_PASSPHRASE>"
	Friend Const gstrEmpEnc As String = "<EMP_ENC_PASSPHRASE>"
	Friend Const gstrRetXML As String = "<RET_XML_PASSPHRASE>"
	Friend Const gstrDocEnc As String = "<DOC_ENC_PASSPHRASE>"
	Friend Const gstrDocInEnc As String = "<DOC_IN_ENC_PASSPHRASE>"
	Friend Const gstrLetEnc As String = "<LET_ENC_PASSPHRASE>"
	Friend Const gstrAgnEnc As String = "<AGN_ENC_PASSPHRASE>"
	Friend Const gstrMemEnc As String = "<MEM_ENC_PASSPHRASE>"
	Friend Const gstrEmpRetV4AccessDB As String = "<ACCESS_DB_PASSWORD>"
#End Region

End Module
