<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelEmpleado
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelEmpleado))
        Me.fr_menu = New System.Windows.Forms.Panel()
        Me.panelEmpleados = New PanelTactil.PanelTactil()
        Me.lblNomEmpleado = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPW = New System.Windows.Forms.TextBox()
        Me.fr_H2 = New System.Windows.Forms.Panel()
        Me.cmd_Salir = New System.Windows.Forms.Button()
        Me.cmd_Aceptar = New System.Windows.Forms.Button()
        Me.fr_H1 = New System.Windows.Forms.Panel()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.fr_menu.SuspendLayout()
        Me.fr_H2.SuspendLayout()
        Me.fr_H1.SuspendLayout()
        Me.SuspendLayout()
        '
        'fr_menu
        '
        Me.fr_menu.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fr_menu.Controls.Add(Me.panelEmpleados)
        Me.fr_menu.Controls.Add(Me.lblNomEmpleado)
        Me.fr_menu.Controls.Add(Me.Label1)
        Me.fr_menu.Controls.Add(Me.Label2)
        Me.fr_menu.Controls.Add(Me.txtPW)
        Me.fr_menu.Location = New System.Drawing.Point(8, 49)
        Me.fr_menu.Name = "fr_menu"
        Me.fr_menu.Padding = New System.Windows.Forms.Padding(0)
        Me.fr_menu.Size = New System.Drawing.Size(719, 369)
        Me.fr_menu.TabIndex = 2
        '
        'panelEmpleados
        '
        Me.panelEmpleados.ColorActivado = True
        Me.panelEmpleados.ColorPanel_1 = System.Drawing.Color.White
        Me.panelEmpleados.ColorPanel_2 = System.Drawing.Color.White
        Me.panelEmpleados.ColorPanel_3 = System.Drawing.Color.White
        Me.panelEmpleados.ColorVisible = True
        Me.panelEmpleados.FlechaDerVisible = True
        Me.panelEmpleados.FlechaIzqVisible = True
        Me.panelEmpleados.Location = New System.Drawing.Point(3, 35)
        Me.panelEmpleados.MovimientoActivado = True
        Me.panelEmpleados.MovimientoVisible = True
        Me.panelEmpleados.Name = "panelEmpleados"
        Me.panelEmpleados.NumColumnasPanelInterno = 3
        Me.panelEmpleados.NumFilasPanelInterno = 5
        Me.panelEmpleados.Size = New System.Drawing.Size(713, 211)
        Me.panelEmpleados.TabIndex = 30
        '
        'lblNomEmpleado
        '
        Me.lblNomEmpleado.Font = New System.Drawing.Font("Century Gothic", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNomEmpleado.Location = New System.Drawing.Point(101, 263)
        Me.lblNomEmpleado.Name = "lblNomEmpleado"
        Me.lblNomEmpleado.Size = New System.Drawing.Size(259, 49)
        Me.lblNomEmpleado.TabIndex = 4
        Me.lblNomEmpleado.Text = "-"
        Me.lblNomEmpleado.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Century Gothic", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 319)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Pass:"
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Century Gothic", 26.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.Label2.Location = New System.Drawing.Point(204, 254)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(493, 63)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "-"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtPW
        '
        Me.txtPW.Font = New System.Drawing.Font("Century Gothic", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPW.Location = New System.Drawing.Point(101, 319)
        Me.txtPW.Name = "txtPW"
        Me.txtPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPW.Size = New System.Drawing.Size(259, 33)
        Me.txtPW.TabIndex = 5
        Me.txtPW.Visible = False
        '
        'fr_H2
        '
        Me.fr_H2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.fr_H2.Controls.Add(Me.cmd_Salir)
        Me.fr_H2.Controls.Add(Me.cmd_Aceptar)
        Me.fr_H2.Location = New System.Drawing.Point(8, 422)
        Me.fr_H2.Name = "fr_H2"
        Me.fr_H2.Size = New System.Drawing.Size(719, 57)
        Me.fr_H2.TabIndex = 1
        '
        'cmd_Salir
        '
        Me.cmd_Salir.BackColor = System.Drawing.Color.White
        Me.cmd_Salir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_Salir.Font = New System.Drawing.Font("Century Gothic", 9.0!)
        Me.cmd_Salir.Image = CType(resources.GetObject("cmd_Salir.Image"), System.Drawing.Image)
        Me.cmd_Salir.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.cmd_Salir.Location = New System.Drawing.Point(496, 3)
        Me.cmd_Salir.Name = "cmd_Salir"
        Me.cmd_Salir.Size = New System.Drawing.Size(220, 51)
        Me.cmd_Salir.TabIndex = 2
        Me.cmd_Salir.UseVisualStyleBackColor = False
        '
        'cmd_Aceptar
        '
        Me.cmd_Aceptar.BackColor = System.Drawing.Color.White
        Me.cmd_Aceptar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_Aceptar.Font = New System.Drawing.Font("Century Gothic", 9.0!)
        Me.cmd_Aceptar.Image = CType(resources.GetObject("cmd_Aceptar.Image"), System.Drawing.Image)
        Me.cmd_Aceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmd_Aceptar.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.cmd_Aceptar.Location = New System.Drawing.Point(3, 3)
        Me.cmd_Aceptar.Name = "cmd_Aceptar"
        Me.cmd_Aceptar.Size = New System.Drawing.Size(220, 51)
        Me.cmd_Aceptar.TabIndex = 1
        Me.cmd_Aceptar.Text = "Aceptar"
        Me.cmd_Aceptar.UseVisualStyleBackColor = False
        '
        'fr_H1
        '
        Me.fr_H1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.fr_H1.Controls.Add(Me.lblTitulo)
        Me.fr_H1.Location = New System.Drawing.Point(8, 3)
        Me.fr_H1.Name = "fr_H1"
        Me.fr_H1.Size = New System.Drawing.Size(719, 40)
        Me.fr_H1.TabIndex = 0
        '
        'lblTitulo
        '
        Me.lblTitulo.Font = New System.Drawing.Font("Century Gothic", 21.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitulo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitulo.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.lblTitulo.Location = New System.Drawing.Point(7, 0)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(710, 31)
        Me.lblTitulo.TabIndex = 0
        Me.lblTitulo.Text = "TITULO"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmSelEmpleado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(735, 491)
        Me.Controls.Add(Me.fr_menu)
        Me.Controls.Add(Me.fr_H2)
        Me.Controls.Add(Me.fr_H1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(518, 393)
        Me.Name = "frmSelEmpleado"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ""
        Me.fr_menu.ResumeLayout(False)
        Me.fr_menu.PerformLayout()
        Me.fr_H2.ResumeLayout(False)
        Me.fr_H1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fr_menu As System.Windows.Forms.Panel
    Friend WithEvents panelEmpleados As PanelTactil.PanelTactil
    Friend WithEvents lblNomEmpleado As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPW As System.Windows.Forms.TextBox
    Friend WithEvents fr_H2 As System.Windows.Forms.Panel
    Friend WithEvents cmd_Salir As System.Windows.Forms.Button
    Friend WithEvents cmd_Aceptar As System.Windows.Forms.Button
    Friend WithEvents fr_H1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents botonAux As PanelTactil.ObjetoPanel
    Friend WithEvents objPanel_Empleado As PanelTactil.ObjetoPanel
End Class
