' Stand-in for LaMarvin.Windows.Forms.ColorPicker, a third-party colour picker control that no
' registry serves: a button that shows its colour and picks another through a ColorDialog.
Namespace LaMarvin.Windows.Forms

    Public Class ColorPicker
        Inherits Button

        Public Event ColorChanged As EventHandler

        Public Property Color As System.Drawing.Color
            Get
                Return BackColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                If value = BackColor Then Return
                BackColor = value
                Text = value.Name
                RaiseEvent ColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Using dialog As New ColorDialog With {.Color = Color}
                If dialog.ShowDialog(FindForm()) = DialogResult.OK Then Color = dialog.Color
            End Using
        End Sub
    End Class

End Namespace
