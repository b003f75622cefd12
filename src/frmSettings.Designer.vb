<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.GroupBoxServiceControl = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtExeToLoad = New System.Windows.Forms.TextBox()
        Me.cmdSaveServiceControl = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtServiceDescription = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdServiceRestart = New System.Windows.Forms.Button()
        Me.txtServiceDisplayName = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtServiceServiceName = New System.Windows.Forms.TextBox()
        Me.cmdServiceRemove = New System.Windows.Forms.Button()
        Me.cmdServiceMe = New System.Windows.Forms.Button()
        Me.cmdServiceStop = New System.Windows.Forms.Button()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.cmdServiceStart = New System.Windows.Forms.Button()
        Me.txtServicePassword = New System.Windows.Forms.TextBox()
        Me.cmdServiceInstall = New System.Windows.Forms.Button()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.cmdServiceOpenServices = New System.Windows.Forms.Button()
        Me.txtServiceUserName = New System.Windows.Forms.TextBox()
        Me.rbServiceAsUser = New System.Windows.Forms.RadioButton()
        Me.rbServiceAsSystem = New System.Windows.Forms.RadioButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblServiceStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TimerService = New System.Windows.Forms.Timer(Me.components)
        Me.txtDatabasePath = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdSetupDatabase = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBoxServiceControl.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxServiceControl
        '
        Me.GroupBoxServiceControl.Controls.Add(Me.Label1)
        Me.GroupBoxServiceControl.Controls.Add(Me.txtExeToLoad)
        Me.GroupBoxServiceControl.Controls.Add(Me.cmdSaveServiceControl)
        Me.GroupBoxServiceControl.Controls.Add(Me.Label10)
        Me.GroupBoxServiceControl.Controls.Add(Me.txtServiceDescription)
        Me.GroupBoxServiceControl.Controls.Add(Me.Label8)
        Me.GroupBoxServiceControl.Controls.Add(Me.cmdServiceRestart)
        Me.GroupBoxServiceControl.Controls.Add(Me.txtServiceDisplayName)
        Me.GroupBoxServiceControl.Controls.Add(Me.Label15)
        Me.GroupBoxServiceControl.Controls.Add(Me.txtServiceServiceName)
        Me.GroupBoxServiceControl.Controls.Add(Me.cmdServiceRemove)
        Me.GroupBoxServiceControl.Controls.Add(Me.cmdServiceMe)
        Me.GroupBoxServiceControl.Controls.Add(Me.cmdServiceStop)
        Me.GroupBoxServiceControl.Controls.Add(Me.Label84)
        Me.GroupBoxServiceControl.Controls.Add(Me.cmdServiceStart)
        Me.GroupBoxServiceControl.Controls.Add(Me.txtServicePassword)
        Me.GroupBoxServiceControl.Controls.Add(Me.cmdServiceInstall)
        Me.GroupBoxServiceControl.Controls.Add(Me.Label79)
        Me.GroupBoxServiceControl.Controls.Add(Me.cmdServiceOpenServices)
        Me.GroupBoxServiceControl.Controls.Add(Me.txtServiceUserName)
        Me.GroupBoxServiceControl.Controls.Add(Me.rbServiceAsUser)
        Me.GroupBoxServiceControl.Controls.Add(Me.rbServiceAsSystem)
        Me.GroupBoxServiceControl.Location = New System.Drawing.Point(6, 6)
        Me.GroupBoxServiceControl.Name = "GroupBoxServiceControl"
        Me.GroupBoxServiceControl.Size = New System.Drawing.Size(649, 318)
        Me.GroupBoxServiceControl.TabIndex = 1
        Me.GroupBoxServiceControl.TabStop = False
        Me.GroupBoxServiceControl.Text = "Service Control"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 191)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 117
        Me.Label1.Text = "EXE To Load"
        '
        'txtExeToLoad
        '
        Me.txtExeToLoad.Location = New System.Drawing.Point(95, 188)
        Me.txtExeToLoad.Name = "txtExeToLoad"
        Me.txtExeToLoad.Size = New System.Drawing.Size(541, 20)
        Me.txtExeToLoad.TabIndex = 116
        Me.txtExeToLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSaveServiceControl
        '
        Me.cmdSaveServiceControl.Location = New System.Drawing.Point(489, 276)
        Me.cmdSaveServiceControl.Name = "cmdSaveServiceControl"
        Me.cmdSaveServiceControl.Size = New System.Drawing.Size(147, 26)
        Me.cmdSaveServiceControl.TabIndex = 115
        Me.cmdSaveServiceControl.Text = "Save Changes"
        Me.cmdSaveServiceControl.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 104)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Description"
        '
        'txtServiceDescription
        '
        Me.txtServiceDescription.Location = New System.Drawing.Point(95, 104)
        Me.txtServiceDescription.Multiline = True
        Me.txtServiceDescription.Name = "txtServiceDescription"
        Me.txtServiceDescription.Size = New System.Drawing.Size(269, 61)
        Me.txtServiceDescription.TabIndex = 2
        Me.txtServiceDescription.Text = "Allow users to terminate one of their own process from a user level security."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 62)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Display Name"
        '
        'cmdServiceRestart
        '
        Me.cmdServiceRestart.Image = CType(resources.GetObject("cmdServiceRestart.Image"), System.Drawing.Image)
        Me.cmdServiceRestart.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdServiceRestart.Location = New System.Drawing.Point(406, 54)
        Me.cmdServiceRestart.Name = "cmdServiceRestart"
        Me.cmdServiceRestart.Size = New System.Drawing.Size(230, 29)
        Me.cmdServiceRestart.TabIndex = 9
        Me.cmdServiceRestart.Text = "Restart Service"
        Me.cmdServiceRestart.UseVisualStyleBackColor = True
        '
        'txtServiceDisplayName
        '
        Me.txtServiceDisplayName.Location = New System.Drawing.Point(95, 59)
        Me.txtServiceDisplayName.Name = "txtServiceDisplayName"
        Me.txtServiceDisplayName.Size = New System.Drawing.Size(269, 20)
        Me.txtServiceDisplayName.TabIndex = 1
        Me.txtServiceDisplayName.Text = "RENRAVO-ProcControl Service"
        Me.txtServiceDisplayName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(15, 28)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(74, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Service Name"
        '
        'txtServiceServiceName
        '
        Me.txtServiceServiceName.Location = New System.Drawing.Point(95, 25)
        Me.txtServiceServiceName.Name = "txtServiceServiceName"
        Me.txtServiceServiceName.Size = New System.Drawing.Size(269, 20)
        Me.txtServiceServiceName.TabIndex = 0
        Me.txtServiceServiceName.Text = "GRPCService"
        Me.txtServiceServiceName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdServiceRemove
        '
        Me.cmdServiceRemove.Image = CType(resources.GetObject("cmdServiceRemove.Image"), System.Drawing.Image)
        Me.cmdServiceRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdServiceRemove.Location = New System.Drawing.Point(525, 104)
        Me.cmdServiceRemove.Name = "cmdServiceRemove"
        Me.cmdServiceRemove.Size = New System.Drawing.Size(111, 26)
        Me.cmdServiceRemove.TabIndex = 11
        Me.cmdServiceRemove.Text = "Remove Service"
        Me.cmdServiceRemove.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdServiceRemove.UseVisualStyleBackColor = True
        '
        'cmdServiceMe
        '
        Me.cmdServiceMe.Enabled = False
        Me.cmdServiceMe.Location = New System.Drawing.Point(343, 252)
        Me.cmdServiceMe.Name = "cmdServiceMe"
        Me.cmdServiceMe.Size = New System.Drawing.Size(21, 23)
        Me.cmdServiceMe.TabIndex = 14
        Me.cmdServiceMe.Text = "<"
        Me.cmdServiceMe.UseVisualStyleBackColor = True
        '
        'cmdServiceStop
        '
        Me.cmdServiceStop.Image = CType(resources.GetObject("cmdServiceStop.Image"), System.Drawing.Image)
        Me.cmdServiceStop.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdServiceStop.Location = New System.Drawing.Point(525, 21)
        Me.cmdServiceStop.Name = "cmdServiceStop"
        Me.cmdServiceStop.Size = New System.Drawing.Size(111, 26)
        Me.cmdServiceStop.TabIndex = 8
        Me.cmdServiceStop.Text = "Stop Service"
        Me.cmdServiceStop.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdServiceStop.UseVisualStyleBackColor = True
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(21, 281)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(53, 13)
        Me.Label84.TabIndex = 11
        Me.Label84.Text = "Password"
        '
        'cmdServiceStart
        '
        Me.cmdServiceStart.Image = CType(resources.GetObject("cmdServiceStart.Image"), System.Drawing.Image)
        Me.cmdServiceStart.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdServiceStart.Location = New System.Drawing.Point(406, 21)
        Me.cmdServiceStart.Name = "cmdServiceStart"
        Me.cmdServiceStart.Size = New System.Drawing.Size(111, 26)
        Me.cmdServiceStart.TabIndex = 7
        Me.cmdServiceStart.Text = "Start Service"
        Me.cmdServiceStart.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdServiceStart.UseVisualStyleBackColor = True
        '
        'txtServicePassword
        '
        Me.txtServicePassword.Enabled = False
        Me.txtServicePassword.Location = New System.Drawing.Point(95, 280)
        Me.txtServicePassword.Name = "txtServicePassword"
        Me.txtServicePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtServicePassword.Size = New System.Drawing.Size(242, 20)
        Me.txtServicePassword.TabIndex = 6
        '
        'cmdServiceInstall
        '
        Me.cmdServiceInstall.Image = CType(resources.GetObject("cmdServiceInstall.Image"), System.Drawing.Image)
        Me.cmdServiceInstall.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdServiceInstall.Location = New System.Drawing.Point(406, 104)
        Me.cmdServiceInstall.Name = "cmdServiceInstall"
        Me.cmdServiceInstall.Size = New System.Drawing.Size(111, 26)
        Me.cmdServiceInstall.TabIndex = 10
        Me.cmdServiceInstall.Text = "Install Service"
        Me.cmdServiceInstall.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdServiceInstall.UseVisualStyleBackColor = True
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(14, 255)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(60, 13)
        Me.Label79.TabIndex = 9
        Me.Label79.Text = "User Name"
        '
        'cmdServiceOpenServices
        '
        Me.cmdServiceOpenServices.Image = CType(resources.GetObject("cmdServiceOpenServices.Image"), System.Drawing.Image)
        Me.cmdServiceOpenServices.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdServiceOpenServices.Location = New System.Drawing.Point(406, 136)
        Me.cmdServiceOpenServices.Name = "cmdServiceOpenServices"
        Me.cmdServiceOpenServices.Size = New System.Drawing.Size(230, 29)
        Me.cmdServiceOpenServices.TabIndex = 12
        Me.cmdServiceOpenServices.Text = "Windows Services"
        Me.cmdServiceOpenServices.UseVisualStyleBackColor = True
        '
        'txtServiceUserName
        '
        Me.txtServiceUserName.Enabled = False
        Me.txtServiceUserName.Location = New System.Drawing.Point(95, 254)
        Me.txtServiceUserName.Name = "txtServiceUserName"
        Me.txtServiceUserName.Size = New System.Drawing.Size(242, 20)
        Me.txtServiceUserName.TabIndex = 5
        Me.txtServiceUserName.Text = "Administrator"
        '
        'rbServiceAsUser
        '
        Me.rbServiceAsUser.AutoSize = True
        Me.rbServiceAsUser.Location = New System.Drawing.Point(243, 231)
        Me.rbServiceAsUser.Name = "rbServiceAsUser"
        Me.rbServiceAsUser.Size = New System.Drawing.Size(131, 17)
        Me.rbServiceAsUser.TabIndex = 4
        Me.rbServiceAsUser.Text = "Run as Specified User"
        Me.rbServiceAsUser.UseVisualStyleBackColor = True
        '
        'rbServiceAsSystem
        '
        Me.rbServiceAsSystem.AutoSize = True
        Me.rbServiceAsSystem.Checked = True
        Me.rbServiceAsSystem.Location = New System.Drawing.Point(95, 231)
        Me.rbServiceAsSystem.Name = "rbServiceAsSystem"
        Me.rbServiceAsSystem.Size = New System.Drawing.Size(106, 17)
        Me.rbServiceAsSystem.TabIndex = 3
        Me.rbServiceAsSystem.TabStop = True
        Me.rbServiceAsSystem.Text = "Run as SYSTEM"
        Me.rbServiceAsSystem.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.lblServiceStatus, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel2, Me.lblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 376)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(690, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(47, 17)
        Me.ToolStripStatusLabel1.Text = "Service:"
        '
        'lblServiceStatus
        '
        Me.lblServiceStatus.Name = "lblServiceStatus"
        Me.lblServiceStatus.Size = New System.Drawing.Size(24, 17)
        Me.lblServiceStatus.Text = "NA"
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(10, 17)
        Me.ToolStripStatusLabel4.Text = "|"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(42, 17)
        Me.ToolStripStatusLabel2.Text = "Status:"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(24, 17)
        Me.lblStatus.Text = "NA"
        '
        'TimerService
        '
        Me.TimerService.Enabled = True
        Me.TimerService.Interval = 1000
        '
        'txtDatabasePath
        '
        Me.txtDatabasePath.Location = New System.Drawing.Point(92, 29)
        Me.txtDatabasePath.Name = "txtDatabasePath"
        Me.txtDatabasePath.Size = New System.Drawing.Size(531, 20)
        Me.txtDatabasePath.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdSetupDatabase)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtDatabasePath)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(649, 126)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Local Database"
        '
        'cmdSetupDatabase
        '
        Me.cmdSetupDatabase.Location = New System.Drawing.Point(92, 74)
        Me.cmdSetupDatabase.Name = "cmdSetupDatabase"
        Me.cmdSetupDatabase.Size = New System.Drawing.Size(155, 23)
        Me.cmdSetupDatabase.TabIndex = 11
        Me.cmdSetupDatabase.Text = "Setup Database"
        Me.cmdSetupDatabase.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Database Path"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(669, 355)
        Me.TabControl1.TabIndex = 5
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(661, 329)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdUpdate)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 138)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(649, 100)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Update Program"
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Location = New System.Drawing.Point(468, 45)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(155, 23)
        Me.cmdUpdate.TabIndex = 12
        Me.cmdUpdate.Text = "Update to latest version"
        Me.cmdUpdate.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBoxServiceControl)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(661, 329)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(690, 398)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSettings"
        Me.Text = "Settings"
        Me.GroupBoxServiceControl.ResumeLayout(False)
        Me.GroupBoxServiceControl.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBoxServiceControl As GroupBox
    Friend WithEvents cmdSaveServiceControl As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents txtServiceDescription As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents cmdServiceRestart As Button
    Friend WithEvents txtServiceDisplayName As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents txtServiceServiceName As TextBox
    Friend WithEvents cmdServiceRemove As Button
    Friend WithEvents cmdServiceMe As Button
    Friend WithEvents cmdServiceStop As Button
    Friend WithEvents Label84 As Label
    Friend WithEvents cmdServiceStart As Button
    Friend WithEvents txtServicePassword As TextBox
    Friend WithEvents cmdServiceInstall As Button
    Friend WithEvents Label79 As Label
    Friend WithEvents cmdServiceOpenServices As Button
    Friend WithEvents txtServiceUserName As TextBox
    Friend WithEvents rbServiceAsUser As RadioButton
    Friend WithEvents rbServiceAsSystem As RadioButton
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents lblServiceStatus As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents lblStatus As ToolStripStatusLabel
    Friend WithEvents TimerService As Timer
    Friend WithEvents txtDatabasePath As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtExeToLoad As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents cmdSetupDatabase As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents cmdUpdate As Button
End Class
