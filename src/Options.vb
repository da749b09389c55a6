' A modal options dialog that loads five color settings into color pickers, saves each picker
' change to application settings as it happens, and lets the user purge cached time zone to
' location associations from the registry. Callers use the Boolean returned by the shadowed
' ShowDialog, not the DialogResult, to learn whether a purge was confirmed. OK and Cancel only
' close the form, so color edits persist either way.
Imports System.Reflection


Public Class Options
  Private resetTZ As Boolean = False
   

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub bPurge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bPurge.Click

    Dim ans As Integer = MessageBox.Show("Selecting yes will remove all the " & vbCrLf & _
                                         "time zone to location associations in your cache.", _
                                            "Purge", _
                                            MessageBoxButtons.YesNo)

    If ans = Windows.Forms.DialogResult.Yes Then
      ' The flag is set before deletion and stays True even if the delete throws, because the
      ' empty Catch ignores failures such as a missing key.
      resetTZ = True
      Dim key As String
      key = "Software\CydeRio\Locations"
      Try
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree(key)

      Catch
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Shadows hides Form.ShowDialog only when called through an Options reference. resetTZ is never
  ''' cleared, so after one purge every later call on this instance returns True.
  ''' </summary>
  Shadows Function ShowDialog() As Boolean
    Me.workHoursBackgroundColor.Color = My.Settings.workHoursBackgroundColor
    Me.workFontColor.Color = My.Settings.workHoursFontColor
    Me.noonBackgroundColor.Color = My.Settings.noonBackgroundColor
    Me.noonFontColor.Color = My.Settings.noonFontColor
    Me.selectedRowFontColor.Color = My.Settings.selectedRowFontColor
    MyBase.ShowDialog(Me.Owner)

    Return resetTZ
  End Function

  Private Sub bhelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bhelp.Click

    Dim helppath As String
    helppath = Replace(System.Reflection.Assembly.GetExecutingAssembly.CodeBase(), "/CydeRio.DLL", "\outlook_2007_dit.chm")
    helppath = Replace(helppath, "file:///", "")
    helppath = Replace(helppath, "/", "\")
   
    If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(helppath) = True Then

      Windows.Forms.Help.ShowHelp(Me, helppath)
    Else
      MsgBox("Help file could not be found." & vbCrLf & helppath)
    End If

  End Sub

  Private Sub bAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAbout.Click
    Dim about As New AboutBoxCydeRio
    about.ShowDialog()
  End Sub

  ''' <summary>
  ''' Each handler copies its picker's color into settings and saves at once.
  ''' </summary>
  Private Sub workHoursColor_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles workHoursBackgroundColor.ColorChanged
    My.Settings.workHoursBackgroundColor = Me.workHoursBackgroundColor.Color
    My.Settings.Save()
  End Sub

  Private Sub workFontColor_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles workFontColor.ColorChanged
    My.Settings.workHoursFontColor = Me.workFontColor.Color
    My.Settings.Save()
  End Sub

  Private Sub noonBackgroundColor_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles noonBackgroundColor.ColorChanged
    My.Settings.noonBackgroundColor = Me.noonBackgroundColor.Color
    My.Settings.Save()
  End Sub

  Private Sub noonFontColor_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles noonFontColor.ColorChanged
    My.Settings.noonFontColor = Me.noonFontColor.Color
    My.Settings.Save()
  End Sub

  Private Sub selectedRowFontColor_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles selectedRowFontColor.ColorChanged
    My.Settings.selectedRowFontColor = Me.selectedRowFontColor.Color
    My.Settings.Save()
  End Sub


End Class
