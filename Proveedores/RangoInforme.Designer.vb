<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RangoInforme
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlFechas As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents pnlProveedores As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents pnlMonedas As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents pnlBotones As System.Windows.Forms.Panel
    Friend WithEvents cmdMostrar As System.Windows.Forms.Button
    Friend WithEvents cmdLimpiar As System.Windows.Forms.Button
    Friend WithEvents Tool As System.Windows.Forms.ToolTip

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pnlFechas = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Fecha1 = New Fecha.Fecha
        Me.Label2 = New System.Windows.Forms.Label
        Me.Fecha2 = New Fecha.Fecha
        Me.pnlProveedores = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.pnlMonedas = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.pnlBotones = New System.Windows.Forms.Panel
        Me.cmdMostrar = New System.Windows.Forms.Button
        Me.cmdLimpiar = New System.Windows.Forms.Button
        Me.Tool = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlFechas.SuspendLayout()
        Me.pnlProveedores.SuspendLayout()
        Me.pnlMonedas.SuspendLayout()
        Me.pnlBotones.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFechas
        '
        Me.pnlFechas.Controls.Add(Me.Label1)
        Me.pnlFechas.Controls.Add(Me.Fecha1)
        Me.pnlFechas.Controls.Add(Me.Label2)
        Me.pnlFechas.Controls.Add(Me.Fecha2)
        Me.pnlFechas.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFechas.Name = "pnlFechas"
        Me.pnlFechas.TabIndex = 0
        Me.pnlFechas.Size = New System.Drawing.Size(560, 56)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 18)
        Me.Label1.Text = "Desde Fecha"
        '
        'Fecha1
        '
        Me.Fecha1.Location = New System.Drawing.Point(130, 6)
        Me.Fecha1.Name = "Fecha1"
        Me.Fecha1.Size = New System.Drawing.Size(90, 20)
        Me.Fecha1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 18)
        Me.Label2.Text = "Hasta Fecha"
        '
        'Fecha2
        '
        Me.Fecha2.Location = New System.Drawing.Point(130, 30)
        Me.Fecha2.Name = "Fecha2"
        Me.Fecha2.Size = New System.Drawing.Size(90, 20)
        Me.Fecha2.TabIndex = 1
        '
        'pnlProveedores
        '
        Me.pnlProveedores.Controls.Add(Me.Label3)
        Me.pnlProveedores.Controls.Add(Me.TextBox1)
        Me.pnlProveedores.Controls.Add(Me.Label7)
        Me.pnlProveedores.Controls.Add(Me.Label4)
        Me.pnlProveedores.Controls.Add(Me.TextBox2)
        Me.pnlProveedores.Controls.Add(Me.Label8)
        Me.pnlProveedores.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlProveedores.Name = "pnlProveedores"
        Me.pnlProveedores.TabIndex = 1
        Me.pnlProveedores.Size = New System.Drawing.Size(560, 56)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 18)
        Me.Label3.Text = "Desde Proveedor"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(130, 6)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(90, 20)
        Me.TextBox1.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(230, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(320, 18)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 18)
        Me.Label4.Text = "Hasta Proveedor"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(130, 30)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(90, 20)
        Me.TextBox2.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(230, 33)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(320, 18)
        '
        'pnlMonedas
        '
        Me.pnlMonedas.Controls.Add(Me.Label5)
        Me.pnlMonedas.Controls.Add(Me.TextBox3)
        Me.pnlMonedas.Controls.Add(Me.Label9)
        Me.pnlMonedas.Controls.Add(Me.Label6)
        Me.pnlMonedas.Controls.Add(Me.TextBox4)
        Me.pnlMonedas.Controls.Add(Me.Label10)
        Me.pnlMonedas.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMonedas.Name = "pnlMonedas"
        Me.pnlMonedas.TabIndex = 2
        Me.pnlMonedas.Size = New System.Drawing.Size(560, 56)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 18)
        Me.Label5.Text = "Desde Moneda"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(130, 6)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(90, 20)
        Me.TextBox3.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(230, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(320, 18)
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 33)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 18)
        Me.Label6.Text = "Hasta Moneda"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(130, 30)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(90, 20)
        Me.TextBox4.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(230, 33)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(320, 18)
        '
        'pnlBotones
        '
        Me.pnlBotones.Controls.Add(Me.cmdMostrar)
        Me.pnlBotones.Controls.Add(Me.cmdLimpiar)
        Me.pnlBotones.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBotones.Name = "pnlBotones"
        Me.pnlBotones.TabIndex = 3
        Me.pnlBotones.Size = New System.Drawing.Size(560, 40)
        '
        'cmdMostrar
        '
        Me.cmdMostrar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdMostrar.Location = New System.Drawing.Point(130, 8)
        Me.cmdMostrar.Name = "cmdMostrar"
        Me.cmdMostrar.Size = New System.Drawing.Size(90, 24)
        Me.cmdMostrar.TabIndex = 0
        Me.cmdMostrar.Text = "&Mostrar"
        Me.Tool.SetToolTip(Me.cmdMostrar, "Muestra el Informe")
        '
        'cmdLimpiar
        '
        Me.cmdLimpiar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdLimpiar.Location = New System.Drawing.Point(230, 8)
        Me.cmdLimpiar.Name = "cmdLimpiar"
        Me.cmdLimpiar.Size = New System.Drawing.Size(90, 24)
        Me.cmdLimpiar.TabIndex = 1
        Me.cmdLimpiar.Text = "&Limpiar"
        Me.Tool.SetToolTip(Me.cmdLimpiar, "Limpia todos los criterios de seleccion")
        '
        'RangoInforme
        '
        ' Docked panels stack from the last added to the first: dates, suppliers, currencies, buttons.
        Me.ClientSize = New System.Drawing.Size(560, 216)
        Me.Controls.Add(Me.pnlBotones)
        Me.Controls.Add(Me.pnlMonedas)
        Me.Controls.Add(Me.pnlProveedores)
        Me.Controls.Add(Me.pnlFechas)
        Me.KeyPreview = True
        Me.Name = "RangoInforme"
        Me.pnlFechas.ResumeLayout(False)
        Me.pnlFechas.PerformLayout()
        Me.pnlProveedores.ResumeLayout(False)
        Me.pnlProveedores.PerformLayout()
        Me.pnlMonedas.ResumeLayout(False)
        Me.pnlMonedas.PerformLayout()
        Me.pnlBotones.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
