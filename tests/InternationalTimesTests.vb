Imports System.Globalization
Imports Microsoft.Office.Interop
Imports OutlookHost
Imports ShowInternationalTimes

''' <summary>
''' Tests of the region's times grid. Each test opens a meeting in the host, so the grid and the
''' stored map can be checked after real window events. The base class has already emptied the
''' location map and restored default settings.
''' </summary>
Public Class InternationalTimesTests
    Inherits HostTest

    ''' <summary>
    ''' Start and end of every meeting in this class. They are read in the user's zone, which is New
    ''' York in these tests, so every expected time below is shifted from 09:00 and 10:30 New York.
    ''' </summary>
    Private Shared ReadOnly Meeting() As String = {"Start: 2026-12-16 09:00", "End: 2026-12-16 10:30"}

    ''' <summary>
    ''' Attendee and recipient lines go after the start and end lines, so each test lists only who
    ''' attends and where they are.
    ''' </summary>
    Private Function OpenMeeting(ByVal ParamArray lines() As String) As InspectorWindow
        Return Open(Meeting.Concat(lines).ToArray())
    End Function

    <Fact()> _
    Public Sub GridShowsEachLocationsStartAndEndInItsZone()
        Map("Tokyo, Tokyo, Japan", "Asia/Tokyo")
        Dim window = OpenMeeting("Required: Kenji Sato", "Exchange: Kenji Sato | Tokyo | Tokyo | Japan")

        Dim times As DataGridView = Grid(window)
        ' 09:00 to 10:30 in New York is 23:00 to 00:30 in Tokyo: the end falls on the next day.
        Assert.Equal("Tokyo, Tokyo, Japan | 12/16/2026 | 23:00 | 12/17/2026 | 00:30 | Asia/Tokyo", Cells(times.Rows(0)))
        ' The two time column headers show the meeting's own start and end in the user's zone, not
        ' a converted time.
        Assert.Equal("09:00", times.Columns("dgvStartTime").HeaderText)
        Assert.Equal("10:30", times.Columns("dgvEndTime").HeaderText)
        ' The header row is high enough for its text to show.
        Assert.InRange(times.ColumnHeadersHeight, times.ColumnHeadersDefaultCellStyle.Font.Height, 100)
    End Sub

    <Fact()> _
    Public Sub GridHasOneRowPerLocationOutsideTheUsersZone()
        Map("Berlin, Berlin, Germany", "Europe/Berlin", "New York, NY, USA", "America/New_York")
        Dim window = OpenMeeting("Required: Anna Weber; Sam Carter; Jordan Doe", "Optional: Max Huber",
                                 "Exchange: Anna Weber | Berlin | Berlin | Germany",
                                 "Exchange: Max Huber | Berlin | Berlin | Germany",
                                 "Exchange: Sam Carter | New York | NY | USA")

        ' Anna and Max share one row, New York is the user's own zone, Jordan Doe is unresolved.
        Assert.Equal({"Berlin, Berlin, Germany"}, Grid(window).Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
        ' The no-location badge is expected hidden here. In the next test, an attendee whose
        ' recipient line has no location makes it show.
        Assert.False(Regions(window).InternationalTimes.tbStatus.Visible)
    End Sub
    <Fact()> _
    Public Sub AttendeesWithoutLocationAreListedOnceUnderTheBadge()
        ' "Entry:" gives a recipient with neither an Exchange user nor a contact behind it, so it
        ' has no location.
        Dim window = OpenMeeting("Required: Lee Wong", "Entry: Lee Wong")
        ' Changing the attendees runs the region over the same attendee again.
        window.File.Appointment.RequiredAttendees = "Lee Wong"

        Dim region = Regions(window).InternationalTimes
        Assert.True(region.tbStatus.Visible)
        ' The menu holds one heading item and then one item per attendee without a location.
        ' Running the region a second time over the same attendee must not add the name twice.
        Assert.Equal({"No Location information for ", "Lee Wong"}, region.NoLocationAttendees.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
        ' Clicking the badge opens the attendee menu.
        Raise(region.tbStatus, "OnClick", EventArgs.Empty)
        Assert.True(region.NoLocationAttendees.Visible)
        ' Clicking the attendee's item should open one details form titled with the name. Single
        ' fails if none opened or more than one did.
        Raise(region.NoLocationAttendees, "OnItemClicked", New ToolStripItemClickedEventArgs(region.NoLocationAttendees.Items(1)))
        Dim details As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Text = "Lee Wong")
        ' The base class closes only inspector windows, so this form is closed here.
        details.Close()
    End Sub
    ''' <summary>Picks a zone in a row's combo, as the user does, and ends the edit.</summary>
    Private Shared Sub PickZone(ByVal times As DataGridView, ByVal row As Integer, ByVal zone As String, Optional ByVal endEdit As Boolean = True)
        ' The grid edits on enter.
        times.CurrentCell = times.Rows(row).Cells("dgvTimeZone")
        ' The combo's values are zone IDs, so setting SelectedValue picks a zone as a user's
        ' choice from the list would.
        CType(times.EditingControl, ComboBox).SelectedValue = zone
        ' With endEdit False the edit stays open, so a test can see what changes before the value
        ' is committed.
        If endEdit Then times.EndEdit()
    End Sub

    <Fact()> _
    Public Sub PickingAZoneRecomputesTheRowAndAddsTheLocationToTheMap()
        Dim window = OpenMeeting("Required: Kenji Sato; Aino Virtanen", "Exchange: Kenji Sato | Tokyo | Tokyo | Japan",
                                 "Exchange: Aino Virtanen | Helsinki | | Finland")
        Dim times As DataGridView = Grid(window)

        ' Row 0 is recomputed while the edit is still open, but the map must stay empty until the
        ' edit ends.
        PickZone(times, 0, "Asia/Tokyo", endEdit:=False)
        Assert.Equal("Tokyo, Tokyo, Japan | 12/16/2026 | 23:00 | 12/17/2026 | 00:30 | Asia/Tokyo", Cells(times.Rows(0)))
        Assert.Empty(InternationalTimes.GetLocationsTimeZones().Tables("TZMap").Rows)
        ' Opening the next row's list without picking ends the edit there with no zone.
        times.CurrentCell = times.Rows(1).Cells("dgvTimeZone")
        times.EndEdit()

        ' With no zone, every computed cell of the row is blank, and the location is still stored,
        ' with an empty zone.
        Assert.Equal("Helsinki, , Finland |  |  |  |  | ", Cells(times.Rows(1)))
        ' Map entries keep the order in which they were committed.
        Assert.Equal("Tokyo, Tokyo, Japan=Asia/Tokyo; Helsinki, , Finland=", StoredMap())
        ' The matrix page can't convert into the row's zone while it has none.
        Assert.All(TakeErrors(), Sub(condition) Assert.Equal("The time zone ID '' was not found on the local computer.", condition))
        ' A second window reads the stored entry, so the Tokyo row starts with the zone picked
        ' earlier.
        Dim nextWindow = OpenMeeting("Required: Kenji Sato", "Exchange: Kenji Sato | Tokyo | Tokyo | Japan")
        Assert.Equal("Asia/Tokyo", Grid(nextWindow).Rows(0).Cells("dgvTimeZone").Value)
    End Sub

    <Fact()> _
    Public Sub PickingAZoneForAMappedLocationUpdatesTheMap()
        Map("Berlin, Berlin, Germany", "Europe/Berlin", "Tokyo, Tokyo, Japan", "Asia/Tokyo")
        Dim window = OpenMeeting("Required: Anna Weber", "Exchange: Anna Weber | Berlin | Berlin | Germany")

        ' Picking London replaces Berlin's zone in its existing entry, so the entry keeps its
        ' first place and Tokyo stays unchanged.
        PickZone(Grid(window), 0, "Europe/London")

        Assert.Equal("Berlin, Berlin, Germany=Europe/London; Tokyo, Tokyo, Japan=Asia/Tokyo", StoredMap())
        ' 09:00 in New York in winter is 14:00 UTC, and London has no offset from UTC then.
        Assert.Equal("14:00", Grid(window).Rows(0).Cells("dgvStartTime").Value)
    End Sub

    <Fact()> _
    Public Sub AZoneNotInTheListGoesToTheErrorDialogAndTheFirstZone()
        Map("Tokyo, Tokyo, Japan", "Asia/Tokyo")
        Dim window = OpenMeeting("Required: Kenji Sato", "Exchange: Kenji Sato | Tokyo | Tokyo | Japan")
        Dim times As DataGridView = Grid(window)

        ' The grid reports a value that is not in the zone list.
        GetType(DataGridView).GetMethod("OnDataError", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(times, {True, New DataGridViewDataErrorEventArgs(New ArgumentException("Value not in the list."), 5, 0, DataGridViewDataErrorContexts.Commit)})

        ' Passing True for the error-dialog flag and column 5, the zone column, makes the add-in
        ' show its dialog. The condition text ends with a space.
        Assert.Equal({"Error with the data populating the international times grid. "}, TakeErrors())
        ' After the error, the zone cell holds the first zone of the available list.
        Assert.Equal(InternationalTimes.dtAvailableTimeZones.Rows(0)("ValueName"), times.Rows(0).Cells("dgvTimeZone").Value)
    End Sub

    ''' <summary>
    ''' Renders the stored map as "location=zone" pairs joined by "; ", in stored order, so a whole
    ''' map can be compared in one assertion.
    ''' </summary>
    Private Shared Function StoredMap() As String
        Return String.Join("; ", InternationalTimes.GetLocationsTimeZones().Tables("TZMap").Rows.Cast(Of DataRow)().Select(Function(r) r(0) & "=" & r(1)))
    End Function
    <Fact()> _
    Public Sub GridFollowsTheAppointmentsTimesAndAttendees()
        Map("Berlin, Berlin, Germany", "Europe/Berlin", "Tokyo, Tokyo, Japan", "Asia/Tokyo")
        ' The Tokyo recipient has a location but is not yet required, so the grid starts with the
        ' Berlin row only.
        Dim window = OpenMeeting("Required: Anna Weber", "Exchange: Anna Weber | Berlin | Berlin | Germany",
                                 "Exchange: Kenji Sato | Tokyo | Tokyo | Japan")

        Dim times As DataGridView = Grid(window)
        ' The start time's header is repainted when the times change.
        Dim header = times.GetCellDisplayRectangle(times.Columns("dgvStartTime").Index, -1, False)
        Dim headerRepainted As Boolean = False
        ' Or keeps the flag set once any invalidation covered the header, however many
        ' invalidations follow.
        AddHandler times.Invalidated, Sub(sender, e) headerRepainted = headerRepainted Or e.InvalidRect.Contains(header)
        window.StartPicker.Value = New Date(2026, 12, 16, 11, 0, 0)
        window.EndPicker.Value = New Date(2026, 12, 16, 12, 0, 0)
        Assert.True(headerRepainted)
        window.RequiredBox.Text = "Anna Weber; Kenji Sato"
        ' Raising Validated acts like leaving the attendees box, which makes the region read the
        ' new attendee list.
        Raise(window.RequiredBox, "OnValidated", EventArgs.Empty)

        Assert.Equal("11:00", times.Columns("dgvStartTime").HeaderText)
        Assert.Equal("12:00", times.Columns("dgvEndTime").HeaderText)
        ' 11:00 New York is 16:00 UTC, which is 17:00 in Berlin at UTC+1.
        Assert.Equal("Berlin, Berlin, Germany | 12/16/2026 | 17:00 | 12/16/2026 | 18:00 | Europe/Berlin", Cells(times.Rows(0)))
        ' The same 16:00 UTC is 01:00 the next day in Tokyo at UTC+9.
        Assert.Equal("Tokyo, Tokyo, Japan | 12/17/2026 | 01:00 | 12/17/2026 | 02:00 | Asia/Tokyo", Cells(times.Rows(1)))
    End Sub

    <Fact()> _
    Public Sub ResizingGivesTheZoneColumnTheWindowWidthLess525AtLeast300()
        ' Needs no attendees, since only the zone column's width is checked.
        Dim window = OpenMeeting()
        Dim zoneColumn As DataGridViewColumn = Grid(window).Columns("dgvTimeZone")

        window.Width = 1000
        Application.DoEvents()
        ' 1000 less 525 gives 475, which is above the 300 floor.
        Assert.Equal(475, zoneColumn.Width)
        window.Width = 700
        Application.DoEvents()
        ' 700 less 525 gives 175, which is below 300, so the width stays at 300.
        Assert.Equal(300, zoneColumn.Width)
    End Sub

    <Fact()> _
    Public Sub ErrorDialogClosesOnOkAndMailsAReportOnReportCondition()
        ' ShowError is shared; the meeting is opened so the dialog is raised with an appointment
        ' window open.
        OpenMeeting()
        ' The base class answers with OK by default and records the condition.
        InternationalTimes.ShowError("Nothing to report.", "at Nowhere()")
        Assert.Equal({"Nothing to report."}, TakeErrors())
        ' Answering OK must not open the report mail window.
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) f.Text = "Outlook 2007 DIT Error Report")

        ' From here on, error dialogs are answered with Report Condition, and the mail window's
        ' text is captured and the window closed.
        Dim mail As Func(Of String) = ReportErrors()
        InternationalTimes.ShowError("The grid failed.", "at Grid()")

        Assert.Equal({"The grid failed."}, TakeErrors())
        ' The mail text is a To line, a Subject line, a blank line, the preamble resource, the
        ' condition and the trace, joined by CRLF.
        Assert.Equal("To: error-reports@mail.example" & vbCrLf & "Subject: Outlook 2007 DIT Error Report" & vbCrLf & vbCrLf &
                     ShowInternationalTimes.My.Resources.reportErrorPreamble & vbCrLf & "The grid failed." & vbCrLf & "at Grid()", mail())
    End Sub
End Class
