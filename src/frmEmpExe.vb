' Runs a Windows form where the user picks an input XML or CSV file, an error-report folder and an
' output folder, then hands the file to the BRIDATOR_EmpDll.modXMLRet importer to send over the
' net, write to file or email. On load, paths and options come from an ini file in the working
' directory, and they are written back on close. Before each run, CallImport reloads the same ini
' for connection settings. The OK button checks the paths, copies them into the importer, sets
' lbooProcessing and starts CallImport on a worker thread. That flag is cleared only in
' CallImport's Finally, so until the import ends it blocks browsing, closing and a second run.
Option Strict Off
Option Explicit On

Imports System.Threading
Imports System.IO
Imports System.ComponentModel
''' <summary>
''' For its lifetime the form holds one importer, one ini handler and one status-bar panel, and all
''' buttons and the worker thread share these instances.
''' </summary>
Public Class frmEmpExe
    Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
        Try

            InitializeComponent()
            theLog = New clsDebugLog(lstrLOGFile, True)
            ' The spring panel takes the remaining width of the status bar. It is added here in
            ' code, and it is the panel CallImport later updates through Invoke.
            lPanel1.AutoSize = StatusBarPanelAutoSize.Spring
            StatusBar1.Panels.Add(lPanel1)
            lPanel1.Text = "Idle..."
            'Add any initialization after the InitializeComponent() call
            lListSettings = New ArrayList
            ' The list holds every key in gKeys order. Each setting is reached as gKeys(eKEYS...),
            ' so eKEYS must follow that order.
            For Each lstrStr As String In gKeys
                lListSettings.Add(lstrStr)
            Next
            ' The ini handler gets the full key list, so Load, GetValue and SetValue can reach
            ' every setting by its gKeys entry.
            lIni = New clsHandleIni(lstrINIFile, lListSettings, "", False)
        Catch lError As Exception
            ' Construction errors go to ITAXError with empty DLL and module names, and the
            ' exception is not passed on.
            Dim lstrDll As String = ""
            Dim lstrMod As String = ""
            ITAXError(lstrDll, lstrMod)
        End Try
	End Sub

#Region "Declarations"
    Dim litsXmlRet As BRIDATOR_EmpDll.modXMLRet
    Dim lstrXMLFileName As String                          'The file to validate.

    Dim lstrErrReportFolder As String                       'The folder to put the error report
    ''' <summary>
    ''' CallImport passes this value to Import and switches on it to pick the result message.
    ''' </summary>
    Dim lxmlOption As Integer = 0                           'xml option selected (1=NET, 2=FILE 3 = EMAIL)
    ''' <summary>
    ''' The UI thread and the worker share this flag. cmdOK sets it True just before the thread
    ''' starts, and only CallImport's Finally resets it, so it spans the whole import.
    ''' </summary>
    Dim lbooProcessing As Boolean = False
    ''' <summary>
    ''' This is a VB file number from FreeFile. It is kept as a field so CallImport's Catch can
    ''' close a file that was open when an exception struck.
    ''' </summary>
    Dim lintFileNum As Integer                              'make a lodgement ref file
    Dim lstrMainDir As String = Directory.GetCurrentDirectory 'Program path
    ''' <summary>
    ''' Field initializers run when the form is built, so the ini and log paths follow the working
    ''' directory at that moment, not the program's own folder.
    ''' </summary>
    Dim lstrINIFile As String = lstrMainDir & "\CybeDor.ini"
    Dim lstrLOGFile As String = lstrMainDir & "\CybeDorLog.txt"
    Dim lstrXMLPathFromIni As String                        'Xml file path
    Dim lstrErrPathFromIni As String                        'Error report folder path
    Dim lstrOutPathFromIni As String                        'Output folder path
    Dim lstrOutTypeFromIni As String                        'Output type path (0, 1) 0=FILE, 1=NET
    Const lstrEncFile As String = ".xml_enc"

    Private lPanel1 As New StatusBarPanel                   'Status bar display text
    Dim lListSettings As ArrayList
    ''' <summary>
    ''' The settings form receives this same instance, and OnClosing and CallImport reload it from
    ''' disk.
    ''' </summary>
    Dim lIni As clsHandleIni
    ''' <summary>
    ''' Only the ini CSV key in OnLoad sets this. It changes the label, the title and the file
    ''' filter, and CallImport combines it with the file extension.
    ''' </summary>
    Dim lbooCSV As Boolean                                  'True if processing CSV file, else false
    Dim lStrmWrtr As StreamWriter                           'stream writer object
#End Region
#Region "Form loading/closing/Submit Button"
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            theLog.LogEventsIn()

            ' The three text boxes are filled directly from the ini.
            lIni.Load()
            lIni.GetValue(gKeys(eKEYS.eFILEPATH), Me.txtXmlFileName.Text)
            lIni.GetValue(gKeys(eKEYS.eOUTPATH), Me.txtOutputFolder.Text)
            lIni.GetValue(gKeys(eKEYS.eERRPATH), Me.txtErrRprt.Text)
            Dim lstrOutType As String
            Dim lstrOptSett As String
            Dim llngOptSett As Integer
            Dim llngOutType As Integer
            Dim lstrChk As String
            Dim lstrCSV As String
            lIni.GetValue(gKeys(eKEYS.eOUTTYPE), lstrOutType)
            lIni.GetValue(gKeys(eKEYS.eFORMAT), lstrOptSett)
            lIni.GetValue(gKeys(eKEYS.eVALONLY), lstrChk)
            lIni.GetValue(gKeys(eKEYS.eCSV), lstrCSV)
            ' Empty strings are skipped, so the zero defaults stay. A non-numeric value makes CInt
            ' or CBool throw, which lands in the Catch and leaves the rest of the load undone.
            If lstrOutType <> "" Then llngOutType = CInt(lstrOutType)
            If lstrOptSett <> "" Then llngOptSett = CInt(lstrOptSett)
            If lstrChk <> "" Then Me.chkValOnly.Checked = CBool(lstrChk)
            ' OnClosing never writes the CSV key, so CSV mode changes only through the ini.
            If lstrCSV <> "" Then lbooCSV = CBool(lstrCSV)
            If lbooCSV = True Then
                Me.Label1.Text = "CSV/XML File"
                Me.Text = "Employer Returns XML/CSV validation"
            End If
            ' Only 1, 2 or 3 select a radio button. A stored 0, which OnClosing writes when no
            ' option was checked, exits here and leaves the designer's radio state. A stored 2
            ' sets lxmlOption to 2 and checks radFile.
            If (llngOutType < 1) Or (llngOutType > 3) Then
                Exit Sub
            Else
                lxmlOption = llngOutType
                ' All three are cleared first, so the Select then leaves exactly one checked.
                radNet.Checked = False
                radFile.Checked = False
                radEmail.Checked = False
                Select Case lxmlOption
                    Case 1 : radNet.Checked = True
                    Case 2 : radFile.Checked = True
                    Case 3 : radEmail.Checked = True
                    Case Else : radNet.Checked = True
                End Select
            End If
            theLog.LogEventsOut()
        Catch lError As Exception
            Dim lstrDll As String = ""
            Dim lstrMod As String = ""
            ITAXError(lstrDll, lstrMod)
            theLog.LogEventsEx()
        End Try
    End Sub
    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
        Try
            theLog.LogEventsIn()
            ' A close attempted during an import is cancelled, and nothing is saved on that
            ' attempt.
            If lbooProcessing = True Then
                MsgBox("Please wait until processing is finished before exiting application.", MsgBoxStyle.Information, "Please wait...")
                e.Cancel = True
            Else
                'Need to save all details
                Dim llngSaveOptSett As Integer, llngSaveOutType As Integer, llngSaveChk As Integer
                ' If none of the radios is checked, the type stays 0, which OnLoad later treats as
                ' out of range.
                If radNet.Checked = True Then llngSaveOutType = 1
                If radFile.Checked = True Then llngSaveOutType = 2
                If radEmail.Checked = True Then llngSaveOutType = 3
                ' The check box is stored as 1 or 0. OnLoad reads it back with CBool, which turns
                ' "1" into True and "0" into False.
                If chkValOnly.Checked = True Then llngSaveChk = 1
                ' Reloaded first. Only keys eFILEPATH to eVALONLY are set here before saving.
                lIni.Load()
                ' This form has no control for the option, so the stored value is kept.
                Dim lstrSaveOptSett As String = "0"
                lIni.GetValue(gKeys(eKEYS.eFORMAT), lstrSaveOptSett)
                ' Val takes the leading number, so "2" gives 2, while a blank or non-numeric value
                ' gives 0, which is then written back as "0".
                llngSaveOptSett = Val(lstrSaveOptSett)
                lIni.SetValue(gKeys(eKEYS.eFILEPATH), Me.txtXmlFileName.Text)
                lIni.SetValue(gKeys(eKEYS.eOUTPATH), Me.txtOutputFolder.Text)
                lIni.SetValue(gKeys(eKEYS.eERRPATH), Me.txtErrRprt.Text)
                lIni.SetValue(gKeys(eKEYS.eFORMAT), CStr(llngSaveOptSett))
                lIni.SetValue(gKeys(eKEYS.eOUTTYPE), CStr(llngSaveOutType))
                lIni.SetValue(gKeys(eKEYS.eVALONLY), CStr(llngSaveChk))
                lIni.Save()
            End If
            theLog.LogEventsOut()
        Catch lError As Exception
            Dim lstrDll As String = ""
            Dim lstrMod As String = ""
            ITAXError(lstrDll, lstrMod)
            theLog.LogEventsEx()
        End Try
    End Sub
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            theLog.LogEventsIn()
            ' The existence checks come first and return True on failure. A missing file or folder
            ' therefore stops here with its own message before the empty-box check runs.
            If ValidateFoldersAndFile() = True Then Exit Sub

            ' A second click during an import does nothing, so only one worker thread runs at a
            ' time.
            If lbooProcessing = True Then
                Exit Sub
            Else
                Dim lstrVal As String
                'Confirm folder/file exists.
                If Me.txtXmlFileName.Text = "" Or Me.txtErrRprt.Text = "" Or Me.txtOutputFolder.Text = "" Then
                    lstrVal = "Each text box needs a path value in it."
                    MsgBox(lstrVal, MsgBoxStyle.Exclamation, "Path entry")
                    Exit Sub
                End If
                lstrXMLFileName = Me.txtXmlFileName.Text
                lstrErrReportFolder = Me.txtErrRprt.Text
                ' The radio state is copied into the field here on the UI thread. If no radio is
                ' checked, the previous value is kept.
                If radNet.Checked = True Then lxmlOption = 1
                If radFile.Checked = True Then lxmlOption = 2
                If radEmail.Checked = True Then lxmlOption = 3
                ' The importer is created once and reused by later runs. Properties set in an
                ' earlier run keep their values until they are overwritten here or in CallImport.
                If litsXmlRet Is Nothing Then
                    litsXmlRet = New BRIDATOR_EmpDll.modXMLRet
                End If
                litsXmlRet.DisplayMsgBox = True
                litsXmlRet.ErrReportFolder = lstrErrReportFolder
                litsXmlRet.OutputFolder = Me.txtOutputFolder.Text
                lPanel1.Text = "Processing. Please wait..."
                ' The flag is raised before Start, so the guards already see it even if the worker
                ' has not begun.
                lbooProcessing = True
                ' CallImport runs on a worker thread and reads chkValOnly again. It leaves the text
                ' boxes and the status bar to this thread. The browse buttons refuse to change paths
                ' while lbooProcessing is set.
                Dim newThread As New Thread(AddressOf CallImport)
                newThread.Start()
            End If
            theLog.LogEventsOut()
            Exit Sub
        Catch lError As Exception
            Dim lstrDll As String = ""
            Dim lstrMod As String = ""
            ITAXError(lstrDll, lstrMod)
            theLog.LogEventsEx()
        Finally
        End Try
    End Sub
    Private Sub cmdAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAbout.Click
        Try
            ' ShowDialog blocks this form until the About box closes.
            Dim lAbout As New frmEmpExeAbout
            lAbout.ShowDialog()
        Catch lError As Exception
            Dim lstrDll As String = ""
            Dim lstrMod As String = ""
            ITAXError(lstrDll, lstrMod)
        End Try
    End Sub
#End Region

#Region "Form Buttons"
    Private Sub cmdXMLPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdXMLPath.Click
        Try
            theLog.LogEventsIn()
            With OpenFileDialog1
                ' This check runs before the dialog is touched, so no file dialog opens during an
                ' import.
                If lbooProcessing = True Then
                    MsgBox("Please wait until processing is finished.", MsgBoxStyle.Information, "Please wait...")
                    Exit Sub
                End If
                ' Reset clears settings left from an earlier use of the dialog before they are set
                ' again.
                .Reset()
                .CheckFileExists = True
                .CheckPathExists = True
                .ShowReadOnly = True
                .Filter = "Xml files (*.xml)|*.xml|All files (*.*)|*.*"
                ' In CSV mode the CSV filter comes first, so it is the one selected when the
                ' dialog opens.
                If lbooCSV = True Then .Filter = "CSV Files (*.csv)|*.csv|Xml files (*.xml)|*.xml|All files (*.*)|*.*"
                .DefaultExt = "*"

                'See if initial display of files will be on a certain folder
                If txtXmlFileName.Text <> "" Then
                    ' The dialog opens in the folder of the current file. For example,
                    ' C:\data\ret.xml opens in C:\data.
                    .InitialDirectory = Path.GetDirectoryName(txtXmlFileName.Text)
                End If

                ' Cancelling leaves the text box as it was.
                If .ShowDialog = DialogResult.OK Then
                    txtXmlFileName.Text = .FileName
                Else
                    Exit Sub
                End If
            End With
            theLog.LogEventsOut()
        Catch lError As Exception
            Dim lstrDll As String = ""
            Dim lstrMod As String = ""
            ITAXError(lstrDll, lstrMod)
            theLog.LogEventsEx()
        End Try
    End Sub
    Private Sub cmdErrFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdErrFolder.Click
        Try
            theLog.LogEventsIn()
            Dim lstrClickedButton As String
            If lbooProcessing = True Then
                MsgBox("Please wait until processing is finished.", MsgBoxStyle.Information, "Please wait...")
                Exit Sub
            End If

            lstrClickedButton = CType(sender, Button).Name
            With FolderBrowserDialog1
                .Description = "Select the location to store the error file."
                ' With MyComputer as the root, the user can reach any drive. The current text, if
                ' any, is preselected.
                .RootFolder = Environment.SpecialFolder.MyComputer
                If Me.txtErrRprt.Text <> "" Then .SelectedPath = txtErrRprt.Text
                If .ShowDialog = DialogResult.OK Then
                    ' Paths longer than 256 characters are refused and the text box keeps its old
                    ' value. A path of exactly 256 characters is still accepted.
                    If FolderBrowserDialog1.SelectedPath.Length > 256 Then
                        Dim lstrVal As String
                        lstrVal = "The selected path is too long. Please try a shorter path name."
                        MsgBox(lstrVal, MsgBoxStyle.Information, "Path")
                        Exit Sub
                    End If
                    txtErrRprt.Text = .SelectedPath
                End If
            End With
            theLog.LogEventsOut()
        Catch lError As Exception
            Dim lstrDll As String = ""
            Dim lstrMod As String = ""
            ITAXError(lstrDll, lstrMod)
            theLog.LogEventsEx()
        End Try
    End Sub
    Private Sub cmdOutFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutFolder.Click
        Try
            theLog.LogEventsIn()
            Dim lstrClickedButton As String
            If lbooProcessing = True Then
                MsgBox("Please wait until processing is finished.", MsgBoxStyle.Information, "Please wait...")
                Exit Sub
            End If

            lstrClickedButton = CType(sender, Button).Name
            With FolderBrowserDialog1
                .Description = "Select the location to store the output data."
                .RootFolder = Environment.SpecialFolder.MyComputer
                If txtOutputFolder.Text <> "" Then .SelectedPath = txtOutputFolder.Text
                If .ShowDialog = DialogResult.OK Then
                    ' The output folder has the same 256-character limit as the error folder, with
                    ' the same outcome: the text box is left unchanged.
                    If FolderBrowserDialog1.SelectedPath.Length > 256 Then
                        Dim lstrVal As String
                        lstrVal = "The selected path is too long. Please try a shorter path name."
                        MsgBox(lstrVal, MsgBoxStyle.Information, "Path")
                        Exit Sub
                    End If
                    txtOutputFolder.Text = .SelectedPath
                End If
            End With
            theLog.LogEventsOut()
        Catch lError As Exception
            Dim lstrDll As String = ""
            Dim lstrMod As String = ""
            ITAXError(lstrDll, lstrMod)
            theLog.LogEventsEx()
        End Try
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try

            ' Close runs OnClosing, so Cancel also saves the settings, or is refused while an
            ' import is running.
            Me.Close()
        Catch lError As Exception
            Dim lstrDll As String = ""
            Dim lstrMod As String = ""
            ITAXError(lstrDll, lstrMod)
            theLog.LogEventsEx()
        End Try
    End Sub
    Private Sub cmdSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSettings.Click
        Try
            theLog.LogEventsIn()
            Dim lfrmSettings As New frmEmpExeSettings
            ' The settings form works on this form's ini handler. CallImport reloads from disk
            ' before each run, so a run uses whatever is on disk when it starts.
            lfrmSettings.Ini = lIni
            lfrmSettings.ShowDialog()
            theLog.LogEventsOut()
        Catch lError As Exception
            Dim lstrDll As String = ""
            Dim lstrMod As String = ""
            ITAXError(lstrDll, lstrMod)
            theLog.LogEventsEx()
        End Try
    End Sub
    Private Sub chkValOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkValOnly.CheckedChanged
        Try
            theLog.LogEventsIn()
            ' Both branches set every radio's Enabled to the opposite of the check box, so the
            ' delivery choice is greyed out in validate-only mode. The checked radio itself does
            ' not change.
            If chkValOnly.Checked = True Then
                radNet.Enabled = Not (Me.chkValOnly.Checked)
                radFile.Enabled = Not (Me.chkValOnly.Checked)
                radEmail.Enabled = Not (Me.chkValOnly.Checked)
            Else
                radNet.Enabled = Not (Me.chkValOnly.Checked)
                radFile.Enabled = Not (Me.chkValOnly.Checked)
                radEmail.Enabled = Not (Me.chkValOnly.Checked)
            End If
            theLog.LogEventsOut()
        Catch lError As Exception
            Dim lstrDll As String = ""
            Dim lstrMod As String = ""
            ITAXError(lstrDll, lstrMod)
            theLog.LogEventsEx()
        End Try
    End Sub
#End Region
#Region "Private function/sub"
    ''' <summary>
    ''' Returns True when a check fails, after showing a message for the first missing item, and
    ''' False when the file and both folders exist. The checks run in the order file, error folder,
    ''' output folder, so each click shows at most one message.
    ''' </summary>
    Private Function ValidateFoldersAndFile() As Boolean
        Dim lstrVal As String
        Try
            theLog.LogEventsIn()
            ' File.Exists returns False for an empty string, so a blank file box also stops here.
            If System.IO.File.Exists(Me.txtXmlFileName.Text) = False Then
                lstrVal = "XML file not found."
                MsgBox(lstrVal, MsgBoxStyle.Information, "XML Validation")
                Return True
            End If
            If Directory.Exists(txtErrRprt.Text) = False Then
                lstrVal = "Error log folder does not exist"
                MsgBox(lstrVal, MsgBoxStyle.Information, "XML Validation")
                Return True
            End If
            If Directory.Exists(txtOutputFolder.Text) = False Then
                lstrVal = "Output folder does not exist"
                MsgBox(lstrVal, MsgBoxStyle.Information, "XML Validation")
                Return True
            End If
            theLog.LogEventsOut()
        Catch lError As Exception
            Dim lstrDll As String = ""
            Dim lstrMod As String = ""
            ITAXError(lstrDll, lstrMod)
            theLog.LogEventsEx()
        End Try
    End Function

    ''' <summary>
    ''' This runs on the worker thread that cmdOK starts. It reloads the ini, copies connection and
    ''' mode settings onto the importer, calls Import, then reports the result according to
    ''' lxmlOption.
    ''' </summary>
    Private Sub CallImport()
        Try
            theLog.LogEventsIn()
            ' Reloading means this run sees edits saved by the settings form, or by hand, since
            ' the form opened.
            lIni.Load()
            ' Both flags are cleared before the reads. Only the exact string "1" turns either on,
            ' so "true" or "2" gives False.
            litsXmlRet.BYPASS = False
            litsXmlRet.VIEW = False
            Dim lstrBypass As String
            lIni.GetValue(gKeys(eKEYS.eBYPASS), lstrBypass)
            litsXmlRet.BYPASS = (lstrBypass = "1")
            Dim lstrView As String
            lIni.GetValue(gKeys(eKEYS.eVIEW), lstrView)
            litsXmlRet.VIEW = (lstrView = "1")

            ' GetValue writes these six values directly into the importer's properties.
            lIni.GetValue(gKeys(eKEYS.eSMTP), litsXmlRet.SMTP)
            lIni.GetValue(gKeys(eKEYS.eEMAIL), litsXmlRet.EMAIL)
            lIni.GetValue(gKeys(eKEYS.eDOMAIN), litsXmlRet.DOMAIN)
            lIni.GetValue(gKeys(eKEYS.ePROXY), litsXmlRet.PROXY)
            lIni.GetValue(gKeys(eKEYS.ePWORD), litsXmlRet.PWORD)
            lIni.GetValue(gKeys(eKEYS.eUNAME), litsXmlRet.UNAME)
            ' CSV is True only for a .csv file in CSV mode, so an XML file after a CSV file is
            ' read as XML again.
            litsXmlRet.CSV = lbooCSV And _
                (Path.GetExtension(lstrXMLFileName).ToUpper = ".CSV")
            litsXmlRet.ValOnly = Me.chkValOnly.Checked
            theLog.LogAny("Sending " & lstrXMLFileName & " to Import function")
            ' In the branches below, False from Import is the success path and True the failure
            ' path. Each is then split by lxmlOption.
            Dim lbooAns As Boolean = litsXmlRet.Import(lstrXMLFileName, lxmlOption)
            ' The status change is marshalled to the UI thread with Invoke, which waits until it
            ' has run.
            Me.Invoke(New MethodInvoker(Sub() lPanel1.Text = "Complete."))
            Dim lstrErrRprt As String
            Dim lstrOutFile As String
            Dim lstrMsg As String

            Dim lstrNetErr As String()
            Dim lintFirst As Integer
            Dim lintLast As Integer
            Dim lintIndex As Integer
            If lbooAns = False Then
                'Everything ok
                If chkValOnly.Checked = True Then
                    ' Validate-only runs stop after the status update. The Finally still resets
                    ' the panel to Idle and clears lbooProcessing.
                    Exit Sub
                End If
                Select Case lxmlOption
                    Case 1
                        'lodgement ref
                        lintFileNum = FreeFile()
                        'Need out location of lodgement ref file
                        'Filename is same as xml file with extention changed
                        lstrOutFile = Me.Invoke(New Func(Of String)(Function() txtOutputFolder.Text)) & "\" & _
                            Path.GetFileName(litsXmlRet.OutputFile)
                        ' The last seven characters of that name are dropped and .lodgRef is
                        ' added. FileOpen in Output mode creates or overwrites the file.
                        lstrOutFile = lstrOutFile.Substring(0, lstrOutFile.Length - 7) & ".lodgRef"
                        FileOpen(lintFileNum, lstrOutFile, OpenMode.Output)
                        ' The reference is written before the message box, but the file is closed
                        ' only after the user dismisses the box.
                        PrintLine(lintFileNum, litsXmlRet.LodgementRef)
                        lstrMsg = "Success. Lodgement Reference = " & litsXmlRet.LodgementRef
                        lstrMsg = lstrMsg & vbNewLine
                        lstrMsg = lstrMsg & "Lodgement Reference stored in " & lstrOutFile
                        MsgBox(lstrMsg, MsgBoxStyle.Information, "Success")
                        FileClose(lintFileNum)
                    Case 2
                        'file
                        lstrMsg = lstrMsg & "File " & litsXmlRet.OutputFile & " successfully encrypted"
                        MsgBox(lstrMsg, MsgBoxStyle.Information, "Success")
                    Case 3
                        'email
                        lstrMsg = "File " & litsXmlRet.OutputFile & " successfully emailed."
                        'Just a note - if EmailAborted is false then the email was sent.
                        If litsXmlRet.EmailAborted = False Then
                            MsgBox(lstrMsg, MsgBoxStyle.Information, "Success")
                        End If
                End Select
            ElseIf lbooAns = True Then
                'Fail
                Select Case lxmlOption
                    Case 1
                        'lodgement ref
                        If litsXmlRet.XMLInvalid = True Then Exit Select
                        'Error from the net. Validity OK
                        lstrNetErr = litsXmlRet.NetErrorReport
                        ' If there is no net error report, one default line is used, so the report
                        ' file always gets at least one line.
                        If lstrNetErr Is Nothing Then
                            ReDim lstrNetErr(0)
                            lstrNetErr(0) = "Error sending over net. Please try again or  " & _
                                "contact your system administrator."
                        End If
                        lintFileNum = FreeFile()
                        'the net error report does not always exist.
                        lstrErrRprt = litsXmlRet.ErrorReport
                        ' The report overwrites whatever is at the importer's ErrorReport path,
                        ' one line per array element.
                        FileOpen(lintFileNum, lstrErrRprt, OpenMode.Output)
                        lintFirst = 0
                        lintLast = lstrNetErr.Length - 1
                        For lintIndex = lintFirst To lintLast
                            PrintLine(lintFileNum, lstrNetErr(lintIndex))
                        Next
                        FileClose(lintFileNum)
                        lstrMsg = "Error sending over net. Error report located in " & lstrErrRprt
                        MsgBox(lstrMsg, MsgBoxStyle.Exclamation, "Error")
                    Case 2
                        'file
                        If litsXmlRet.XMLInvalid = True Then Exit Select
                        lstrMsg = "Error encrypting XML file. Please try again or contact " & _
                        " your system administrator."
                        MsgBox(lstrMsg, MsgBoxStyle.Exclamation, "Error")
                    Case 3
                        'email
                        If litsXmlRet.XMLInvalid = True Then Exit Select
                        lstrMsg = "Error emailing XML file. Please try again or contact  " & _
                        "your system administrator. Make sure you have Outlook installed on this computer."
                        MsgBox(lstrMsg, MsgBoxStyle.Exclamation, "Error")
                End Select
            End If
            theLog.LogEventsOut()
        Catch lError As Exception
            ' This closes the file number used last, in case the exception came while a file was
            ' open.
            FileClose(lintFileNum)
            Dim lstrDll As String = ""
            Dim lstrMod As String = ""
            ITAXError(lstrDll, lstrMod)
            theLog.LogEventsEx()
        Finally
            ' Finally runs on every exit, including the early ones and after an error. The status
            ' therefore returns to Idle, and the flag is cleared once Invoke has returned.
            Me.Invoke(New MethodInvoker(Sub() lPanel1.Text = "Idle..."))
            lbooProcessing = False
        End Try
    End Sub
#End Region
End Class
