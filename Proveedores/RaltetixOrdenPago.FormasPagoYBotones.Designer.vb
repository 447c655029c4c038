Partial Class RaltetixOrdenPago
    Inherits MetroFramework.Forms.MetroForm

    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents Label53 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label54 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label50 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label64 As MetroFormCustomControls.CustomControl1
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents CmdNuevo2 As cmdNuevo.cmdNuevo
    Friend WithEvents CmdCargar1 As cmdCargar.cmdCargar
    Friend WithEvents CmdBorrar2 As cmdBorrar.cmdBorrar
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label17 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label60 As MetroFormCustomControls.CustomControl1
    Friend WithEvents PanelFP As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents cmdEliminar As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdNuevo As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdBuscar As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdCancelar As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdGrabar As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdModificar As MetroFormCustomControls.CustomButton
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents cmdPrimero As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdSiguiente As MetroFormCustomControls.CustomButton
End Class
