Imports Xunit

''' <summary>
''' Nota de Crédito (NotaCredito) driven through its fields and buttons: a note against an invoice with
''' balance, at a branch picked with "*", takes it off the instalments and is deleted again; a note
''' against a paid invoice pays another debit's instalment picked in the panel of debits.
''' </summary>
<Collection("BaseDeDatos")>
Public Class NotaCreditoPantallaTests
    Inherits PruebaDePantalla

    Public Sub New(base As BaseDeDatos)
        MyBase.New(base)
    End Sub

    ''' <summary>A credit invoice of supplier 2 with two instalments of 50.000 and the given balances.</summary>
    Private Sub Factura(ByVal codigo As Integer, ByVal numero As String, ByVal saldo1 As Integer, ByVal saldo2 As Integer)
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, CODUSUARIO, NUMCOMPRA, " &
                 "FECHACOMPRA, COTIZACION1, COTIZACION2, TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALCOMPRA, ESTADO, MODALIDADPAGO) VALUES (" &
                 codigo & ", 1, 1, 2, 1, 1, 1, '" & numero & "', '20250301', 1, 1, 0, 90909, 9091, 100000, 5, 1)")
        Ejecutar("INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, CODUSUARIO, NUMEROCUOTA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES (" &
                 codigo & ", 1, 1, 1, '20250401', 50000, " & saldo1 & ")")
        Ejecutar("INSERT INTO FACTURAPAGAR (CODCOMPRA, CODEMPRESA, CODUSUARIO, NUMEROCUOTA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES (" &
                 codigo & ", 1, 1, 2, '20250501', 50000, " & saldo2 & ")")
    End Sub

    Private Function Saldos(ByVal codigo As Integer) As String
        Return String.Join(" ", Filas("SELECT SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = " & codigo & " ORDER BY NUMEROCUOTA").
                           Cast(Of DataRow).Select(Function(r) CDec(r(0)).ToString("0")))
    End Function

    ''' <summary>The note's header and amount (30.000), referring to the invoice numbered referencia.</summary>
    Private Sub Nota(ByVal frm As NotaCredito, ByVal numero As String, ByVal referencia As String)
        Escribir(frm.TextBox2, "2")
        Escribir(frm.TextBox3, "NC")
        Escribir(frm.TextBox6, numero)
        Escribir(frm.TextBox7, "10/03/2025")
        Escribir(frm.TextBox5, "FAC")
        Escribir(frm.TextBox1, referencia)
        frm.TxtMoneda6.Text = "0"
        frm.TxtMoneda9.Text = "30.000"
        Tecla(frm.TxtMoneda9, ChrW(13))
        Escribir(frm.TxtMoneda7, frm.TxtMoneda7.Text)
        Escribir(frm.TextBox13, "DEV")
    End Sub

    <Fact>
    Public Sub Nota_de_credito_sobre_la_factura_con_saldo_y_su_eliminacion()
        Factura(9101, "001-001-0009101", 50000, 50000)
        Using frm As New NotaCredito
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Pantallas.Clic(frm.cmdGrabar)
            Assert.Equal("No ha seleccionado un Proveedor", frm.WinPopup1.WinPopupMensaje)

            ' A branch whose number (004) is not its code (45), picked with "*" and left with Enter.
            Ejecutar("INSERT INTO SUCURSAL (CODSUCURSAL, CODEMPRESA, NUMSUCURSAL, DESSUCURSAL) VALUES (45, 1, '004', 'SUCURSAL NORTE')")
            BuscarConAsterisco(frm.TextBox17, "NORTE")
            Intro(frm.TextBox17)
            Assert.Equal({"004", "SUCURSAL NORTE"}, {frm.TextBox17.Text, frm.Label9.Text})

            Dialogos(Sub() Nota(frm, "4201", "001-001-0009101"))
            Assert.Equal("30.000", frm.TxtMoneda7.Text)
            Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar))
            Assert.Equal("El registro se ha guardado correctamente", frm.WinPopup1.WinPopupMensaje)
            Assert.Equal("20000 50000", Saldos(9101))
            Dim fila As DataRow = Filas("SELECT * FROM PAGONOTACREDITO WHERE NUMCOMPROBANTE = 4201")(0)
            Assert.Equal(30000D, CDec(fila("TOTALCOMPROBANTE")))
            Assert.Equal(45, CInt(fila("CODSUCURSAL")))
            Assert.Single(Filas("SELECT * FROM FACTURAPAGOAFECTADA WHERE CODCOMPRA = 9101 AND IMPORTE = 30000"))

            Dialogos(Sub() Pantallas.Clic(frm.cmdEliminar), DialogResult.Yes)
            Assert.Equal("Registro eliminado correctamente", frm.WinPopup1.WinPopupMensaje)
            Assert.Equal("50000 50000", Saldos(9101))
            Assert.Empty(Filas("SELECT * FROM PAGONOTACREDITO WHERE NUMCOMPROBANTE = 4201"))
        End Using
    End Sub

    ''' <summary>Types an instalment of the invoice in the panel of debits and saves the line.</summary>
    Private Shared Sub Cuota(ByVal frm As NotaCredito, ByVal numero As String, ByVal cuota As String, ByVal importe As String)
        Pantallas.Clic(frm.CmdNuevo1)
        Escribir(frm.TextBox28, "FAC")
        Escribir(frm.TextBox27, numero)
        Escribir(frm.TextBox26, cuota)
        frm.TxtMoneda20.Text = importe
        Pantallas.Clic(frm.CmdGrabar1)
    End Sub

    <Fact>
    Public Sub Nota_de_credito_sobre_factura_pagada_afecta_las_cuotas_elegidas_de_otra()
        Factura(9102, "001-001-0009102", 0, 0)
        Factura(9103, "001-001-0009103", 50000, 50000)
        Using frm As New NotaCredito
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Dialogos(Sub() Nota(frm, "4202", "001-001-0009102"))
            Assert.True(frm.PanelDebitos.Visible)

            Cuota(frm, "001-001-0009103", "1", "10.000")
            Cuota(frm, "001-001-0009103", "2", "20.000")
            Assert.Equal("0", frm.TxtMoneda15.Text)
            Dim celda As Rectangle = frm.dgSaldo.GetCellBounds(0, 1)
            GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                Invoke(frm.dgSaldo, {New MouseEventArgs(MouseButtons.Left, 1, celda.X + 2, celda.Y + 2, 0)})
            Pantallas.Clic(frm.CmdBorrar1)
            Assert.Equal("10.000", frm.TxtMoneda15.Text)
            Pantallas.Clic(frm.cmdConfirmar)
            Assert.Equal("El total de las cuotas afectadas no coincide con el importe de la Nota de Crédito", frm.WinPopup1.WinPopupMensaje)
            Assert.True(frm.PanelDebitos.Visible)

            Cuota(frm, "001-001-0009103", "1", "10.000")
            Pantallas.Clic(frm.cmdConfirmar)
            Assert.False(frm.PanelDebitos.Visible)
            Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar))
            Assert.Equal("El registro se ha guardado correctamente", frm.WinPopup1.WinPopupMensaje)
            Assert.Equal("40000 30000", Saldos(9103))
            Assert.Equal("0 0", Saldos(9102))
        End Using
    End Sub

    <Fact>
    Public Sub El_importe_del_renglon_exento_del_dialogo_de_IVA_queda_como_gravado_sin_IVA()
        Using frm As New NotaCredito
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            DiscriminarIVA(frm.TxtMoneda9, "30000", 0)
            Assert.Equal("30.000", frm.TxtMoneda9.Text)
        End Using
    End Sub

End Class
