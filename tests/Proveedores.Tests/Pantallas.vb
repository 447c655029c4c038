Imports System.Reflection

''' <summary>
''' Drives the screens as a user would: clicks their buttons (the image buttons too) and answers the
''' modal windows they open (message boxes, frmMensaje, ...), keeping what each one said.
''' </summary>
Public Module Pantallas

    ''' <summary>Raises the control's Click as a click of the user would (also on a PictureBox button).</summary>
    Public Sub Clic(ByVal control As Object)
        If TypeOf control Is ToolStripItem Then
            DirectCast(control, ToolStripItem).PerformClick()
        Else
            control.GetType().GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(EventArgs)}, Nothing).Invoke(control, {EventArgs.Empty})
        End If
    End Sub

    ''' <summary>
    ''' Runs the action; each modal window that opens meanwhile is answered with the given result and
    ''' closed, and disposed once the action is over (a closed modal window is not, and its finalizer would
    ''' lay out its disposed owner). Returns what those windows said (a message box's text, or a form's caption and labels).
    ''' </summary>
    Public Function Dialogos(ByVal accion As Action, Optional ByVal respuesta As DialogResult = DialogResult.OK) As List(Of String)
        Dim dichos As New List(Of String)
        Dim abiertas As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim respondidas As New HashSet(Of Form)
        Dim reloj As New Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If abiertas.Contains(f) OrElse Not f.Modal Then Continue For
                                       dichos.Add(TextoDe(f))
                                       respondidas.Add(f)
                                       f.DialogResult = respuesta
                                   Next
                               End Sub
        reloj.Start()
        Try
            accion()
        Finally
            reloj.Stop()
            reloj.Dispose()
            For Each f As Form In respondidas
                f.Dispose()
            Next
        End Try
        Return dichos
    End Function

    ''' <summary>
    ''' Types the text into the box key by key as the keyboard does: each character reaches the box as a
    ''' WM_CHAR message, so its KeyPress handlers run and the box itself keeps what they let through.
    ''' </summary>
    Public Sub TeclearCaracteres(ByVal caja As Control, ByVal texto As String)
        Dim wndProc As MethodInfo = caja.GetType().GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)
        For Each c As Char In texto
            wndProc.Invoke(caja, {Message.Create(caja.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)})
        Next
    End Sub

    ''' <summary>
    ''' Types a number into the NumericUpDown as the keyboard does: its box's text is selected, the characters
    ''' are typed into it (TeclearCaracteres), then the focus moves on as Tab does.
    ''' </summary>
    Public Sub TeclearNumero(ByVal numero As NumericUpDown, ByVal texto As String)
        Dim caja As TextBox = numero.Controls.OfType(Of TextBox)().First()
        caja.SelectAll()
        TeclearCaracteres(caja, texto)
        numero.FindForm().SelectNextControl(numero, True, True, True, True)
    End Sub

    ''' <summary>Presses Tab in the form's active control, as the user does: the form moves the focus on.</summary>
    Public Sub Tabular(ByVal pantalla As Form)
        Dim activo As Control = pantalla.ActiveControl
        activo.GetType().GetMethod("ProcessDialogKey", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(Keys)}, Nothing).Invoke(activo, {Keys.Tab})
    End Sub

    ''' <summary>
    ''' A mouse click of the user on the middle of a grid's cell: the grid takes the focus, then gets the
    ''' button down, up and the click there (a check cell ticks). The tick is kept when the grid ends the
    ''' edit: at the next click in it or when the focus leaves it.
    ''' </summary>
    Public Sub ClicCelda(ByVal grilla As DataGridView, ByVal fila As Integer, ByVal columna As Integer)
        Dim celda As Rectangle = grilla.GetCellDisplayRectangle(columna, fila, False)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, celda.X + celda.Width \ 2, celda.Y + celda.Height \ 2, 0)
        grilla.Focus()
        For Each paso As String In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            GetType(DataGridView).GetMethod(paso, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grilla, {e})
        Next
    End Sub

    ''' <summary>
    ''' The user's Enter in a box: the box takes the focus (the box left is validated, and keeps the
    ''' focus when its validation is cancelled: then this fails, naming it), gets the text if one
    ''' is given, and its KeyPress gets the Enter, on which the screens move the focus on.
    ''' </summary>
    Public Sub Intro(ByVal caja As Control, Optional ByVal texto As String = Nothing)
        If Not caja.Focus() Then Throw New InvalidOperationException("El foco queda en " & caja.FindForm().ActiveControl.Name)
        If texto IsNot Nothing Then caja.Text = texto
        caja.GetType().GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(caja, {New KeyPressEventArgs(ChrW(13))})
    End Sub

    ''' <summary>
    ''' The "*" search of a box as the user makes it: the box takes the focus and gets the key, and in the
    ''' search window that opens the text is typed in its filter and Enter picks the row found.
    ''' </summary>
    Public Sub BuscarConAsterisco(ByVal caja As Control, ByVal texto As String)
        caja.Focus()
        Dim reloj As New Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   Dim busqueda As Buscador = Application.OpenForms.OfType(Of Buscador)().FirstOrDefault(Function(f) f.Visible)
                                   If busqueda Is Nothing Then Exit Sub
                                   reloj.Stop()
                                   busqueda.Controls.OfType(Of TextBox)().Single().Text = texto
                                   GetType(Buscador).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(busqueda, {New Message(), Keys.Enter})
                               End Sub
        reloj.Start()
        Try
            caja.GetType().GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(caja, {New KeyPressEventArgs("*"c)})
        Finally
            reloj.Stop()
            reloj.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The named columns of the first row of a table in the last report the printer stand-in printed
    ''' (Impresora.txt beside the tests: "--- TABLE", a heading line, then its rows, tab-separated).
    ''' </summary>
    Public Function UltimoImpreso(ByVal tabla As String, ByVal ParamArray columnas() As String) As String()
        Dim lineas() As String = IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Impresora.txt"))
        Dim i As Integer = Array.LastIndexOf(lineas, "--- " & tabla)
        Dim cabecera() As String = lineas(i + 1).Split(ControlChars.Tab)
        Dim fila() As String = lineas(i + 2).Split(ControlChars.Tab)
        Return columnas.Select(Function(c) fila(Array.IndexOf(cabecera, c))).ToArray()
    End Function

    Private Function TextoDe(ByVal f As Form) As String
        Dim campo As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If campo IsNot Nothing Then Return CStr(campo.GetValue(f))
        Return f.Text & ": " & String.Join(" ", f.Controls.OfType(Of Label)().Select(Function(l) l.Text))
    End Function

End Module
