' Stand-in for MetroFramework, a "Modern UI" form and control set for Windows Forms: the form that
' draws its own title, the link button and the label, with only the members the program uses, on
' the standard controls.

Namespace Global.MetroFramework

    ''' <summary>Medium keeps the control's standard font size; Tall is larger.</summary>
    Public Enum MetroLinkSize
        Medium
        Tall
    End Enum

    Public Enum MetroLinkWeight
        Regular
    End Enum

End Namespace

Namespace Global.MetroFramework.Forms

    ''' <summary>A form that draws its title in the top left corner while DisplayHeader is on.</summary>
    Public Class MetroForm
        Inherits Form

        Private verEncabezado As Boolean = True

        Public Property DisplayHeader As Boolean
            Get
                Return verEncabezado
            End Get
            Set(ByVal value As Boolean)
                verEncabezado = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If verEncabezado Then
                Using letra As New Font(Font.FontFamily, 18)
                    TextRenderer.DrawText(e.Graphics, Text, letra, New Point(20, 20), ForeColor)
                End Using
            End If
        End Sub
    End Class

End Namespace

Namespace Global.MetroFramework.Controls

    ''' <summary>
    ''' A flat button drawn as a link. Its font follows FontSize and FontWeight; its colours are the
    ''' link's own unless UseCustomBackColor / UseCustomForeColor let BackColor / ForeColor through.
    ''' </summary>
    Public Class MetroLink
        Inherits Button

        Private tamaño As MetroLinkSize = MetroLinkSize.Medium
        Private peso As MetroLinkWeight = MetroLinkWeight.Regular

        Public Sub New()
            FlatStyle = FlatStyle.Flat
            FlatAppearance.BorderSize = 0
            Cursor = Cursors.Hand
        End Sub

        Public Property FontSize As MetroLinkSize
            Get
                Return tamaño
            End Get
            Set(ByVal value As MetroLinkSize)
                tamaño = value
                AplicarLetra()
            End Set
        End Property

        Public Property FontWeight As MetroLinkWeight
            Get
                Return peso
            End Get
            Set(ByVal value As MetroLinkWeight)
                peso = value
                AplicarLetra()
            End Set
        End Property

        Private Sub AplicarLetra()
            Font = New Font(Font.FontFamily, If(tamaño = MetroLinkSize.Tall, 14.0F, DefaultFont.Size), FontStyle.Regular)
        End Sub

        Public Property UseCustomBackColor As Boolean
        Public Property UseCustomForeColor As Boolean

        Public Overrides Property BackColor As Color
            Get
                Return If(UseCustomBackColor, MyBase.BackColor, Color.Transparent)
            End Get
            Set(ByVal value As Color)
                MyBase.BackColor = value
            End Set
        End Property

        Public Overrides Property ForeColor As Color
            Get
                Return If(UseCustomForeColor, MyBase.ForeColor, SystemColors.HotTrack)
            End Get
            Set(ByVal value As Color)
                MyBase.ForeColor = value
            End Set
        End Property

        ''' <summary>Whether the link takes the focus (and a tab stop).</summary>
        Public Property UseSelectable As Boolean
            Get
                Return GetStyle(ControlStyles.Selectable)
            End Get
            Set(ByVal value As Boolean)
                SetStyle(ControlStyles.Selectable, value)
                TabStop = value
            End Set
        End Property
    End Class

    Public Class MetroLabel
        Inherits Label
    End Class

End Namespace
