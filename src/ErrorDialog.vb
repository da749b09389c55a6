''' <summary>
''' A modal dialog that shows an error condition and its stack trace, and tells its caller which
''' button closed it through its DialogResult.
''' </summary>
Public Class ErrorDialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ReportCondition_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportCondition_Button.Click
        ' Yes, rather than OK, lets the caller of Show tell that the user chose to report the
        ' condition.
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Close()
    End Sub

    Public Overloads Function Show(ByVal condition As String, ByVal stackTrace As String) As DialogResult

        lCondition.Text = condition
        TextBox1.Text = condition & vbCrLf & vbCrLf & stackTrace

        Return ShowDialog()

    End Function

End Class
