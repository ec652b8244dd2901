<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmEmpExe
#Region "Windows Form Designer generated code "

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
	Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOutFolder As System.Windows.Forms.Button
	Friend WithEvents cmdErrFolder As System.Windows.Forms.Button
	Friend WithEvents cmdXMLPath As System.Windows.Forms.Button
    Friend WithEvents radNet As System.Windows.Forms.RadioButton
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
	Friend WithEvents txtErrRprt As System.Windows.Forms.TextBox
    Friend WithEvents txtXmlFileName As System.Windows.Forms.TextBox
	Friend WithEvents radFile As System.Windows.Forms.RadioButton
	Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents radEmail As System.Windows.Forms.RadioButton
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdSettings As System.Windows.Forms.Button
	Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents chkValOnly As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAbout As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEmpExe))
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkValOnly = New System.Windows.Forms.CheckBox
        Me.radEmail = New System.Windows.Forms.RadioButton
        Me.radFile = New System.Windows.Forms.RadioButton
        Me.radNet = New System.Windows.Forms.RadioButton
        Me.cmdOutFolder = New System.Windows.Forms.Button
        Me.cmdErrFolder = New System.Windows.Forms.Button
        Me.cmdXMLPath = New System.Windows.Forms.Button
        Me.txtOutputFolder = New System.Windows.Forms.TextBox
        Me.txtErrRprt = New System.Windows.Forms.TextBox
        Me.txtXmlFileName = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdSettings = New System.Windows.Forms.Button
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.cmdAbout = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(320, 176)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(232, 176)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkValOnly)
        Me.GroupBox1.Controls.Add(Me.radEmail)
        Me.GroupBox1.Controls.Add(Me.radFile)
        Me.GroupBox1.Controls.Add(Me.radNet)
        Me.GroupBox1.Controls.Add(Me.cmdOutFolder)
        Me.GroupBox1.Controls.Add(Me.cmdErrFolder)
        Me.GroupBox1.Controls.Add(Me.cmdXMLPath)
        Me.GroupBox1.Controls.Add(Me.txtOutputFolder)
        Me.GroupBox1.Controls.Add(Me.txtErrRprt)
        Me.GroupBox1.Controls.Add(Me.txtXmlFileName)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 160)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File and Folder Options"
        '
        'chkValOnly
        '
        Me.chkValOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkValOnly.Location = New System.Drawing.Point(310, 120)
        Me.chkValOnly.Name = "chkValOnly"
        Me.chkValOnly.Size = New System.Drawing.Size(80, 32)
        Me.chkValOnly.TabIndex = 28
        Me.chkValOnly.Text = "&Validate only"
        '
        'radEmail
        '
        Me.radEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.radEmail.Location = New System.Drawing.Point(244, 128)
        Me.radEmail.Name = "radEmail"
        Me.radEmail.Size = New System.Drawing.Size(64, 16)
        Me.radEmail.TabIndex = 8
        Me.radEmail.Text = "E&mail"
        Me.ToolTip1.SetToolTip(Me.radEmail, "Email encrypted XML file to Income Tax")
        '
        'radFile
        '
        Me.radFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radFile.Location = New System.Drawing.Point(170, 128)
        Me.radFile.Name = "radFile"
        Me.radFile.Size = New System.Drawing.Size(72, 16)
        Me.radFile.TabIndex = 7
        Me.radFile.Text = "&Encrypt"
        Me.ToolTip1.SetToolTip(Me.radFile, "Encrypt XML file to 'Output Folder'")
        '
        'radNet
        '
        Me.radNet.Checked = True
        Me.radNet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radNet.Location = New System.Drawing.Point(96, 128)
        Me.radNet.Name = "radNet"
        Me.radNet.Size = New System.Drawing.Size(72, 16)
        Me.radNet.TabIndex = 6
        Me.radNet.TabStop = True
        Me.radNet.Text = "&By NET"
        Me.ToolTip1.SetToolTip(Me.radNet, "Send XML file over the Net to Income Tax")
        '
        'cmdOutFolder
        '
        Me.cmdOutFolder.Location = New System.Drawing.Point(368, 88)
        Me.cmdOutFolder.Name = "cmdOutFolder"
        Me.cmdOutFolder.Size = New System.Drawing.Size(24, 23)
        Me.cmdOutFolder.TabIndex = 5
        Me.cmdOutFolder.Text = "..."
        Me.ToolTip1.SetToolTip(Me.cmdOutFolder, "Locate folder for encrypted file to be written to")
        '
        'cmdErrFolder
        '
        Me.cmdErrFolder.Location = New System.Drawing.Point(368, 56)
        Me.cmdErrFolder.Name = "cmdErrFolder"
        Me.cmdErrFolder.Size = New System.Drawing.Size(24, 23)
        Me.cmdErrFolder.TabIndex = 3
        Me.cmdErrFolder.Text = "..."
        Me.ToolTip1.SetToolTip(Me.cmdErrFolder, "Locate the folder for error reports to reside")
        '
        'cmdXMLPath
        '
        Me.cmdXMLPath.Location = New System.Drawing.Point(368, 24)
        Me.cmdXMLPath.Name = "cmdXMLPath"
        Me.cmdXMLPath.Size = New System.Drawing.Size(24, 23)
        Me.cmdXMLPath.TabIndex = 1
        Me.cmdXMLPath.Text = "..."
        Me.ToolTip1.SetToolTip(Me.cmdXMLPath, "Locate XML file to process")
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutputFolder.Location = New System.Drawing.Point(96, 88)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(264, 20)
        Me.txtOutputFolder.TabIndex = 4
        Me.txtOutputFolder.Text = ""
        '
        'txtErrRprt
        '
        Me.txtErrRprt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErrRprt.Location = New System.Drawing.Point(96, 56)
        Me.txtErrRprt.Name = "txtErrRprt"
        Me.txtErrRprt.Size = New System.Drawing.Size(264, 20)
        Me.txtErrRprt.TabIndex = 2
        Me.txtErrRprt.Text = ""
        '
        'txtXmlFileName
        '
        Me.txtXmlFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXmlFileName.Location = New System.Drawing.Point(96, 24)
        Me.txtXmlFileName.Name = "txtXmlFileName"
        Me.txtXmlFileName.Size = New System.Drawing.Size(264, 20)
        Me.txtXmlFileName.TabIndex = 0
        Me.txtXmlFileName.Text = ""
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Output Folder :"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 24)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Output :"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 32)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Error Report Folder :"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 17)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "XML File :"
        '
        'cmdSettings
        '
        Me.cmdSettings.Location = New System.Drawing.Point(144, 176)
        Me.cmdSettings.Name = "cmdSettings"
        Me.cmdSettings.TabIndex = 31
        Me.cmdSettings.Text = "&Settings"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 210)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(416, 22)
        Me.StatusBar1.TabIndex = 32
        '
        'cmdAbout
        '
        Me.cmdAbout.Location = New System.Drawing.Point(16, 176)
        Me.cmdAbout.Name = "cmdAbout"
        Me.cmdAbout.TabIndex = 33
        Me.cmdAbout.Text = "&About"
        '
        'frmEmpExe
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(416, 232)
        Me.Controls.Add(Me.cmdAbout)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.cmdSettings)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmEmpExe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Employer Returns XML validation"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
