<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Mantenimiento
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Tool = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlBotones = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdPrimero = New System.Windows.Forms.Button()
        Me.cmdAnterior = New System.Windows.Forms.Button()
        Me.cmdSiguiente = New System.Windows.Forms.Button()
        Me.cmdUltimo = New System.Windows.Forms.Button()
        Me.cmdNuevo = New System.Windows.Forms.Button()
        Me.cmdModificar = New System.Windows.Forms.Button()
        Me.cmdGrabar = New System.Windows.Forms.Button()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.cmdEliminar = New System.Windows.Forms.Button()
        Me.cmdBuscar = New System.Windows.Forms.Button()
        Me.cmdSalir = New System.Windows.Forms.Button()
        Me.lblNumero = New System.Windows.Forms.Label()
        Me.txtNumero = New System.Windows.Forms.TextBox()
        Me.lblDescripcion = New System.Windows.Forms.Label()
        Me.txtDescripcion = New System.Windows.Forms.TextBox()
        Me.pnlBotones.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBotones
        '
        Me.pnlBotones.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdPrimero, Me.cmdAnterior, Me.cmdSiguiente, Me.cmdUltimo, Me.cmdNuevo, Me.cmdModificar, Me.cmdGrabar, Me.cmdCancelar, Me.cmdEliminar, Me.cmdBuscar, Me.cmdSalir})
        Me.pnlBotones.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlBotones.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlBotones.Name = "pnlBotones"
        Me.pnlBotones.Size = New System.Drawing.Size(110, 340)
        Me.pnlBotones.TabIndex = 20
        '
        'the toolbar buttons
        '
        Boton(Me.cmdPrimero, "cmdPrimero", "&Primero", "Se ubica en el primer registro")
        Boton(Me.cmdAnterior, "cmdAnterior", "&Anterior", "Se ubica en el registro anterior al actual")
        Boton(Me.cmdSiguiente, "cmdSiguiente", "&Siguiente", "Se ubica en el siguiente registro al actual")
        Boton(Me.cmdUltimo, "cmdUltimo", "&Ultimo", "Se ubica en el último registro")
        Boton(Me.cmdNuevo, "cmdNuevo", "&Nuevo", "Crea un registro nuevo")
        Boton(Me.cmdModificar, "cmdModificar", "&Modificar", "Modifica un registro")
        Boton(Me.cmdGrabar, "cmdGrabar", "&Grabar", "Graba los datos introducidos")
        Boton(Me.cmdCancelar, "cmdCancelar", "&Cancelar", "Cancela la acción actual")
        Boton(Me.cmdEliminar, "cmdEliminar", "&Eliminar", "Elimina un registro")
        Boton(Me.cmdBuscar, "cmdBuscar", "&Buscar", "Busca registros")
        Boton(Me.cmdSalir, "cmdSalir", "Sa&lir", "Cierra la pantalla")
        '
        'lblNumero
        '
        Me.lblNumero.Location = New System.Drawing.Point(12, 18)
        Me.lblNumero.Name = "lblNumero"
        Me.lblNumero.Size = New System.Drawing.Size(110, 20)
        Me.lblNumero.Text = "Código"
        '
        'txtNumero
        '
        Me.txtNumero.Location = New System.Drawing.Point(128, 15)
        Me.txtNumero.MaxLength = 10
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.Size = New System.Drawing.Size(100, 20)
        Me.txtNumero.TabIndex = 0
        '
        'lblDescripcion
        '
        Me.lblDescripcion.Location = New System.Drawing.Point(12, 48)
        Me.lblDescripcion.Name = "lblDescripcion"
        Me.lblDescripcion.Size = New System.Drawing.Size(110, 20)
        Me.lblDescripcion.Text = "Descripción"
        '
        'txtDescripcion
        '
        Me.txtDescripcion.Location = New System.Drawing.Point(128, 45)
        Me.txtDescripcion.MaxLength = 50
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.Size = New System.Drawing.Size(300, 20)
        Me.txtDescripcion.TabIndex = 1
        '
        'Mantenimiento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 340)
        Me.Controls.Add(Me.lblNumero)
        Me.Controls.Add(Me.txtNumero)
        Me.Controls.Add(Me.lblDescripcion)
        Me.Controls.Add(Me.txtDescripcion)
        Me.Controls.Add(Me.pnlBotones)
        Me.KeyPreview = True
        Me.Name = "Mantenimiento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlBotones.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub Boton(ByVal boton As System.Windows.Forms.Button, ByVal nombre As String, ByVal texto As String, ByVal ayuda As String)
        boton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        boton.ForeColor = System.Drawing.Color.SteelBlue
        boton.Name = nombre
        boton.Size = New System.Drawing.Size(96, 23)
        boton.Text = texto
        boton.UseVisualStyleBackColor = False
        Me.Tool.SetToolTip(boton, ayuda)
    End Sub

    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents pnlBotones As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdSalir As System.Windows.Forms.Button
    Friend WithEvents lblNumero As System.Windows.Forms.Label
    Friend WithEvents txtNumero As System.Windows.Forms.TextBox
    Friend WithEvents lblDescripcion As System.Windows.Forms.Label
    Friend WithEvents txtDescripcion As System.Windows.Forms.TextBox
End Class
