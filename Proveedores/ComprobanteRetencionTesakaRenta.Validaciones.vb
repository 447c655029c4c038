Partial Public Class ComprobanteRetencionTesakaRenta
  Inherits System.Windows.Forms.Form

  Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
    ceros = ""
    Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox17, Label39, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo))

    If cmdGrabar.Enabled = True Then
      If Not (TextBox17.Tag = 0) Then
        nomImpresora = ""
        TextBox1.Text = sentFuncion.recuperarTimbrado(TextBox6.Tag, TextBox17.Tag, IpMaquina, EmpCodigo)
        If TextBox1.Text = "" OrElse CDbl(TextBox1.Text) = 0 Then
          Mensaje("Este comprobante no tiene asignado un nro de Timbrado, por favor verifique")
          TextBox1.Text = ""
          TextBox1.Tag = 0
          TextBox1.Focus()
        End If
        Try
          nomImpresora = sentFuncion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & Val(TextBox6.Tag) & " AND CODCOMPROBANTE = " & TextBox17.Tag & " AND IP", IpMaquina, EmpCodigo)
          If sentFuncion.Validar_Tabla_cod_string("ULTIMO", "DETPC", "CODSUCURSAL = " & Val(TextBox6.Tag) & " AND CODCOMPROBANTE = " & Val(TextBox17.Tag) & " AND IP", IpMaquina, EmpCodigo) Then
            TextBox5.Text = sentFuncion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & Val(TextBox6.Tag) & " AND CODCOMPROBANTE = " & Val(TextBox17.Tag) & " AND IP", IpMaquina, EmpCodigo)
          Else
            TextBox5.Text = ""
          End If
          If TextBox5.Text <> "" Then
            TextBox5.Text = Val(TextBox5.Text) + 1
            If Val(TextBox5.Text) > sentFuncion.Validar_Tabla("RANGO2", "DETPC", "CODSUCURSAL = " & Val(TextBox6.Tag) & " AND CODCOMPROBANTE = " & Val(TextBox17.Tag) & " AND IP", IpMaquina, EmpCodigo) Then
              TextBox5.Text = ""
            Else
              Me.Tag = TextBox5.Text
              TextBox5.Text = ""
              Dim codigo_comprobante As String = Me.Tag
              Dim largo As Integer
              If Len(codigo_comprobante) < 13 Then
                For largo = Len(codigo_comprobante) + 1 To 7
                  codigo_comprobante = "0" & codigo_comprobante
                  ceros = ceros & "0"
                Next largo
              End If
              TextBox5.Text = SucursalTimbrado & CajaTimbrado & codigo_comprobante
              TextBox5_Validated(Nothing, Nothing)
            End If
          End If
        Catch
          Mensaje("A ocurrido un error con el nombre de impresora y el último número de comprobante")
          nomImpresora = ""
          TextBox17.Tag = 0
          TextBox17.Text = ""
          Label39.Text = ""
          TextBox5.Text = ""
        Finally
          If nomImpresora = "" Or nomImpresora = "0" Then
            Mensaje("Esta maquina no tiene definida una impresora válida")
          Else
            Dim pd As New System.Drawing.Printing.PrintDocument
            pd.PrinterSettings.PrinterName = nomImpresora
            If pd.PrinterSettings.IsValid = False Then
              Mensaje("La impresora especificada no es válida")
              nomImpresora = ""
            End If
            pd.Dispose()
          End If
        End Try
      Else
        nomImpresora = ""
        TextBox5.Text = ""
      End If
    End If
  End Sub

  Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
    If cmdGrabar.Text = "&Grabar" Then
      If TextBox5.Text <> "" Then
        If cmdGrabar.Enabled = True And cmdGrabar.Text = "&Grabar" Then
          If sentFuncion.Validar_Tabla("CODRETEN", "PAGORETENCION", "CODCOMPROBANTE =  " & Val(TextBox17.Tag) & " and CODSUCURSAL = " & TextBox6.Tag & " and FECHA > cast('31/03/2013 23:59:59 ' as datetime) and NUMRETEN", TextBox5.Text.Trim, EmpCodigo) = 0 Then
            Mensaje("Código Nuevo")
            Fecha1.Focus()
          Else
            TextBox5.Tag = sentFuncion.Validar_Tabla("CODRETEN", "PAGORETENCION", "CODCOMPROBANTE =  " & Val(TextBox17.Tag) & " AND CODSUCURSAL = " & TextBox6.Tag & " AND NUMRETEN", TextBox5.Text.Trim, EmpCodigo)
            Fecha1.Text = CDate(sentFuncion.Descripcion_Tabla("ISNULL(FECHA,GETDATE())", "PAGORETENCION", "CODCOMPROBANTE =  " & Val(TextBox17.Tag) & " AND CODSUCURSAL = " & TextBox6.Tag & " AND CODRETEN", TextBox5.Tag, EmpCodigo))
            TextBox10.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PAGORETENCION", "CODCOMPROBANTE =  " & Val(TextBox17.Tag) & " AND CODSUCURSAL = " & TextBox6.Tag & " AND CODRETEN", TextBox5.Tag, EmpCodigo)
            TextBox10.Text = sentFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Val(TextBox10.Tag), EmpCodigo)
            TextBox2.Text = sentFuncion.Descripcion_Tabla("RUC", "PROVEEDOR", "CODPROVEEDOR", Val(TextBox10.Tag), EmpCodigo)
            Label1.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", Val(TextBox10.Tag), EmpCodigo)
            Mensaje("Número de Retención ya asignado!" & vbNewLine & "Proveedor: " & Label1.Text)
            MessageBox.Show("El Número de Retención ya existe." & vbNewLine & "Proveedor: " & Label1.Text, "ATENCIÓN")
            Nuevo()
          End If
        End If
      End If
    End If
  End Sub

  Private Sub TxtMoneda19_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda19.Validated
    If cmdGrabar.Enabled = True Then
      If TxtMoneda19.Text = "" Then
        TxtMoneda19.Text = 0
      End If
      If CDec(TxtMoneda19.Text) > 0 Then
        If CDec(TxtMoneda19.Text) <> 0 And CDec(TxtMoneda19.Text) <> CDec(TxtMoneda8.Text) Then
          Mensaje("El porcentaje de Retención es diferente a lo establecido")
          TxtMoneda19.Focus()
        End If
        TxtMoneda11.TextoSQL(sentFuncion.Ajuste(CDbl(TxtMoneda19.Text) * CDec(TxtMoneda14.Text) / 100, candecimales))
      Else
        TxtMoneda19.Text = ""
        TxtMoneda11.Text = ""
      End If
    End If
  End Sub

  Private Sub TxtMoneda29_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda29.Validated
    If cmdGrabar.Enabled = True Then
      If TxtMoneda29.Text = "" Then
        TxtMoneda29.Text = 0
      End If
      If CDec(TxtMoneda29.Text) > 0 Then
        For i As Integer = 0 To dtCompras.Rows.Count - 1
          If CDec(dtCompras.Rows(i).Item("PorcentajeRenta")) > 0 And CDec(TxtMoneda29.Text) <> CDec(dtCompras.Rows(i).Item("PorcentajeRenta")) Then
            Mensaje("El porcentaje de Retención es diferente a la anterior Factura ingresada")
            TxtMoneda29.Focus()
            Exit For
          End If
        Next

        TxtMoneda30.Text = Math.Round((CDec(TxtMoneda28.Text) + CDec(TxtMoneda27.Text) + CDec(TxtMoneda14.Text)) * CDec(TxtMoneda29.Text) / 100, candecimales)
        TxtMoneda30.TextoSQL(TxtMoneda30.Text)
      Else
        TxtMoneda29.Text = ""
        TxtMoneda30.Text = ""
      End If
    End If
  End Sub

  Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
    If dtCompras.Rows.Count > 0 Then
      Mensaje("Ya ha había cargado detalles." & vbNewLine & "Detalle será borrado.")
      dtCompras.Clear()
      dgCompras.TableStyles.Clear()
      dgCompras.DataSource = Nothing
      limpiarDetalle()
      TxtMoneda10.Text = Nothing
      TxtMoneda2.Text = Nothing
      TxtMoneda3.Text = Nothing
      TxtMoneda4.Text = Nothing
      TxtMoneda5.Text = Nothing
      TxtMoneda31.Text = Nothing
    End If
    Mensaje(Fecha1.Mensaje)
  End Sub

  Private Sub TxtMoneda19_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda19.GotFocus
    If cmdGrabar.Enabled = True Then
      If TextBox7.Text.Trim <> "" Then
        If EstadoDetalle = 0 Then
          If dtCompras.Rows.Count > 0 Then
            TxtMoneda19.Text = ""
            For i As Integer = 0 To dtCompras.Rows.Count - 1
              If CDec(dtCompras.Rows(i).Item("Porcentaje")) > 0 Then
                TxtMoneda19.Text = CDec(dtCompras.Rows(i).Item("Porcentaje"))
                TxtMoneda19.TextoSQL(TxtMoneda19.Text)
                Exit For
              End If
            Next
            If TxtMoneda19.Text = "" Then
              TxtMoneda19.Text = 0
              TxtMoneda19.TextoSQL(TxtMoneda19.Text)
            End If
          Else
            TxtMoneda19.Text = 0
            TxtMoneda19.TextoSQL(TxtMoneda19.Text)
          End If
        End If
      End If
    End If
  End Sub

  Private Sub TxtMoneda29_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda29.GotFocus
    If cmdGrabar.Enabled = True Then
      If TextBox7.Text.Trim <> "" Then
        If EstadoDetalle = 0 Then
          If dtCompras.Rows.Count > 0 Then
            TxtMoneda29.Text = ""
            For i As Integer = 0 To dtCompras.Rows.Count - 1
              If CDec(dtCompras.Rows(i).Item("PorcentajeRenta")) > 0 Then
                TxtMoneda29.Text = CDec(dtCompras.Rows(i).Item("PorcentajeRenta"))
                TxtMoneda29.TextoSQL(TxtMoneda29.Text)
                Exit For
              End If
            Next
          End If
        End If
      End If
    End If
  End Sub

  Private Sub TxtMoneda10_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda10.GotFocus
    PorcentajePredeterminado()
    TxtMoneda10.TextoSQL(TxtMoneda10.Text)
  End Sub

  Private Sub Volcar1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar1.GotFocus
    If cmdGrabar.Enabled = True Then Volcar1_Click(Nothing, Nothing)
  End Sub

End Class
