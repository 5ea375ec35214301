<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlDatabaseConfig
	Inherits System.Windows.Forms.UserControl

	'UserControl overrides dispose to clean up the component list.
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
		Me.grpConn = New System.Windows.Forms.GroupBox()
		Me.cmdDatabases = New System.Windows.Forms.Button()
		Me.grpDestination = New System.Windows.Forms.GroupBox()
		Me.cmdBrowse = New System.Windows.Forms.Button()
		Me.txtDestinationFolder = New System.Windows.Forms.TextBox()
		Me.cmbDatabase = New System.Windows.Forms.ComboBox()
		Me.cmbServer = New System.Windows.Forms.ComboBox()
		Me.grpUser = New System.Windows.Forms.GroupBox()
		Me.txtPass = New System.Windows.Forms.TextBox()
		Me.txtUser = New System.Windows.Forms.TextBox()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.radNotTrusted = New System.Windows.Forms.RadioButton()
		Me.radTrusted = New System.Windows.Forms.RadioButton()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.lnkTestConnection = New System.Windows.Forms.LinkLabel()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.grpConn.SuspendLayout()
		Me.grpDestination.SuspendLayout()
		Me.grpUser.SuspendLayout()
		Me.SuspendLayout()
		'
		'grpConn
		'
		Me.grpConn.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.grpConn.Controls.Add(Me.cmdDatabases)
		Me.grpConn.Controls.Add(Me.grpDestination)
		Me.grpConn.Controls.Add(Me.cmbDatabase)
		Me.grpConn.Controls.Add(Me.cmbServer)
		Me.grpConn.Controls.Add(Me.grpUser)
		Me.grpConn.Controls.Add(Me.Label7)
		Me.grpConn.Controls.Add(Me.radNotTrusted)
		Me.grpConn.Controls.Add(Me.radTrusted)
		Me.grpConn.Controls.Add(Me.Label4)
		Me.grpConn.Controls.Add(Me.lnkTestConnection)
		Me.grpConn.Controls.Add(Me.Label1)
		Me.grpConn.Dock = System.Windows.Forms.DockStyle.Fill
		Me.grpConn.Location = New System.Drawing.Point(0, 0)
		Me.grpConn.Name = "grpConn"
		Me.grpConn.Size = New System.Drawing.Size(301, 220)
		Me.grpConn.TabIndex = 2
		Me.grpConn.TabStop = False
		Me.grpConn.Text = "Database"
		'
		'cmdDatabases
		'
		Me.cmdDatabases.Location = New System.Drawing.Point(240, 43)
		Me.cmdDatabases.Name = "cmdDatabases"
		Me.cmdDatabases.Size = New System.Drawing.Size(55, 23)
		Me.cmdDatabases.TabIndex = 16
		Me.cmdDatabases.Text = "Refresh"
		Me.cmdDatabases.UseVisualStyleBackColor = True
		'
		'grpDestination
		'
		Me.grpDestination.Controls.Add(Me.cmdBrowse)
		Me.grpDestination.Controls.Add(Me.txtDestinationFolder)
		Me.grpDestination.Location = New System.Drawing.Point(11, 159)
		Me.grpDestination.Name = "grpDestination"
		Me.grpDestination.Size = New System.Drawing.Size(284, 55)
		Me.grpDestination.TabIndex = 15
		Me.grpDestination.TabStop = False
		Me.grpDestination.Text = "Destination folder"
		'
		'cmdBrowse
		'
		Me.cmdBrowse.Location = New System.Drawing.Point(213, 17)
		Me.cmdBrowse.Name = "cmdBrowse"
		Me.cmdBrowse.Size = New System.Drawing.Size(65, 23)
		Me.cmdBrowse.TabIndex = 8
		Me.cmdBrowse.Text = "Browse"
		Me.cmdBrowse.UseVisualStyleBackColor = True
		'
		'txtDestinationFolder
		'
		Me.txtDestinationFolder.Location = New System.Drawing.Point(7, 20)
		Me.txtDestinationFolder.Name = "txtDestinationFolder"
		Me.txtDestinationFolder.Size = New System.Drawing.Size(199, 20)
		Me.txtDestinationFolder.TabIndex = 7
		'
		'cmbDatabase
		'
		Me.cmbDatabase.FormattingEnabled = True
		Me.cmbDatabase.Location = New System.Drawing.Point(68, 43)
		Me.cmbDatabase.Margin = New System.Windows.Forms.Padding(2)
		Me.cmbDatabase.Name = "cmbDatabase"
		Me.cmbDatabase.Size = New System.Drawing.Size(167, 21)
		Me.cmbDatabase.TabIndex = 1
		'
		'cmbServer
		'
		Me.cmbServer.FormattingEnabled = True
		Me.cmbServer.Location = New System.Drawing.Point(68, 19)
		Me.cmbServer.Margin = New System.Windows.Forms.Padding(2)
		Me.cmbServer.Name = "cmbServer"
		Me.cmbServer.Size = New System.Drawing.Size(227, 21)
		Me.cmbServer.TabIndex = 0
		'
		'grpUser
		'
		Me.grpUser.Controls.Add(Me.txtPass)
		Me.grpUser.Controls.Add(Me.txtUser)
		Me.grpUser.Controls.Add(Me.Label6)
		Me.grpUser.Controls.Add(Me.Label5)
		Me.grpUser.Location = New System.Drawing.Point(143, 69)
		Me.grpUser.Name = "grpUser"
		Me.grpUser.Size = New System.Drawing.Size(152, 66)
		Me.grpUser.TabIndex = 12
		Me.grpUser.TabStop = False
		'
		'txtPass
		'
		Me.txtPass.Location = New System.Drawing.Point(67, 37)
		Me.txtPass.Name = "txtPass"
		Me.txtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPass.Size = New System.Drawing.Size(75, 20)
		Me.txtPass.TabIndex = 5
		'
		'txtUser
		'
		Me.txtUser.Location = New System.Drawing.Point(67, 13)
		Me.txtUser.Name = "txtUser"
		Me.txtUser.Size = New System.Drawing.Size(75, 20)
		Me.txtUser.TabIndex = 4
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.Location = New System.Drawing.Point(6, 40)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(53, 13)
		Me.Label6.TabIndex = 5
		Me.Label6.Text = "Password"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(6, 15)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(55, 13)
		Me.Label5.TabIndex = 4
		Me.Label5.Text = "Username"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.Location = New System.Drawing.Point(8, 68)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(56, 13)
		Me.Label7.TabIndex = 11
		Me.Label7.Text = "Login type"
		'
		'radNotTrusted
		'
		Me.radNotTrusted.AutoSize = True
		Me.radNotTrusted.Location = New System.Drawing.Point(10, 110)
		Me.radNotTrusted.Name = "radNotTrusted"
		Me.radNotTrusted.Size = New System.Drawing.Size(75, 17)
		Me.radNotTrusted.TabIndex = 3
		Me.radNotTrusted.Text = "User/Pass"
		Me.radNotTrusted.UseVisualStyleBackColor = True
		'
		'radTrusted
		'
		Me.radTrusted.AutoSize = True
		Me.radTrusted.Checked = True
		Me.radTrusted.Location = New System.Drawing.Point(10, 88)
		Me.radTrusted.Name = "radTrusted"
		Me.radTrusted.Size = New System.Drawing.Size(61, 17)
		Me.radTrusted.TabIndex = 2
		Me.radTrusted.TabStop = True
		Me.radTrusted.Text = "Trusted"
		Me.radTrusted.UseVisualStyleBackColor = True
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(8, 46)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(53, 13)
		Me.Label4.TabIndex = 6
		Me.Label4.Text = "Database"
		'
		'lnkTestConnection
		'
		Me.lnkTestConnection.AutoSize = True
		Me.lnkTestConnection.Location = New System.Drawing.Point(211, 138)
		Me.lnkTestConnection.Name = "lnkTestConnection"
		Me.lnkTestConnection.Size = New System.Drawing.Size(84, 13)
		Me.lnkTestConnection.TabIndex = 6
		Me.lnkTestConnection.TabStop = True
		Me.lnkTestConnection.Text = "Test connection"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(8, 21)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(38, 13)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Server"
		'
		'ctlDatabaseConfig
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.grpConn)
		Me.Margin = New System.Windows.Forms.Padding(2)
		Me.Name = "ctlDatabaseConfig"
		Me.Size = New System.Drawing.Size(301, 220)
		Me.grpConn.ResumeLayout(False)
		Me.grpConn.PerformLayout()
		Me.grpDestination.ResumeLayout(False)
		Me.grpDestination.PerformLayout()
		Me.grpUser.ResumeLayout(False)
		Me.grpUser.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents grpConn As System.Windows.Forms.GroupBox
	Friend WithEvents grpUser As System.Windows.Forms.GroupBox
	Friend WithEvents txtPass As System.Windows.Forms.TextBox
	Friend WithEvents txtUser As System.Windows.Forms.TextBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents radNotTrusted As System.Windows.Forms.RadioButton
	Friend WithEvents radTrusted As System.Windows.Forms.RadioButton
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents lnkTestConnection As System.Windows.Forms.LinkLabel
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents cmbDatabase As System.Windows.Forms.ComboBox
	Friend WithEvents cmbServer As System.Windows.Forms.ComboBox
	Friend WithEvents grpDestination As System.Windows.Forms.GroupBox
	Friend WithEvents txtDestinationFolder As System.Windows.Forms.TextBox
	Friend WithEvents cmdBrowse As System.Windows.Forms.Button
	Friend WithEvents cmdDatabases As System.Windows.Forms.Button

End Class
