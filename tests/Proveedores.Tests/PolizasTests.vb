Imports Xunit

''' <summary>
''' Polizas driven through its fields and buttons: a policy on credit is saved with its instalments and
''' generates its purchase invoice, after which only its insured goods change and it cannot be deleted;
''' a policy is renewed as a new one, and a policy without invoices is deleted.
''' </summary>
<Collection("BaseDeDatos")>
Public Class PolizasTests
    Inherits PruebaDePantalla

    Public Sub New(base As BaseDeDatos)
        MyBase.New(base)
        Ejecutar("IF NOT EXISTS (SELECT * FROM TIPOSECCION WHERE NUMSECCION = 'AUT') " &
                 "INSERT INTO TIPOSECCION (CODSECCION, NUMSECCION, DESSECCION) VALUES (1, 'AUT', 'AUTOMOVILES')")
        Ejecutar("IF NOT EXISTS (SELECT * FROM CLIENTES WHERE NUMCLIENTE = 'C1') " &
                 "INSERT INTO CLIENTES (CODCLIENTE, CODEMPRESA, NUMCLIENTE, NOMBRE, APELLIDO) VALUES (1, 1, 'C1', 'ANA', 'GOMEZ')")
        Ejecutar("IF NOT EXISTS (SELECT * FROM RESPONSABLE WHERE NUMRESPONSABLE = 'POL') " &
                 "INSERT INTO RESPONSABLE (CODEMPRESA, CODUSUARIO, DESRESPONSABLE, NUMRESPONSABLE) VALUES (1, 1, 'SEGUROS', 'POL')")
    End Sub

    ''' <summary>The policy's parties, number, dates and amounts (costo total 1.265.000).</summary>
    Private Sub Poliza(ByVal frm As Polizas, ByVal numero As String)
        Escribir(frm.TextBox2, "AUT")
        Escribir(frm.TextBox8, "1")
        Escribir(frm.TextBox9, "C1")
        Escribir(frm.TextBox3, "FAC")
        Escribir(frm.TextBox6, numero)
        Escribir(frm.TextBox5, "POL")
        frm.Fecha1.Text = "01/03/2025"
        frm.Fecha2.Text = "01/03/2025"
        Escribir(frm.Fecha3, "01/03/2026")
        frm.TextBox1.Text = "TOYOTA COROLLA 2020"
        frm.TxtMoneda1.Text = "50.000.000"
        frm.TxtMoneda2.Text = "1.000.000"
        frm.TxtMoneda4.Text = "50.000"
        frm.TxtMoneda3.Text = "100.000"
        frm.TxtMoneda5.Text = "10.000"
        frm.TxtMoneda8.Text = "105.000"
        Tecla(frm.TxtMoneda8, ChrW(13))
    End Sub

    <Fact>
    Public Sub Poliza_a_credito_se_graba_y_genera_su_factura_de_compra()
        Using frm As New Polizas
            Dialogos(Sub() frm.Show())
            Dialogos(Sub() Pantallas.Clic(frm.cmdNuevo))
            Dialogos(Sub() Poliza(frm, "P-100"))
            Assert.Equal("1.155.000", frm.TxtMoneda9.Text)
            Assert.Equal("1.265.000", frm.TxtMoneda10.Text)
            frm.RadioButton2.Checked = True
            frm.NumericUpDown1.Value = 2
            frm.TextBox22.Text = "01/04/2025"
            Tecla(frm.TextBox22, ChrW(13))
            Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar))
            Assert.Equal("El registro se ha guardado correctamente", frm.WinPopup1.WinPopupMensaje)
            Dim guardada As DataRow = Filas("SELECT * FROM POLIZAS WHERE NUMPOLIZA = 'P-100'")(0)
            Assert.Equal(1265000D, CDec(guardada("COSTOTOTAL")))
            Assert.Equal(1, CInt(guardada("CODSECCION")))
            Assert.Equal({"1 01/04/2025 632500", "2 01/05/2025 632500"},
                         Filas("SELECT NUMEROCUOTA, CONVERT(VARCHAR(10), FECHAVCTO, 103), IMPORTE FROM POLIZASCUOTA WHERE CODPOLIZA = " & guardada("CODPOLIZA") &
                               " ORDER BY NUMEROCUOTA").Cast(Of DataRow).Select(Function(r) r(0).ToString & " " & r(1).ToString & " " & CDec(r(2)).ToString("0")))
            Assert.Equal(guardada("CODPOLIZA").ToString, frm.TextBox4.Text)

            Assert.Equal({"ElriVo: Desea generar la Factura de Compra de la Poliza"}, Dialogos(Sub() Pantallas.Clic(frm.cmd_generar), DialogResult.Yes))
            Dim compra As DataRow = Filas("SELECT C.* FROM COMPRAS C INNER JOIN POLIZAS P ON P.CODCOMPRA = C.CODCOMPRA WHERE P.NUMPOLIZA = 'P-100'")(0)
            Assert.Equal("P-100", compra("NUMCOMPRA").ToString.Trim)
            Assert.Equal(1265000D, CDec(compra("TOTALCOMPRA")))
            Assert.Equal(2, Filas("SELECT * FROM FACTURAPAGAR WHERE CODCOMPRA = " & compra("CODCOMPRA")).Count)
            Assert.Equal("P-100", frm.TextBox10.Text)

            Pantallas.Clic(frm.cmdEliminar)
            Assert.Equal("Esta Poliza ya genero facturas, no se puede eliminar", frm.WinPopup1.WinPopupMensaje)
            Pantallas.Clic(frm.cmdModificar)
            Assert.True(frm.TextBox6.ReadOnly)
            Assert.True(frm.TxtMoneda2.ReadOnly)
            frm.TextBox1.Text = "TOYOTA COROLLA 2021"
            Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar))
            Assert.Equal("TOYOTA COROLLA 2021", Filas("SELECT BIENASEGURADO FROM POLIZAS WHERE NUMPOLIZA = 'P-100'")(0)(0).ToString)
        End Using
    End Sub

    <Fact>
    Public Sub Poliza_renovada_se_graba_como_nueva_y_una_sin_facturas_se_elimina()
        Ejecutar("INSERT INTO POLIZAS (CODPOLIZA, CODEMPRESA, CODSUCURSAL, CODSECCION, CODPROVEEDOR, CODCLIENTE, CODCOMPROBANTE, NUMPOLIZA, " &
                 "FECHAEMISION, NUMRESPONSABLE, VIGENCIADESDE, VIGENCIAHASTA, ACTIVA, CODMONEDA, COTIZACION1, COTIZACION2, MONTOASEGURADO, " &
                 "PRIMATARIFA, INTERESFINANCIACION, RECARGOADM, IVAINTERES, PRIMA, COSTOFINANCIACION, IVAPRIMA, PREMIO, COSTOTOTAL, " &
                 "BIENASEGURADO, MODALIDADPAGO, SITUACION, NUMPOLIZAANTERIOR) VALUES (900, 1, 1, 1, 2, 1, 1, 'P-900', '20240601', 'POL', " &
                 "'20240601', '20250601', 1, 1, 1, 1, 80000000, 900000, 0, 0, 0, 900000, 0, 90000, 990000, 990000, 'CASA', 0, 0, '')")
        Using frm As New Polizas
            frm.Tag = 1
            frm.TextBox13.Text = "P-900"
            Dialogos(Sub() frm.Show())
            Assert.Equal("2", frm.TextBox8.Text)
            Assert.Equal("CASA", frm.TextBox1.Text)
            Assert.Equal("01/06/2025", frm.Fecha2.Text)
            Assert.Equal("01/06/2026", frm.Fecha3.Text)
            frm.RadioButton1.Checked = True
            Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar))
            Assert.Equal("Ingrese Numero de Poliza", frm.WinPopup1.WinPopupMensaje)
            Escribir(frm.TextBox6, "P-901")
            frm.TxtMoneda2.Text = "950.000"
            frm.TxtMoneda8.Text = "95.000"
            Tecla(frm.TxtMoneda8, ChrW(13))
            Dialogos(Sub() Pantallas.Clic(frm.cmdGrabar))
            Dim renovada As DataRow = Filas("SELECT * FROM POLIZAS WHERE NUMPOLIZA = 'P-901'")(0)
            Assert.Equal(1, CInt(renovada("SITUACION")))
            Assert.Equal("P-900", renovada("NUMPOLIZAANTERIOR").ToString)
            Assert.Equal(1045000D, CDec(renovada("COSTOTOTAL")))

            Assert.Equal({"ElriVo: Desea eliminar la Poliza"}, Dialogos(Sub() Pantallas.Clic(frm.cmdEliminar), DialogResult.Yes))
            Assert.Empty(Filas("SELECT * FROM POLIZAS WHERE NUMPOLIZA = 'P-901'"))
            Assert.Single(Filas("SELECT * FROM POLIZAS WHERE NUMPOLIZA = 'P-900'"))
        End Using
    End Sub

End Class
