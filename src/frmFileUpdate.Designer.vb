<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileUpdate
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblOrigen = New System.Windows.Forms.Label()
        Me.lblDestino = New System.Windows.Forms.Label()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.lblClave = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(87, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(267, 32)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Cerrar"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lblOrigen
        '
        Me.lblOrigen.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblOrigen.Location = New System.Drawing.Point(12, 62)
        Me.lblOrigen.Name = "lblOrigen"
        Me.lblOrigen.Size = New System.Drawing.Size(406, 18)
        Me.lblOrigen.TabIndex = 1
        Me.lblOrigen.Text = "Label1"
        '
        'lblDestino
        '
        Me.lblDestino.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblDestino.Location = New System.Drawing.Point(12, 87)
        Me.lblDestino.Name = "lblDestino"
        Me.lblDestino.Size = New System.Drawing.Size(406, 18)
        Me.lblDestino.TabIndex = 2
        Me.lblDestino.Text = "Label1"
        '
        'lblUser
        '
        Me.lblUser.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblUser.Location = New System.Drawing.Point(12, 110)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(406, 18)
        Me.lblUser.TabIndex = 3
        Me.lblUser.Text = "Label1"
        '
        'lblClave
        '
        Me.lblClave.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblClave.Location = New System.Drawing.Point(12, 132)
        Me.lblClave.Name = "lblClave"
        Me.lblClave.Size = New System.Drawing.Size(406, 18)
        Me.lblClave.TabIndex = 4
        Me.lblClave.Text = "Label1"
        '
        'frmFileUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(430, 126)
        Me.Controls.Add(Me.lblClave)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.lblDestino)
        Me.Controls.Add(Me.lblOrigen)
        Me.Controls.Add(Me.Button1)
        Me.Name = "frmFileUpdate"
        Me.Text = "Upload BackUp"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblOrigen As System.Windows.Forms.Label
    Friend WithEvents lblDestino As System.Windows.Forms.Label
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents lblClave As System.Windows.Forms.Label

End Class
