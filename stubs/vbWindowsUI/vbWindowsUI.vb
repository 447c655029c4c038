' Stand-in for vbWindowsUI, a set of flat-style Windows Forms controls and a menu provider in the
' look of Visual Studio .NET: the standard controls in their flat style, and the provider as a
' component of the form.
Imports System.ComponentModel

Namespace Global.vbWindowsUI

    Public Class FlatCheckBox
        Inherits CheckBox

        Public Sub New()
            FlatStyle = FlatStyle.Flat
        End Sub
    End Class

    Public Class FlatRadioButton
        Inherits RadioButton

        Public Sub New()
            FlatStyle = FlatStyle.Flat
        End Sub
    End Class

    Public Class FlatComboBox
        Inherits ComboBox

        Public Sub New()
            FlatStyle = FlatStyle.Flat
        End Sub
    End Class

    ''' <summary>
    ''' Joins the form's components. The program's menus are MenuStrips, which Windows Forms already
    ''' draws in the professional (Visual Studio) style, so there is nothing more for it to draw.
    ''' </summary>
    Public Class VSNetMenuProvider
        Inherits Component

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub
    End Class

End Namespace
