Imports ShowInternationalTimes

Public Class SelectTZTests
    Inherits HostTest

    ' The stand-in web services, reached as the proxy of every request.
    Private Shared ReadOnly Port As Integer = WebServices.WebServices.Start(0)

    Public Sub New()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("127.0.0.1", Port)
    End Sub

    Private Function OpenMeeting(ByVal ParamArray lines() As String) As OutlookHost.InspectorWindow
        Return Open({"Start: 2026-12-16 09:00", "End: 2026-12-16 10:30",
                     "Exchange: Anna Weber | Berlin | Berlin | Germany",
                     "Exchange: Kenji Sato | Tokyo | Tokyo | Japan",
                     "Exchange: Zed Ward | Atlantis | | Nowhere"}.Concat(lines).ToArray())
    End Function

    ''' <summary>Changes the required attendees; SelectTZ, once it has looked the place up, is answered.</summary>
    Private Shared Sub ChangeAttendees(ByVal window As OutlookHost.InspectorWindow, ByVal attendees As String, ByVal answer As Action(Of SelectTZ))
        WhenShown(answer, Function(dialog) dialog.Text <> "Getting Time Zones")
        window.RequiredBox.Text = attendees
        Raise(window.RequiredBox, "OnValidated", EventArgs.Empty)
    End Sub

    Private Shared Function FirstZoneNamed(ByVal displayName As String) As String
        Return CStr(InternationalTimes.dtAvailableTimeZones.Rows.Cast(Of DataRow)().First(Function(r) CStr(r("DisplayName")) = displayName)("ValueName"))
    End Function

    Private Shared Function Items(ByVal list As IEnumerable) As String()
        Return list.Cast(Of Object)().Select(Function(i) CStr(i)).ToArray()
    End Function

    <Fact()> _
    Public Sub NewLocationIsLookedUpAndTheSavedZoneGoesIntoTheRowAndTheMap()
        Dim window = OpenMeeting()
        Dim berlin As String = TimeZoneInfo.FindSystemTimeZoneById("Europe/Berlin").DisplayName
        Dim listed, log As String() : listed = Nothing : log = Nothing
        Dim all As Integer
        ChangeAttendees(window, "Anna Weber", Sub(dialog)
                                                  listed = Items(dialog.lbTimeZones.Items)
                                                  all = dialog.cbTimeZones.Items.Count
                                                  Raise(dialog.showLog, "OnClick", EventArgs.Empty)
                                                  log = If(dialog.statusBox.Visible, dialog.statusBox.Lines, Nothing)
                                                  dialog.lbTimeZones.SelectedItem = berlin
                                                  dialog.OK_Button.PerformClick()
                                              End Sub)

        Dim oneHourEast = InternationalTimes.dtAvailableTimeZones.Rows.Cast(Of DataRow)().Where(Function(r) CStr(r("offset")) = "1").Select(Function(r) CStr(r("DisplayName")))
        Assert.Equal(oneHourEast, listed)
        Assert.Equal(InternationalTimes.dtAvailableTimeZones.Rows.Count, all)
        Assert.Contains(log, Function(l) l.EndsWith(" : http://maps.google.com/maps/geo?q=Berlin,Berlin,Germany&output=xml&key=YOUR_GOOGLE_MAPS_API_KEY"))
        Assert.Contains(log, Function(l) l.Contains("<coordinates>13.405,52.52,0</coordinates>"))
        Assert.Contains(log, Function(l) l.EndsWith(" : http://www.earthtools.org/timezone/52.52/13.405"))
        Assert.Contains(log, Function(l) l.EndsWith(" : <timezone><offset>1</offset></timezone>"))
        Assert.Equal(FirstZoneNamed(berlin), Grid(window).Rows(0).Cells("dgvTimeZone").Value)
        Assert.Equal("Berlin, Berlin, Germany", InternationalTimes.GetLocationsTimeZones().Tables("TZMap").Rows(0)("Location"))
        Assert.Equal(FirstZoneNamed(berlin), InternationalTimes.GetLocationsTimeZones().Tables("TZMap").Rows(0)("TimeZone"))
    End Sub

    <Fact()> _
    Public Sub PlaceNotFoundOffersAllZonesWhenShowingAsksToo()
        ShowInternationalTimes.My.MySettings.Default.SuggestTZReading = True
        Dim tokyo As String = TimeZoneInfo.FindSystemTimeZoneById("Asia/Tokyo").DisplayName
        Dim listed As String() = Nothing
        WhenShown(Of SelectTZ)(Sub(dialog)
                                   listed = Items(dialog.lbTimeZones.Items)
                                   Assert.Equal(InternationalTimes.dtAvailableTimeZones.Rows.Count, dialog.cbTimeZones.Items.Count)
                                   dialog.cbTimeZones.SelectedItem = tokyo
                                   dialog.OK_Button.PerformClick()
                               End Sub, Function(dialog) dialog.Text <> "Getting Time Zones")
        Dim window = OpenMeeting("Required: Zed Ward")

        Assert.Equal({"Location could not be found.", "Select time zone from drop down list below."}, listed)
        Assert.Equal(FirstZoneNamed(tokyo), Grid(window).Rows(0).Cells("dgvTimeZone").Value)
    End Sub

    <Fact()> _
    Public Sub SecondServiceAnswersWhenTheFirstFailsAndDontSaveStoresNothing()
        Dim window = OpenMeeting()
        ThisAddIn.dsWebServices.Tables("TZWebService").Rows(0)("WebServiceFormatString") = "http://www.earthtools.org/missing/{0}/{1}"
        Dim listed, log As String() : listed = Nothing : log = Nothing
        ChangeAttendees(window, "Kenji Sato", Sub(dialog)
                                                  listed = Items(dialog.lbTimeZones.Items)
                                                  log = dialog.statusBox.Lines
                                                  dialog.Cancel_Button.PerformClick()
                                              End Sub)

        Assert.Contains(log, Function(l) l.EndsWith(" : Trying next time zone webservice."))
        Assert.Contains(log, Function(l) l.EndsWith(" : <geonames><timezone><gmtOffset>9</gmtOffset></timezone></geonames>"))
        Assert.Contains(TimeZoneInfo.FindSystemTimeZoneById("Asia/Tokyo").DisplayName, listed)
        Assert.Equal("Tokyo, Tokyo, Japan |  |  |  |  | ", Cells(Grid(window).Rows(0)))
        Assert.Empty(InternationalTimes.GetLocationsTimeZones().Tables("TZMap").Rows)
    End Sub

    <Fact()> _
    Public Sub NoServiceAnsweringOffersAllZones()
        Dim window = OpenMeeting()
        For Each service As DataRow In ThisAddIn.dsWebServices.Tables("TZWebService").Rows
            service("WebServiceFormatString") = "http://ws.geonames.org/missing?lat={0}&lng={1}"
        Next
        Dim listed As String() = Nothing
        Dim all As Integer
        ChangeAttendees(window, "Kenji Sato", Sub(dialog)
                                                  listed = Items(dialog.lbTimeZones.Items)
                                                  all = dialog.cbTimeZones.Items.Count
                                                  dialog.Cancel_Button.PerformClick()
                                              End Sub)

        Assert.Equal({"Problem gettnig timezone from lat/long of location.", "Select time zone from drop down list below."}, listed)
        Assert.Equal(InternationalTimes.dtAvailableTimeZones.Rows.Count, all)
    End Sub

    <Fact()> _
    Public Sub SelectTZErrorReportIsMailedThroughTheHost()
        Dim window = OpenMeeting()
        ChangeAttendees(window, "Kenji Sato", Sub(dialog) dialog.Cancel_Button.PerformClick())
        Dim mail As Func(Of String) = ReportErrors()

        SelectTZ.ShowError("The lookup failed.", "at Lookup()")

        Assert.Equal({"The lookup failed."}, TakeErrors())
        Assert.StartsWith("To: error-reports@support.example" & vbCrLf, mail())
        Assert.EndsWith("The lookup failed." & vbCrLf & "at Lookup()", mail())
    End Sub
End Class
