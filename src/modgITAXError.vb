Imports System.IO
Imports System.Reflection


Module modgITAXError

#Region "Global Common Exception Variables"
	Public gITAXErrorActive As Boolean
	Friend gERR_DENT_S As Date
	Friend gERR_TIME_S As String
	Friend gERR_SEVR_S As String
	Friend gERR_FORM_S As String
	Friend gERR_MODE_S As String
	Friend gERR_ERRN_L As Integer
	Friend gERR_LINE_L As Integer
	Friend gERR_NODE_S As String
	Friend gERR_NOTF_S As String
	Friend gERR_NOTU_S As String
	Friend gERR_NOTH_S As String
	Friend gERR_TEXT_S As String
#End Region

#Region "ITAXError Constants"
	Public Const ERR_SERV_S As String = "S"
	Public Const ERR_WARN_S As String = "W"
	Public Const ERR_INFO_S As String = "I"
	Public Const ERR_TERM_S As String = "T"

	Private intDebug As Integer
#End Region

#Region "ITAXError"
	''' <summary>
	''' Shows the current Err state in a message box and returns the button pressed. A blank form or
	''' module name defaults to the caller's type and method. The gERR_* globals persist between
	''' calls, and a blank one is filled only when still empty, so a value from an earlier call is
	''' reused until something clears it. The description is cleared once the error is reported.
	''' </summary>
	Function ITAXError(Optional ByRef IN_Form As String = "", Optional ByRef IN_Module As String = "") As MsgBoxResult
		'Standard error trapping routine.
		Dim intErr As Integer
		Dim intLine As Integer
		Dim strErrSource As String
		Dim strErrDesc As String
		Dim strMsg As String
		Dim strError As String
		Dim strTitle As String
		Dim msgStyle As MsgBoxStyle
		Dim mi As Reflection.MethodBase
		Dim typ As Type
		Dim sf As StackFrame
		Dim st As StackTrace

		Try

			st = New StackTrace
			' Frame 0 is ITAXError itself and frame 1 is its direct caller. When it is called
			' through a helper, the helper is the one named.
			sf = st.GetFrame(1)
			mi = sf.GetMethod
			typ = mi.ReflectedType

			If IN_Form = "" Then
				IN_Form = typ.FullName
			End If

			If IN_Module = "" Then
				IN_Module = mi.Name
			End If


			intErr = Err.Number		 						'Store current error number
			' Erl is 0 when the failing statement has no numeric line label, and the line number
			' row is then left out.
			intLine = Erl()									'Store current line number
			strErrSource = Err.Source
			strErrDesc = Err.Description

			' While gITAXErrorActive is set, a further call shows only the raw Err values and
			' returns vbAbort without touching the globals.
			If gITAXErrorActive Then
				strMsg = "An Unexpected Error in ITAXError has occured." & _
						vbCr & vbCr & "Number:      " & vbTab & CStr(intErr) & _
						vbCr & "Description: " & vbTab & strErrDesc & vbCr & _
						"Source:      " & vbTab & strErrSource
				MsgBox(strMsg, vbExclamation + vbOKOnly, "Error Control")
				Return vbAbort
			End If


			gITAXErrorActive = True
			'Filter out blank entries and assign defaults.
			If Trim(gERR_SEVR_S) = "" Then gERR_SEVR_S = ERR_SERV_S
			gERR_FORM_S = IN_Form
			gERR_MODE_S = IN_Module
			gERR_ERRN_L = intErr
			gERR_LINE_L = intLine
			If Trim(strErrSource) = "" Then
				Dim strAppFullPath As String
				Dim strAppName As String
				strAppFullPath = System.Reflection.Assembly.GetExecutingAssembly.GetName().CodeBase
				strAppName = Path.GetFileName(strAppFullPath)
				gERR_NODE_S = strAppName
			Else
				gERR_NODE_S = strErrSource
			End If

			If Trim(strErrSource) <> "" Then gERR_NODE_S = strErrSource

			If gERR_NOTF_S = "" Then gERR_NOTF_S = "Y"
			' Warnings default to no box. Whenever gERR_NOTU_S is not "Y", no box is shown and the
			' result is 0, which matches no button.
			If gERR_NOTU_S = "" Then
				If gERR_SEVR_S = ERR_WARN_S Then
					gERR_NOTU_S = "N"
				Else
					gERR_NOTU_S = "Y"
				End If
			End If
			If gERR_NOTH_S = "" Then gERR_NOTH_S = "N"
			If gERR_TEXT_S = "" Then gERR_TEXT_S = strErrDesc

			strError = "The following error has occured :" & vbCrLf & vbCrLf
			' The number is shown in decimal and hex, e.g. 53 appears as "53 (35)".
			If gERR_ERRN_L <> 0 Then strError = strError & "Error Number:      " & vbTab & CStr(gERR_ERRN_L) & _
				" (" & Hex(gERR_ERRN_L) & ")" & vbCrLf
			If gERR_LINE_L <> 0 Then strError = strError & "Error Line Number: " & vbTab & _
				CStr(gERR_LINE_L) & vbCrLf
			strError = strError & "Error Source:      " & vbTab & gERR_NODE_S & vbCrLf

			' Multi-line text starts on its own line, since a tab would misalign the following
			' lines.
			If InStr(gERR_TEXT_S, vbCrLf) > 0 Then
				strError = strError & vbCrLf & _
						"Error Description: " & vbCrLf & _
						gERR_TEXT_S & vbCrLf & vbCrLf
			Else
				strError = strError & "Error Description: " & vbTab & _
						gERR_TEXT_S & vbCrLf & vbCrLf
			End If

			If IN_Module = "" Then
				strTitle = "An error occured!"
			Else
				strTitle = "An error occured in " & IN_Module
			End If
			strTitle = strTitle & " on " & Trim(IN_Form)

			If gERR_NOTU_S = "Y" Then
				' An unmatched severity leaves msgStyle at 0, which is vbOKOnly with no icon.
				Select Case gERR_SEVR_S
					Case ERR_TERM_S
						msgStyle = vbCritical + vbOKOnly
					Case ERR_SERV_S
						msgStyle = vbExclamation + vbAbortRetryIgnore
						strError = strError & "Press 'Abort' to stop execution of this procedure." & vbCrLf & _
								"Press 'Retry' to retry executing the offending statement " & _
								"again." & vbCrLf & "Press 'Ignore' to continue executing from " & _
								"where the error occured." & vbCrLf
					Case ERR_INFO_S
						msgStyle = vbInformation + vbOKOnly
					Case ERR_WARN_S
						msgStyle = vbInformation + vbOKOnly
				End Select

				ITAXError = MsgBox(strError, msgStyle, strTitle)
			End If
			gITAXErrorActive = False
			gERR_TEXT_S = ""

		Catch ex As Exception
			MsgBox("Unexpected Error in ITAXError.", vbExclamation + vbOKOnly, "Error Control")
		End Try

	End Function

	Sub DebugMessage(ByVal strMessage As String)
		Try
			' And is bitwise on integers, and any nonzero result counts as True. So gintDebug
			' values 4, 12 or -1 show the message and 3 does not.
			If gintDebug And gintDebugAddIn Then
				MsgBox(strMessage)
			End If
		Catch ex As Exception
			ITAXError("ITAXError", "DebugMessage")
		End Try
	End Sub
#End Region

End Module
