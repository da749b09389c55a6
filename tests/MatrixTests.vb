Imports System.Drawing
Imports ShowInternationalTimes

''' <summary>
''' Tests of the time-zone matrix page. Each row is one hour, shown as a day column and an hour
''' column per zone.
''' </summary>
Public Class MatrixTests
    Inherits HostTest

    ''' <summary>
    ''' Berlin and Tokyo are mapped but Atlantis is not, so a meeting with Zed Ward has a row with
    ''' no zone.
    ''' </summary>
    Private Function OpenMeeting(ByVal attendees As String) As OutlookHost.InspectorWindow
        Map("Berlin, Berlin, Germany", "Europe/Berlin", "Tokyo, Tokyo, Japan", "Asia/Tokyo")
        Return Open("Start: 2026-12-16 09:00", "End: 2026-12-16 10:30", "Required: " & attendees,
                    "Exchange: Anna Weber | Berlin | Berlin | Germany", "Exchange: Kenji Sato | Tokyo | Tokyo | Japan",
                    "Exchange: Zed Ward | Atlantis | | Nowhere")
    End Function

    ''' <summary>
    ''' Returns the grid on the region's second page.
    ''' </summary>
    Private Shared Function Matrix(ByVal window As OutlookHost.InspectorWindow) As DataGridView
        Return Regions(window).TimeZonesPage.dgvTZMatrix
    End Function

    Private Shared Function CellValues(ByVal row As DataGridViewRow) As String()
        ' Gives each cell's text in column order, so one array describes a matrix row.
        Return row.Cells.Cast(Of DataGridViewCell)().Take(row.DataGridView.Columns.Count).Select(Function(c) CStr(c.Value)).ToArray()
    End Function

    <Fact()> _
    Public Sub MatrixPageShowsTheHoursInTheStartZoneAndEachRowsZone()
        Dim window = OpenMeeting("Anna Weber")
        ' Kenji joins after the page was built; focusing the page builds it again.
        window.RequiredBox.Text = "Anna Weber; Kenji Sato"
        Raise(window.RequiredBox, "OnValidated", EventArgs.Empty)
        ' Page 1 is the matrix page; selecting it builds the matrix again with the new attendee.
        window.Pages.SelectedIndex = 1
        Application.DoEvents()

        Dim hours As DataGridView = Matrix(window)
        ' The user's zone comes first, then each grid row's zone. Each zone has a named column for
        ' the day, followed by an unnamed column for the hour.
        Assert.Equal({"America/New_York", "", "Europe/Berlin", "", "Asia/Tokyo", ""}, hours.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Name))
        ' The first zone is headed by the local standard name; the others are headed by their
        ' location.
        Assert.Equal({TimeZoneInfo.Local.StandardName, "", "Berlin, Berlin, Germany", "", "Tokyo, Tokyo, Japan", ""}, hours.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText))
        Assert.Equal(24, hours.Rows.Count)
        ' Row 0 is 07 AM in New York, two hours before the 09:00 start. Berlin is six hours ahead
        ' of New York and Tokyo fourteen.
        Assert.Equal({"Wed", "07 AM", "Wed", "01 PM", "Wed", "09 PM"}, CellValues(hours.Rows(0)))
        ' Row 23 is 23 hours later: 06 AM the next day in New York, noon in Berlin and 08 PM in
        ' Tokyo.
        Assert.Equal({"Thu", "06 AM", "Thu", "noon", "Thu", "08 PM"}, CellValues(hours.Rows(23)))
        Raise(hours, "OnCellMouseEnter", New DataGridViewCellEventArgs(2, 4))
        ' Moving the mouse over a cell selects its whole row, here row 4.
        Assert.Equal({4}, hours.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(r) r.Index))

        ' A later appointment, open and active, leaves this page its own start day and rows.
        Open("Start: 2026-07-02 14:00", "End: 2026-07-02 15:00")
        ' Selecting page 0 and then page 1 again gives the matrix page focus once more, which
        ' rebuilds it.
        window.Pages.SelectedIndex = 0
        window.Pages.SelectedIndex = 1
        Application.DoEvents()
        Assert.Equal({"America/New_York", "", "Europe/Berlin", "", "Asia/Tokyo", ""}, hours.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Name))
        Assert.Equal({"Wed", "07 AM", "Wed", "01 PM", "Wed", "09 PM"}, CellValues(hours.Rows(0)))
    End Sub

    <Fact()> _
    Public Sub WorkHoursRunFrom7To6AndNoonAndMidnightHaveTheirColours()
        ' The indexer below takes column first, then row; row r is 07 AM plus r hours in New York.
        Dim hours As DataGridView = Matrix(OpenMeeting("Kenji Sato"))
        Dim settings = ShowInternationalTimes.My.MySettings.Default

        ' New York 6 pm is still work time, 7 pm is not.
        Assert.Equal({settings.workHoursBackgroundColor, settings.workHoursBackgroundColor}, {hours(0, 11).Style.BackColor, hours(1, 11).Style.BackColor})
        ' Row 12 is 7 PM in New York, so both of its cells are white.
        Assert.Equal({Color.White, Color.White}, {hours(0, 12).Style.BackColor, hours(1, 12).Style.BackColor})
        ' Noon in New York, midnight in Tokyo; the day cell beside keeps the hour's colour.
        Assert.Equal({"noon", "midnight"}, {hours(1, 5).Value, hours(3, 3).Value})
        ' Row 5 is 12 PM in New York, which is shown as noon in the hour column.
        Assert.Equal({settings.noonBackgroundColor, settings.noonFontColor}, {hours(1, 5).Style.BackColor, hours(1, 5).Style.ForeColor})
        ' Row 3 is 10 AM in New York, which is midnight in Tokyo (+14 h), in Tokyo's hour column
        ' 3.
        Assert.Equal({settings.noonBackgroundColor, settings.noonFontColor}, {hours(3, 3).Style.BackColor, hours(3, 3).Style.ForeColor})
        ' The Tokyo day cell in that row is expected white with the work-hours font colour.
        Assert.Equal({Color.White, settings.workHoursFontColor}, {hours(2, 3).Style.BackColor, hours(2, 3).Style.ForeColor})
    End Sub

    <Fact()> _
    Public Sub ARowWithoutZoneStopsTheMatrixWithAnError()
        ' Zed Ward's location has no zone, so building the matrix fails on an empty zone ID.
        Dim hours As DataGridView = Matrix(OpenMeeting("Zed Ward"))

        ' The error is taken, so the base class's check for leftover errors passes.
        Assert.Equal({"The time zone ID '' was not found on the local computer."}, TakeErrors())
        ' Columns for both zones exist, but no hour rows were added before the error.
        Assert.Equal({TimeZoneInfo.Local.StandardName, "", "Atlantis, , Nowhere", ""}, hours.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText))
        Assert.Equal(0, hours.Rows.Count)
    End Sub
End Class
