<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.flow = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdCompare = New System.Windows.Forms.Button()
        Me.cmdGrab = New System.Windows.Forms.Button()
        Me.grpActions = New System.Windows.Forms.GroupBox()
        Me.cmdBuy = New System.Windows.Forms.Button()
        Me.lstActions = New System.Windows.Forms.CheckedListBox()
        Me.cmdAction = New System.Windows.Forms.Button()
        Me.cmdConfig = New System.Windows.Forms.Button()
        Me.cmdWebSite = New System.Windows.Forms.LinkLabel()
        Me.cmdRowCount = New System.Windows.Forms.Button()
        Me.grpActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'flow
        '
        Me.flow.AutoSize = True
        Me.flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flow.Location = New System.Drawing.Point(9, 39)
        Me.flow.Margin = New System.Windows.Forms.Padding(2)
        Me.flow.Name = "flow"
        Me.flow.Size = New System.Drawing.Size(303, 154)
        Me.flow.TabIndex = 3
        '
        'cmdCompare
        '
        Me.cmdCompare.Location = New System.Drawing.Point(9, 8)
        Me.cmdCompare.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdCompare.Name = "cmdCompare"
        Me.cmdCompare.Size = New System.Drawing.Size(117, 27)
        Me.cmdCompare.TabIndex = 0
        Me.cmdCompare.Text = "Compare databases"
        Me.cmdCompare.UseVisualStyleBackColor = True
        '
        'cmdGrab
        '
        Me.cmdGrab.Location = New System.Drawing.Point(130, 8)
        Me.cmdGrab.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdGrab.Name = "cmdGrab"
        Me.cmdGrab.Size = New System.Drawing.Size(89, 27)
        Me.cmdGrab.TabIndex = 1
        Me.cmdGrab.Text = "Grab scripts"
        Me.cmdGrab.UseVisualStyleBackColor = True
        '
        'grpActions
        '
        Me.grpActions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpActions.AutoSize = True
        Me.grpActions.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpActions.Controls.Add(Me.cmdBuy)
        Me.grpActions.Controls.Add(Me.lstActions)
        Me.grpActions.Controls.Add(Me.cmdAction)
        Me.grpActions.Location = New System.Drawing.Point(9, 219)
        Me.grpActions.Margin = New System.Windows.Forms.Padding(2)
        Me.grpActions.Name = "grpActions"
        Me.grpActions.Padding = New System.Windows.Forms.Padding(2)
        Me.grpActions.Size = New System.Drawing.Size(301, 98)
        Me.grpActions.TabIndex = 3
        Me.grpActions.TabStop = False
        Me.grpActions.Text = "Consider"
        '
        'cmdBuy
        '
        Me.cmdBuy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBuy.Location = New System.Drawing.Point(199, 17)
        Me.cmdBuy.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBuy.Name = "cmdBuy"
        Me.cmdBuy.Size = New System.Drawing.Size(98, 28)
        Me.cmdBuy.TabIndex = 5
        Me.cmdBuy.Text = "Buy full version"
        Me.cmdBuy.UseVisualStyleBackColor = True
        '
        'lstActions
        '
        Me.lstActions.FormattingEnabled = True
        Me.lstActions.Location = New System.Drawing.Point(4, 17)
        Me.lstActions.Margin = New System.Windows.Forms.Padding(2)
        Me.lstActions.Name = "lstActions"
        Me.lstActions.Size = New System.Drawing.Size(191, 64)
        Me.lstActions.TabIndex = 4
        '
        'cmdAction
        '
        Me.cmdAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAction.Location = New System.Drawing.Point(199, 53)
        Me.cmdAction.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdAction.Name = "cmdAction"
        Me.cmdAction.Size = New System.Drawing.Size(98, 28)
        Me.cmdAction.TabIndex = 6
        Me.cmdAction.Text = "cmdAction"
        Me.cmdAction.UseVisualStyleBackColor = True
        '
        'cmdConfig
        '
        Me.cmdConfig.Location = New System.Drawing.Point(223, 8)
        Me.cmdConfig.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdConfig.Name = "cmdConfig"
        Me.cmdConfig.Size = New System.Drawing.Size(89, 27)
        Me.cmdConfig.TabIndex = 2
        Me.cmdConfig.Text = "Configuration"
        Me.cmdConfig.UseVisualStyleBackColor = True
        '
        'cmdWebSite
        '
        Me.cmdWebSite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdWebSite.AutoSize = True
        Me.cmdWebSite.Location = New System.Drawing.Point(9, 323)
        Me.cmdWebSite.Name = "cmdWebSite"
        Me.cmdWebSite.Size = New System.Drawing.Size(68, 13)
        Me.cmdWebSite.TabIndex = 4
        Me.cmdWebSite.TabStop = True
        Me.cmdWebSite.Text = "Visit web site"
        '
        'cmdRowCount
        '
        Me.cmdRowCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRowCount.Location = New System.Drawing.Point(212, 318)
        Me.cmdRowCount.Name = "cmdRowCount"
        Me.cmdRowCount.Size = New System.Drawing.Size(98, 23)
        Me.cmdRowCount.TabIndex = 7
        Me.cmdRowCount.Text = "Row count"
        Me.cmdRowCount.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(326, 343)
        Me.Controls.Add(Me.cmdRowCount)
        Me.Controls.Add(Me.cmdWebSite)
        Me.Controls.Add(Me.cmdConfig)
        Me.Controls.Add(Me.grpActions)
        Me.Controls.Add(Me.cmdGrab)
        Me.Controls.Add(Me.cmdCompare)
        Me.Controls.Add(Me.flow)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "DatabaseCompare"
        Me.grpActions.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents flow As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdCompare As System.Windows.Forms.Button
    Friend WithEvents cmdGrab As System.Windows.Forms.Button
    Friend WithEvents grpActions As System.Windows.Forms.GroupBox
    Friend WithEvents cmdAction As System.Windows.Forms.Button
    Friend WithEvents lstActions As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmdConfig As System.Windows.Forms.Button
    Friend WithEvents cmdBuy As System.Windows.Forms.Button
    Friend WithEvents cmdWebSite As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdRowCount As System.Windows.Forms.Button

End Class
