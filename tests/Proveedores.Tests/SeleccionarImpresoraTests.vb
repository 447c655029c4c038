Imports Xunit

''' <summary>The printer chooser (SeleccionarImpresora): Aceptar keeps the printer chosen, and none chosen is refused.</summary>
Public Class SeleccionarImpresoraTests

    <Fact>
    Public Sub Aceptar_guarda_la_impresora_elegida()
        Using frm As New SeleccionarImpresora
            frm.Show()
            Assert.Equal({"Seleccione Impresora de Destino"}, Dialogos(Sub() Pantallas.Clic(frm.cmdAceptar)))
            Assert.Null(frm.Impresora)
            frm.ComboBox1.Items.Add("Oficina")
            frm.ComboBox1.SelectedIndex = frm.ComboBox1.Items.Count - 1
            Pantallas.Clic(frm.cmdAceptar)
            Assert.Equal("Oficina", frm.Impresora)
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using
    End Sub

End Class
