Imports Microsoft.Win32
Imports ShowInternationalTimes

''' <summary>
''' Tests of the location-to-zone map as it is stored in the registry and in the XML map file.
''' </summary>
Public Class LocationMapTests
    Inherits HostTest

    <Fact()> _
    Public Sub MapRoundTripsThroughNumberedRegistryValuesAndLooksUpTheFirstZone()
        ' Berlin is mapped twice with different zones; the map keeps both entries.
        Map("Berlin, Berlin, Germany", "Europe/Berlin", "Tokyo, Tokyo, Japan", "Asia/Tokyo", "Berlin, Berlin, Germany", "Europe/Paris")

        ' Each pair is stored as a two-string value named by its 1-based position, so the second
        ' pair, Tokyo, is value "2".
        Assert.Equal({"Tokyo, Tokyo, Japan", "Asia/Tokyo"}, Registry.GetValue("HKEY_CURRENT_USER\Software\CydeRio\Locations", "2", Nothing))
        Dim stored As DataTable = InternationalTimes.GetLocationsTimeZones().Tables("TZMap")
        ' Reading the map back keeps the stored order and the duplicate.
        Assert.Equal({"Berlin, Berlin, Germany=Europe/Berlin", "Tokyo, Tokyo, Japan=Asia/Tokyo", "Berlin, Berlin, Germany=Europe/Paris"},
                     stored.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & "=" & r(1)))

        ' Showing an appointment loads the map that lookups use.
        Open("Start: 2026-12-16 09:00", "End: 2026-12-16 10:30")
        ' Lookup returns the first entry for a location: Berlin, not the later Paris zone.
        Assert.Equal("Europe/Berlin", InternationalTimes.LookupTZinTZmap("Berlin, Berlin, Germany"))
        ' An unmapped location gives an empty string.
        Assert.Equal("", InternationalTimes.LookupTZinTZmap("Paris, , France"))
    End Sub

    <Fact()> _
    Public Sub DataXmlReadsTheSavedMapFileOrGivesAnEmptyMap()
        Dim path As String = IO.Path.Combine(Application.LocalUserAppDataPath, "TZMap.xml")
        ' The map file is deleted first, so the empty case is tested.
        IO.File.Delete(path)
        Dim empty As DataSet = InternationalTimes.DataXML()
        ' Without the file, the result still has a TZMap table with the two columns and no rows.
        Assert.True(InternationalTimes.TableExist(empty, "TZMap"))
        Assert.Equal({"Location", "TimeZone"}, empty.Tables("TZMap").Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        Assert.Empty(empty.Tables("TZMap").Rows)

        IO.File.WriteAllText(path, "<Map><TZMap><Location>Tokyo, Tokyo, Japan</Location><TimeZone>Asia/Tokyo</TimeZone></TZMap></Map>")
        Try
            Dim saved As DataSet = InternationalTimes.DataXML()
            Assert.Equal("Asia/Tokyo", saved.Tables("TZMap").Rows(0)("TimeZone"))
            ' Only the tables written in the file are present, so no Locations table appears.
            Assert.False(InternationalTimes.TableExist(saved, "Locations"))
        Finally
            ' Deleting in Finally keeps the file from reaching later tests when an assertion
            ' fails.
            IO.File.Delete(path)
        End Try
    End Sub
End Class
