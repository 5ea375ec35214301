<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtFolder = New System.Windows.Forms.TextBox
        Me.cmdBrowseFolder = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.cmdAceptar = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtWinMerge = New System.Windows.Forms.TextBox
        Me.cmdDetectWinMerge = New System.Windows.Forms.Button
        Me.cmdBrowseWinMerge = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lnkWinMerge = New System.Windows.Forms.LinkLabel
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtFolder)
        Me.GroupBox1.Controls.Add(Me.cmdBrowseFolder)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 11)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(390, 54)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Temp folder"
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(6, 19)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(295, 20)
        Me.txtFolder.TabIndex = 2
        '
        'cmdBrowseFolder
        '
        Me.cmdBrowseFolder.Location = New System.Drawing.Point(307, 18)
        Me.cmdBrowseFolder.Name = "cmdBrowseFolder"
        Me.cmdBrowseFolder.Size = New System.Drawing.Size(75, 23)
        Me.cmdBrowseFolder.TabIndex = 1
        Me.cmdBrowseFolder.Text = "Browse"
        Me.cmdBrowseFolder.UseVisualStyleBackColor = True
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Location = New System.Drawing.Point(326, 171)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancelar.TabIndex = 6
        Me.cmdCancelar.Text = "Cancel"
        Me.cmdCancelar.UseVisualStyleBackColor = True
        '
        'cmdAceptar
        '
        Me.cmdAceptar.Location = New System.Drawing.Point(245, 171)
        Me.cmdAceptar.Name = "cmdAceptar"
        Me.cmdAceptar.Size = New System.Drawing.Size(75, 23)
        Me.cmdAceptar.TabIndex = 7
        Me.cmdAceptar.Text = "OK"
        Me.cmdAceptar.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lnkWinMerge)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtWinMerge)
        Me.GroupBox2.Controls.Add(Me.cmdDetectWinMerge)
        Me.GroupBox2.Controls.Add(Me.cmdBrowseWinMerge)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 69)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Size = New System.Drawing.Size(390, 97)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Winmerge path"
        '
        'txtWinMerge
        '
        Me.txtWinMerge.Location = New System.Drawing.Point(5, 20)
        Me.txtWinMerge.Name = "txtWinMerge"
        Me.txtWinMerge.Size = New System.Drawing.Size(221, 20)
        Me.txtWinMerge.TabIndex = 10
        '
        'cmdDetectWinMerge
        '
        Me.cmdDetectWinMerge.Location = New System.Drawing.Point(307, 18)
        Me.cmdDetectWinMerge.Name = "cmdDetectWinMerge"
        Me.cmdDetectWinMerge.Size = New System.Drawing.Size(75, 23)
        Me.cmdDetectWinMerge.TabIndex = 9
        Me.cmdDetectWinMerge.Text = "Detect"
        Me.cmdDetectWinMerge.UseVisualStyleBackColor = True
        '
        'cmdBrowseWinMerge
        '
        Me.cmdBrowseWinMerge.Location = New System.Drawing.Point(232, 18)
        Me.cmdBrowseWinMerge.Name = "cmdBrowseWinMerge"
        Me.cmdBrowseWinMerge.Size = New System.Drawing.Size(69, 23)
        Me.cmdBrowseWinMerge.TabIndex = 1
        Me.cmdBrowseWinMerge.Text = "Browse"
        Me.cmdBrowseWinMerge.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(275, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "This tool makes use of WinMerge to compare the scripts."
        '
        'lnkWinMerge
        '
        Me.lnkWinMerge.AutoSize = True
        Me.lnkWinMerge.Location = New System.Drawing.Point(6, 71)
        Me.lnkWinMerge.Name = "lnkWinMerge"
        Me.lnkWinMerge.Size = New System.Drawing.Size(158, 13)
        Me.lnkWinMerge.TabIndex = 13
        Me.lnkWinMerge.TabStop = True
        Me.lnkWinMerge.Text = "Download WinMerge (free) here"
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 206)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdAceptar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmConfig"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuration"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBrowseFolder As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDetectWinMerge As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseWinMerge As System.Windows.Forms.Button
    Friend WithEvents txtWinMerge As System.Windows.Forms.TextBox
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents lnkWinMerge As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
