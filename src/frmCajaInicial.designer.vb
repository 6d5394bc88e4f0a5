<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCajaInicial
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCajaInicial))
        Me.fr_menu = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCajaInicial = New System.Windows.Forms.TextBox()
        Me.fr_SeparacionH2 = New System.Windows.Forms.Panel()
        Me.cmd_Salir = New System.Windows.Forms.Button()
        Me.cmd_Aceptar = New System.Windows.Forms.Button()
        Me.fr_SeparacionH1 = New System.Windows.Forms.Panel()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.fr_menu.SuspendLayout()
        Me.fr_SeparacionH2.SuspendLayout()
        Me.fr_SeparacionH1.SuspendLayout()
        Me.SuspendLayout()
        '
        'fr_menu
        '
        Me.fr_menu.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fr_menu.Controls.Add(Me.Label1)
        Me.fr_menu.Controls.Add(Me.Label2)
        Me.fr_menu.Controls.Add(Me.txtCajaInicial)
        Me.fr_menu.Location = New System.Drawing.Point(0, 115)
        Me.fr_menu.Name = "fr_menu"
        Me.fr_menu.Padding = New System.Windows.Forms.Padding(16)
        Me.fr_menu.Size = New System.Drawing.Size(1146, 390)
        Me.fr_menu.TabIndex = 28
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(46, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(1054, 92)
        Me.Label1.TabIndex = 64
        Me.Label1.Text = "Caja inicial en efectivo"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(917, 172)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 138)
        Me.Label2.TabIndex = 96
        Me.Label2.Text = "€"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtCajaInicial
        '
        Me.txtCajaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 35.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCajaInicial.Location = New System.Drawing.Point(138, 172)
        Me.txtCajaInicial.Name = "txtCajaInicial"
        Me.txtCajaInicial.Size = New System.Drawing.Size(756, 138)
        Me.txtCajaInicial.TabIndex = 136
        Me.txtCajaInicial.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'fr_SeparacionH2
        '
        Me.fr_SeparacionH2.BackColor = System.Drawing.Color.Black
        Me.fr_SeparacionH2.Controls.Add(Me.cmd_Salir)
        Me.fr_SeparacionH2.Controls.Add(Me.cmd_Aceptar)
        Me.fr_SeparacionH2.Location = New System.Drawing.Point(0, 504)
        Me.fr_SeparacionH2.Name = "fr_SeparacionH2"
        Me.fr_SeparacionH2.Size = New System.Drawing.Size(1146, 183)
        Me.fr_SeparacionH2.TabIndex = 160
        '
        'cmd_Salir
        '
        Me.cmd_Salir.BackColor = System.Drawing.Color.Yellow
        Me.cmd_Salir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_Salir.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.cmd_Salir.Image = CType(resources.GetObject("cmd_Salir.Image"), System.Drawing.Image)
        Me.cmd_Salir.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmd_Salir.Location = New System.Drawing.Point(596, 34)
        Me.cmd_Salir.Name = "cmd_Salir"
        Me.cmd_Salir.Size = New System.Drawing.Size(504, 115)
        Me.cmd_Salir.TabIndex = 192
        Me.cmd_Salir.UseVisualStyleBackColor = False
        '
        'cmd_Aceptar
        '
        Me.cmd_Aceptar.BackColor = System.Drawing.Color.White
        Me.cmd_Aceptar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_Aceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.cmd_Aceptar.Image = CType(resources.GetObject("cmd_Aceptar.Image"), System.Drawing.Image)
        Me.cmd_Aceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmd_Aceptar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmd_Aceptar.Location = New System.Drawing.Point(46, 34)
        Me.cmd_Aceptar.Name = "cmd_Aceptar"
        Me.cmd_Aceptar.Size = New System.Drawing.Size(504, 115)
        Me.cmd_Aceptar.TabIndex = 232
        Me.cmd_Aceptar.Text = "Continuar"
        Me.cmd_Aceptar.UseVisualStyleBackColor = False
        '
        'fr_SeparacionH1
        '
        Me.fr_SeparacionH1.BackColor = System.Drawing.Color.Black
        Me.fr_SeparacionH1.Controls.Add(Me.lblTitulo)
        Me.fr_SeparacionH1.Location = New System.Drawing.Point(0, 0)
        Me.fr_SeparacionH1.Name = "fr_SeparacionH1"
        Me.fr_SeparacionH1.Size = New System.Drawing.Size(1146, 115)
        Me.fr_SeparacionH1.TabIndex = 256
        '
        'lblTitulo
        '
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitulo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitulo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitulo.Location = New System.Drawing.Point(0, 0)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(1146, 115)
        Me.lblTitulo.TabIndex = 288
        Me.lblTitulo.Text = "Introduzca la caja inicial"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmCajaInicial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(220.0!, 220.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1146, 688)
        Me.Controls.Add(Me.fr_menu)
        Me.Controls.Add(Me.fr_SeparacionH2)
        Me.Controls.Add(Me.fr_SeparacionH1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1146, 688)
        Me.Name = "frmCajaInicial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "€"
        Me.fr_menu.ResumeLayout(False)
        Me.fr_menu.PerformLayout()
        Me.fr_SeparacionH2.ResumeLayout(False)
        Me.fr_SeparacionH1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents fr_menu As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtCajaInicial As TextBox
    Friend WithEvents fr_SeparacionH2 As Panel
    Friend WithEvents cmd_Salir As Button
    Friend WithEvents cmd_Aceptar As Button
    Friend WithEvents fr_SeparacionH1 As Panel
    Friend WithEvents lblTitulo As Label
End Class
