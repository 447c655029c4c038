' Lets the user choose an installed printer and returns its name to the caller. Loading fills the
' combo box with printer names. Accepting checks the choice, stores it in Impresora and sets
' DialogResult to OK, so read Impresora only after an OK result.
Imports System.Drawing.Printing
Public Class SeleccionarImpresora

    ''' <summary>
    ''' Stays unset until an accepted selection is made.
    ''' </summary>
    Public Impresora As String

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        ' -1 means no item is selected, as on a freshly loaded form.
        If ComboBox1.SelectedIndex = -1 Then
            MsgBox("Seleccione Impresora de Destino", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            If ComboBox1.Text.Trim.Length = 0 Then
                MsgBox("Seleccione Impresora de Destino", MsgBoxStyle.Critical)
                Exit Sub
            Else
                Impresora = ComboBox1.Text
                Me.DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    Private Sub Cargar_Impresora()
        Dim printDoc As New PrintDocument
        Dim selectedprinter As String = printDoc.PrinterSettings.PrinterName

        Dim s As String

        For Each s In PrinterSettings.InstalledPrinters
            ComboBox1.Items.Add(s)
        Next
    End Sub

    Private Sub SeleccionarImpresora_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cargar_Impresora()
    End Sub

    Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        Dim Key As Short
        Key = Asc(e.KeyChar)
        ' Enter (13) only moves focus to the accept button; it does not accept.
        If Key = 13 Then
            cmdAceptar.Focus()
        End If
        If Key = 0 Then
            e.Handled = False
        End If
    End Sub
End Class
