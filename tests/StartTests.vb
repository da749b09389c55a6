Imports ShowInternationalTimes

Public Class StartTests
    Inherits HostTest

    <Fact()> _
    Public Sub HostShowsBothRegionsWithTheRowOfAnAttendeesLocation()
        ' The mapped key matches the location the grid should show, which is the Exchange entry's
        ' three fields joined by commas.
        Map("Berlin, Berlin, Germany", "Europe/Berlin")
        Dim window = Open("Start: 2026-12-16 09:00", "End: 2026-12-16 10:30", "Required: Anna Weber",
                          "Exchange: Anna Weber | Berlin | Berlin | Germany")

        Assert.Equal(2, window.Regions.Count)
        Assert.NotNull(Regions(window).TimeZonesPage)
        ' Row 0 is expected to be Anna Weber's location.
        Dim row As DataGridViewRow = Grid(window).Rows(0)
        Assert.Equal("Berlin, Berlin, Germany", row.Cells("dgvLocation").Value)
        Assert.Equal("Europe/Berlin", row.Cells("dgvTimeZone").Value)
        ' 09:00 appearing as 15:00 means the test's own zone runs six hours behind Berlin in
        ' December.
        Assert.Equal("15:00", row.Cells("dgvStartTime").Value)
    End Sub
End Class
