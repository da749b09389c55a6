Imports ShowInternationalTimes

''' <summary>
''' Tests of SelectTZ, which looks up a new location's zone through web services and lets the user
''' pick one.
''' </summary>
Public Class SelectTZTests
    Inherits HostTest

    ' The stand-in web services, reached as the proxy of every request.
    Private Shared ReadOnly Port As Integer = WebServices.WebServices.Start(0)

    ''' <summary>
    ''' Each test sends every web request through the local service port, so each lookup gets a set
    ''' answer.
    ''' </summary>
    Public Sub New()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("127.0.0.1", Port)
    End Sub

    ''' <summary>
    ''' Recipient lines for Sao Paulo, Tokyo and Atlantis are always present; tests add the Required
    ''' line.
    ''' </summary>
    Private Function OpenMeeting(ByVal ParamArray lines() As String) As OutlookHost.InspectorWindow
        Return Open({"Start: 2026-12-16 09:00", "End: 2026-12-16 10:30",
                     "Contact: Maria Lopez | Sao Paulo | SP | Brazil",
                     "Exchange: Kenji Sato | Tokyo | Tokyo | Japan",
                     "Exchange: Zed Ward | Atlantis | | Nowhere"}.Concat(lines).ToArray())
    End Function

    ''' <summary>Changes the required attendees; SelectTZ, once it has looked the place up, is answered.</summary>
    Private Shared Sub ChangeAttendees(ByVal window As OutlookHost.InspectorWindow, ByVal attendees As String, ByVal answer As Action(Of SelectTZ))
        ' The "Getting Time Zones" form is a SelectTZ too; skipping it means the answer runs on
        ' the dialog once the lookup has results.
        WhenShown(answer, Function(dialog) dialog.Text <> "Getting Time Zones")
        window.RequiredBox.Text = attendees
        ' Validated starts the lookup for the new attendee's location.
        Raise(window.RequiredBox, "OnValidated", EventArgs.Empty)
    End Sub

    Private Shared Function Items(ByVal list As IEnumerable) As String()
        ' Turns list items into strings, so lists can be compared with arrays.
        Return list.Cast(Of Object)().Select(Function(i) CStr(i)).ToArray()
    End Function

    <Fact()> _
    Public Sub NewLocationIsLookedUpAndTheSavedZoneGoesIntoTheRowAndTheMap()
        Dim window = OpenMeeting()
        Dim listed, log As String() : listed = Nothing : log = Nothing
        Dim all As Integer
        ChangeAttendees(window, "Maria Lopez", Sub(dialog)
                                                   listed = Items(dialog.lbTimeZones.Items)
                                                   all = dialog.cbTimeZones.Items.Count
                                                   ' Show Log makes the status box visible; if it stays
                                                   ' hidden, log stays Nothing and the Contains checks
                                                   ' fail.
                                                   Raise(dialog.showLog, "OnClick", EventArgs.Empty)
                                                   log = If(dialog.statusBox.Visible, dialog.statusBox.Lines, Nothing)
                                                   ' Under Mono some 25 zones share the abbreviation "-03".
                                                   dialog.lbTimeZones.SelectedItem = "America/Sao_Paulo"
                                                   dialog.OK_Button.PerformClick()
                                               End Sub)

        ' Expected suggestions are the zones whose offset is "-3", in the order of the available
        ' list.
        Dim threeHoursWest = InternationalTimes.dtAvailableTimeZones.Rows.Cast(Of DataRow)().Where(Function(r) CStr(r("offset")) = "-3").Select(Function(r) CStr(r("ValueName")))
        Assert.Equal(threeHoursWest, listed)
        ' The drop-down list offers every available zone, not only the suggested ones.
        Assert.Equal(InternationalTimes.dtAvailableTimeZones.Rows.Count, all)
        Assert.Contains(log, Function(l) l.EndsWith(" : http://maps.google.com/maps/geo?q=Sao%20Paulo%2CSP%2CBrazil&output=xml&key=YOUR_GOOGLE_MAPS_API_KEY"))
        ' The geocoder answers longitude first, then latitude.
        Assert.Contains(log, Function(l) l.Contains("<coordinates>-46.6333,-23.5505,0</coordinates>"))
        ' The zone request takes the coordinates as latitude, then longitude: -23.5505, then
        ' -46.6333.
        Assert.Contains(log, Function(l) l.EndsWith(" : http://www.earthtools.org/timezone/-23.5505/-46.6333"))
        Assert.Contains(log, Function(l) l.EndsWith(" : <timezone><offset>-3</offset></timezone>"))
        ' Ends the grid edit that OK began, so the row and the map are written.
        Grid(window).EndEdit()
        ' 09:00 in New York is 14:00 UTC, which is 11:00 at UTC-3.
        Assert.Equal("Sao Paulo, SP, Brazil | 12/16/2026 | 11:00 | 12/16/2026 | 12:30 | America/Sao_Paulo", Cells(Grid(window).Rows(0)))
        Assert.Equal({"Sao Paulo, SP, Brazil", "America/Sao_Paulo"}, InternationalTimes.GetLocationsTimeZones().Tables("TZMap").Rows(0).ItemArray)
    End Sub

    <Fact()> _
    Public Sub PlaceNotFoundOffersAllZonesWhenShowingAsksToo()
        ' Set before the window opens, since the dialog appears while the attendee is first read.
        ShowInternationalTimes.My.MySettings.Default.SuggestTZReading = True
        Dim listed As String() = Nothing
        ' Registered before Open, because the lookup and the dialog both happen during Open.
        WhenShown(Of SelectTZ)(Sub(dialog)
                                   listed = Items(dialog.lbTimeZones.Items)
                                   Assert.Equal(InternationalTimes.dtAvailableTimeZones.Rows.Count, dialog.cbTimeZones.Items.Count)
                                   ' America/Adak shares its abbreviation "HST".
                                   dialog.cbTimeZones.SelectedItem = "Pacific/Honolulu"
                                   dialog.OK_Button.PerformClick()
                               End Sub, Function(dialog) dialog.Text <> "Getting Time Zones")
        Dim window = OpenMeeting("Required: Zed Ward")

        ' When the place is not found, the list holds two message lines instead of zones.
        Assert.Equal({"Location could not be found.", "Select time zone from drop down list below."}, listed)
        Assert.Equal("Pacific/Honolulu", Grid(window).Rows(0).Cells("dgvTimeZone").Value)
    End Sub

    <Fact()> _
    Public Sub SecondServiceAnswersWhenTheFirstFailsAndDontSaveStoresNothing()
        Dim window = OpenMeeting()
        ' The first service's format string now points to a path with no answer, so its request
        ' fails and the next service is tried.
        ThisAddIn.dsWebServices.Tables("TZWebService").Rows(0)("WebServiceFormatString") = "http://www.earthtools.org/missing/{0}/{1}"
        Dim listed, log As String() : listed = Nothing : log = Nothing
        ChangeAttendees(window, "Kenji Sato", Sub(dialog)
                                                  listed = Items(dialog.lbTimeZones.Items)
                                                  log = dialog.statusBox.Lines
                                                  ' Cancel stores nothing: the row stays blank and the
                                                  ' map empty.
                                                  dialog.Cancel_Button.PerformClick()
                                              End Sub)

        Assert.Contains(log, Function(l) l.EndsWith(" : Trying next time zone webservice."))
        ' The second service's reply gives the offset as gmtOffset.
        Assert.Contains(log, Function(l) l.EndsWith(" : <geonames><timezone><gmtOffset>9</gmtOffset></timezone></geonames>"))
        Assert.Contains("Asia/Tokyo", listed)
        Assert.Equal("Tokyo, Tokyo, Japan |  |  |  |  | ", Cells(Grid(window).Rows(0)))
        Assert.Empty(InternationalTimes.GetLocationsTimeZones().Tables("TZMap").Rows)
    End Sub

    <Fact()> _
    Public Sub NoServiceAnsweringOffersAllZones()
        Dim window = OpenMeeting()
        For Each service As DataRow In ThisAddIn.dsWebServices.Tables("TZWebService").Rows
            ' Every service now points to a path with no answer.
            service("WebServiceFormatString") = "http://ws.geonames.org/missing?lat={0}&lng={1}"
        Next
        Dim listed As String() = Nothing
        Dim all As Integer
        ChangeAttendees(window, "Kenji Sato", Sub(dialog)
                                                  listed = Items(dialog.lbTimeZones.Items)
                                                  all = dialog.cbTimeZones.Items.Count
                                                  dialog.Cancel_Button.PerformClick()
                                              End Sub)

        ' With no service answering, the list holds two message lines, and the drop-down offers
        ' all zones.
        Assert.Equal({"Problem gettnig timezone from lat/long of location.", "Select time zone from drop down list below."}, listed)
        Assert.Equal(InternationalTimes.dtAvailableTimeZones.Rows.Count, all)
    End Sub

    <Fact()> _
    Public Sub SelectTZErrorReportIsMailedThroughTheHost()
        Dim window = OpenMeeting()
        ' A lookup dialog is shown and cancelled first, so the shared ShowError is called after a
        ' SelectTZ has existed.
        ChangeAttendees(window, "Kenji Sato", Sub(dialog) dialog.Cancel_Button.PerformClick())
        Dim mail As Func(Of String) = ReportErrors()

        SelectTZ.ShowError("The lookup failed.", "at Lookup()")

        Assert.Equal({"The lookup failed."}, TakeErrors())
        ' This report goes to a To address of its own, not the one used by the region's report.
        Assert.StartsWith("To: error-reports@support.example" & vbCrLf, mail())
        ' The mail ends with the condition and then the trace, separated by CRLF.
        Assert.EndsWith("The lookup failed." & vbCrLf & "at Lookup()", mail())
    End Sub
End Class
