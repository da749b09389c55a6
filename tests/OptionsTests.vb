Imports System.Drawing
Imports ShowInternationalTimes

''' <summary>
''' Tests of the Options dialog opened from the region, and of the dialogs it opens in turn.
''' </summary>
Public Class OptionsTests
    Inherits HostTest

    ''' <summary>
    ''' The same default settings instance that the base class resets before each test.
    ''' </summary>
    Private Shared ReadOnly Settings As ShowInternationalTimes.My.MySettings = ShowInternationalTimes.My.MySettings.Default

    ''' <summary>
    ''' One mapped attendee gives the region a row, so its settings button is shown on a working
    ''' region.
    ''' </summary>
    Private Function OpenBerlinMeeting() As OutlookHost.InspectorWindow
        Map("Berlin, Berlin, Germany", "Europe/Berlin")
        Return Open("Start: 2026-12-16 09:00", "End: 2026-12-16 10:30", "Required: Anna Weber",
                    "Exchange: Anna Weber | Berlin | Berlin | Germany")
    End Function

    ''' <summary>Opens Options from the settings icon of the region, and answers it.</summary>
    Private Shared Sub ShowOptions(ByVal window As OutlookHost.InspectorWindow, ByVal answer As Action(Of Options))
        ' The answer is registered before the click, so it runs from the message loop while the
        ' form is up and the click can return.
        WhenShown(answer)
        Raise(Regions(window).InternationalTimes.bSetting, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Answers the next message box with the button of that text; gives its message.</summary>
    Private Shared Function AnswerMessageBox(ByVal button As String) As Func(Of String)
        Dim message As String = Nothing
        WhenShown(Of Form)(Sub(box)
                               ' The message is read from the box's private msgbox_text field,
                               ' since the form offers no public property for it.
                               message = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(box))
                               ' Ampersands are removed from button texts before matching, so
                               ' "&Yes" matches "Yes". Single fails unless exactly one button has
                               ' the text.
                               box.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = button).PerformClick()
                           End Sub, Function(f) f.GetType().Name = "MessageBoxForm")
        Return Function() message
    End Function

    <Fact()> _
    Public Sub OptionsShowAndSaveTheSettingsAtOnce()
        Dim shown As Color = Nothing
        Dim bound As Boolean
        ShowOptions(OpenBerlinMeeting(), Sub(options)
                                             shown = options.noonBackgroundColor.Color
                                             options.workHoursBackgroundColor.Color = Color.Gold
                                             options.CheckBox1.Checked = True
                                             options.UIwebServiceTimeout.Value = 9
                                             ' Checked while the dialog is still open, so it shows
                                             ' that the controls write to the settings at once.
                                             bound = Settings.SuggestTZReading And Settings.webServiceTimeOut = 9
                                             ' Cancel is clicked; the assertions below show the
                                             ' changes were kept anyway.
                                             options.Cancel_Button.PerformClick()
                                         End Sub)

        ' Default noon background colour, as shown in the dialog.
        Assert.Equal(Color.FromArgb(0, 0, 192), shown)
        Assert.True(bound)
        ' The colour was saved at once, and saving it kept the other settings.
        Settings.Reload()
        ' After Reload, gold comes back from storage, and the work-hours font and noon colours
        ' kept their defaults.
        Assert.Equal({Color.Gold, Color.Black, Color.FromArgb(0, 0, 192)}, {Settings.workHoursBackgroundColor, Settings.workHoursFontColor, Settings.noonBackgroundColor})
        Assert.True(Settings.SuggestTZ)
    End Sub

    <Fact()> _
    Public Sub PurgeRemovesTheMapOnYesOnly()
        Dim window = OpenBerlinMeeting()
        ' Answering No to the purge question must leave the map untouched.
        Dim asked As Func(Of String) = AnswerMessageBox("No")
        ShowOptions(window, Sub(options)
                                options.bPurge.PerformClick()
                                options.OK_Button.PerformClick()
                            End Sub)
        Assert.Equal("Selecting yes will remove all the " & vbCrLf & "time zone to location associations in your cache.", asked())
        Assert.Equal(1, InternationalTimes.GetLocationsTimeZones().Tables("TZMap").Rows.Count)
        ' Lookups still find Berlin after No.
        Assert.Equal("Europe/Berlin", InternationalTimes.LookupTZinTZmap("Berlin, Berlin, Germany"))

        ' This time Yes is answered; its message is not checked.
        AnswerMessageBox("Yes")
        ShowOptions(window, Sub(options)
                                options.bPurge.PerformClick()
                                options.OK_Button.PerformClick()
                            End Sub)
        ' After Yes, both the stored map and lookups are empty.
        Assert.Empty(InternationalTimes.GetLocationsTimeZones().Tables("TZMap").Rows)
        Assert.Equal("", InternationalTimes.LookupTZinTZmap("Berlin, Berlin, Germany"))
    End Sub

    <Fact()> _
    Public Sub AboutShowsTheAssemblyInformation()
        Dim texts As String() = Nothing
        Dim logo As Image = Nothing
        ' Registered before Options opens, so it answers the About box that Options opens.
        WhenShown(Of AboutBoxCydeRio)(Sub(box)
                                          texts = {box.Text, box.LabelProductName.Text, box.LabelVersion.Text, box.LabelCopyright.Text, box.LabelCompanyName.Text, box.TextBoxDescription.Text}
                                          logo = box.LogoPictureBox.Image
                                          box.OKButton.PerformClick()
                                      End Sub)
        ShowOptions(OpenBerlinMeeting(), Sub(options)
                                             options.bAbout.PerformClick()
                                             options.OK_Button.PerformClick()
                                         End Sub)

        Assert.NotNull(logo)
        Assert.Equal({"About Show International Times", "Show International Times for Outlook", "Version 2.1.3.0", "Copyright © CydeRio 2008", "CydeRio",
                      "Lists the location of every attendee of an appointment with the meeting's start and end in that location's time zone, and a matrix of the hours across those zones."}, texts)
    End Sub

    <Fact()> _
    Public Sub HelpSaysWhereItLookedWhenThereIsNoHelpFile()
        Dim said As Func(Of String) = AnswerMessageBox("OK")
        ShowOptions(OpenBerlinMeeting(), Sub(options)
                                             options.bhelp.PerformClick()
                                             options.OK_Button.PerformClick()
                                         End Sub)

        ' The message ends with the add-in assembly's local path, with the leading slash trimmed
        ' and forward slashes turned to backslashes.
        Assert.Equal("Help file could not be found." & vbCrLf & New Uri(GetType(ThisAddIn).Assembly.CodeBase).LocalPath.TrimStart("/"c).Replace("/", "\"), said())
    End Sub
End Class
