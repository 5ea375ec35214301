<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegister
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegister))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdEnterKey = New System.Windows.Forms.LinkLabel()
        Me.imgBuy = New System.Windows.Forms.PictureBox()
        CType(Me.imgBuy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(333, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please support us by buying the full version"
        '
        'cmdEnterKey
        '
        Me.cmdEnterKey.AutoSize = True
        Me.cmdEnterKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEnterKey.Location = New System.Drawing.Point(96, 167)
        Me.cmdEnterKey.Name = "cmdEnterKey"
        Me.cmdEnterKey.Size = New System.Drawing.Size(159, 20)
        Me.cmdEnterKey.TabIndex = 2
        Me.cmdEnterKey.TabStop = True
        Me.cmdEnterKey.Text = "Enter registration key"
        '
        'imgBuy
        '
        Me.imgBuy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgBuy.Image = CType(resources.GetObject("imgBuy.Image"), System.Drawing.Image)
        Me.imgBuy.InitialImage = CType(resources.GetObject("imgBuy.InitialImage"), System.Drawing.Image)
        Me.imgBuy.Location = New System.Drawing.Point(71, 66)
        Me.imgBuy.Name = "imgBuy"
        Me.imgBuy.Size = New System.Drawing.Size(222, 50)
        Me.imgBuy.TabIndex = 3
        Me.imgBuy.TabStop = False
        '
        'frmRegister
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(364, 229)
        Me.Controls.Add(Me.imgBuy)
        Me.Controls.Add(Me.cmdEnterKey)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Buy full version"
        CType(Me.imgBuy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdEnterKey As System.Windows.Forms.LinkLabel
    Friend WithEvents imgBuy As System.Windows.Forms.PictureBox
End Class
