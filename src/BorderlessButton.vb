' A button that sets its flat border width to zero each time it paints.
Imports System.Windows.Forms

Public Class BorderlessButton
    Inherits Button

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        MyBase.OnPaint(pe)
        Me.FlatAppearance.BorderSize = 0
    End Sub
End Class
