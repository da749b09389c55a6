Option Explicit On
Imports Microsoft.Office.Interop.Outlook
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Globalization
Imports Microsoft.Office.Tools.Outlook


Partial Public Class InternationalTimes

#Region "Factory"

    <Microsoft.Office.Tools.Outlook.FormRegionName("ShowInternationalTimes.InternationalTimes")> _
    <Microsoft.Office.Tools.Outlook.FormRegionMessageClass("IPM.Appointment")> _
    Public Class InternationalTimesFactory
        Implements Microsoft.Office.Tools.Outlook.IFormRegionFactory

        Public Event FormRegionInitializing As System.EventHandler(Of Microsoft.Office.Tools.Outlook.FormRegionInitializingEventArgs)

        Private _Manifest As Microsoft.Office.Tools.Outlook.FormRegionManifest

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Sub New()
            Me._Manifest = New Microsoft.Office.Tools.Outlook.FormRegionManifest()
            InternationalTimes.InitializeManifest(Me._Manifest)
        End Sub

        Public ReadOnly Property Manifest() As Microsoft.Office.Tools.Outlook.FormRegionManifest Implements Microsoft.Office.Tools.Outlook.IFormRegionFactory.Manifest
            Get
                Return Me._Manifest
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Function CreateFormRegion(ByVal formRegion As Microsoft.Office.Interop.Outlook.FormRegion) As Microsoft.Office.Tools.Outlook.IFormRegion Implements Microsoft.Office.Tools.Outlook.IFormRegionFactory.CreateFormRegion
            Dim form As InternationalTimes = New InternationalTimes(formRegion)
            form.Factory = Me
            Return form
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Function GetFormRegionStorage(ByVal outlookItem As Object, ByVal formRegionMode As Microsoft.Office.Interop.Outlook.OlFormRegionMode, ByVal formRegionSize As Microsoft.Office.Interop.Outlook.OlFormRegionSize) As Byte() Implements Microsoft.Office.Tools.Outlook.IFormRegionFactory.GetFormRegionStorage
            ' This factory has no stored form layout; Kind declares a Windows Forms region
            ' built by InitializeComponent.
            Throw New System.NotSupportedException()
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Function IsDisplayedForItem(ByVal outlookItem As Object, ByVal formRegionMode As Microsoft.Office.Interop.Outlook.OlFormRegionMode, ByVal formRegionSize As Microsoft.Office.Interop.Outlook.OlFormRegionSize) As Boolean Implements Microsoft.Office.Tools.Outlook.IFormRegionFactory.IsDisplayedForItem
            Dim cancelArgs As Microsoft.Office.Tools.Outlook.FormRegionInitializingEventArgs = New Microsoft.Office.Tools.Outlook.FormRegionInitializingEventArgs(outlookItem, formRegionMode, formRegionSize, False)
            cancelArgs.Cancel = False
            ' The handler in this class never sets Cancel, so with it alone every
            ' IPM.Appointment item shows the region.
            RaiseEvent FormRegionInitializing(Me, cancelArgs)
            Return Not cancelArgs.Cancel
        End Function

        Public ReadOnly Property Kind() As String Implements Microsoft.Office.Tools.Outlook.IFormRegionFactory.Kind
            Get
                Return "FormRegion.WindowsForms"
            End Get
        End Property

        Private Sub InternationalTimesFactory_FormRegionInitializing(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Outlook.FormRegionInitializingEventArgs) Handles Me.FormRegionInitializing
            ' cApp is Shared and is set here each time Outlook asks whether to show the
            ' region. Every InternationalTimes instance, ShowError and the Resize handler use
            ' the item most recently checked, not necessarily the one their own form region
            ' belongs to.
            InternationalTimes.cApp = CType(e.OutlookItem, AppointmentItem)

            ' Read Themeing from the Registry
            ' 1 = Normal (Default), 2 = Metallic, 3 = Homestead Style
            Dim theme As String = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Common", "Theme", 1))
            ' theme is a string compared against integer cases, so "1", "2" and "3" match, and
            ' a missing value defaults to 1. Other numeric values get the Normal colors.
            Select Case theme
                Case 1
                    InternationalTimes._ThemeHeaderCellBackgroundColor = Drawing.Color.FromArgb(231, 239, 255)
                    InternationalTimes._ThemePageBackgroundColor = Drawing.Color.FromArgb(231, 239, 255)
                Case 2
                    InternationalTimes._ThemeHeaderCellBackgroundColor = Drawing.Color.FromArgb(247, 243, 247)
                    InternationalTimes._ThemePageBackgroundColor = Drawing.Color.FromArgb(206, 211, 222)
                Case 3
                    InternationalTimes._ThemeHeaderCellBackgroundColor = Drawing.Color.FromArgb(156, 154, 156)
                    InternationalTimes._ThemePageBackgroundColor = Drawing.Color.FromArgb(239, 235, 239)
                Case Else
                    InternationalTimes._ThemeHeaderCellBackgroundColor = Drawing.Color.FromArgb(231, 239, 255)
                    InternationalTimes._ThemePageBackgroundColor = Drawing.Color.FromArgb(231, 239, 255)
            End Select

            'load the location to timezone map saved in the registry
            InternationalTimes.dsTZMap = InternationalTimes.GetLocationsTimeZones()
        End Sub
    End Class

    Public Sub New(ByVal formRegion As Microsoft.Office.Interop.Outlook.FormRegion)
        MyBase.New(formRegion)
        Me.InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Shared Sub InitializeManifest(ByVal manifest As Microsoft.Office.Tools.Outlook.FormRegionManifest)
        manifest.FormRegionName = "International Times"
        ' Adjoining places the region below the item's standard page rather than replacing it.
        manifest.FormRegionType = Microsoft.Office.Tools.Outlook.FormRegionType.Adjoining
    End Sub

#End Region

    Friend WithEvents currentAppointment As AppointmentItem
#Region "Declarations"
    Private Shared WithEvents cApp As AppointmentItem

    'This form region displays the time in multiple timezones to assist the user to determine the local time in the meeting location nearest the 
    'indicated time. The supported sequence is as follows:
    'fr gets initialized for an appointment.
    'timzones initialized and set to default list box selection, times set in each zone
    'attendees added or removed in the attendees list.
    'fr reruns the timezone display - default timezones from the locations of the attendees are set in the control and the times computed from the start date and time
    'attendees may also be removed
    'in the optionnal or required attendees list, and the attendee's location resolved and timezones shown.
    'fr reruns
    'user changes the selected timzone for any row in the timezone listbox
    'the start and end dates and times change for that location
    'start date and time change and end date and time for all locations change.
    'end date and time change and the start date and time for all locations change
    'the timezone list includes all possible timezones "MST" or "Tajikiston Standard Time" as well as a list of the major cities in the 
    'timezone
    'there may be multiple cities with the same timezone, if no city matches the Attendee's city the timezone is selected instead of the city
    'This prevents any city's time from being shown twice in the dialog.

#End Region

#Region "Globals and Miscellaneous Interfaces"

    ''' <summary>
    ''' dsTZMap is Shared across all open regions, and the factory reloads it from the registry
    ''' each time an item is checked.
    ''' </summary>
    Private Shared dsTZMap As DataSet
    'Global datatable

    'Accurate collection of timezones with hour offset which are not sorted (Set at form load)
    Public Shared dtAvailableTimeZones As DataTable

    'Display properities for Office Themes
    Public Shared _ThemeHeaderCellBackgroundColor As Drawing.Color
    Public Shared _ThemePageBackgroundColor As Drawing.Color

#End Region

    Private Sub InternationalTimes_FormRegionShowing(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.FormRegionShowing
        ' Initializes the Form Region

        'v1.8.1 made appointmentItem nullable
        'v2.0.1 completed the error handling project rework of the display 
        Try
            currentAppointment = cApp

            'v1.5.0 set warning off initially
            tbStatus.Visible = False

            'v1.1.0 set the timezone tooltips to be the current timezone
            dgvTimes.Columns("dgvStartTime").HeaderText = currentAppointment.Start.ToString(System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortTimePattern)
            dgvTimes.Columns("dgvEndTime").HeaderText = currentAppointment.End.ToString(System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortTimePattern)

            'Theming code adjustments from http://msdn.microsoft.com/en-us/magazine/cc163725.aspx
            dgvTimes.ColumnHeadersDefaultCellStyle.BackColor = _ThemeHeaderCellBackgroundColor

            'Eliminate the border on the headers 
            dgvTimes.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
            dgvTimes.ColumnHeadersHeight = 10
            ' Mono applies that height even in AutoSize mode: fit the header row to its text again.
            dgvTimes.AutoResizeColumnHeadersHeight()

            ' The header BackColor from the theme takes effect only with visual header styles
            ' turned off.
            dgvTimes.EnableHeadersVisualStyles = False

            'v1.9.0
            'make string array that will match the columns in the table that will go into the combobox 
            Dim TZRow(2) As String

            'v1.4.0
            'setup a public datatable to store the initial list of timezones in the menu using textbox value data items
            dtAvailableTimeZones = New DataTable()

            'Add the three columns to the table
            dtAvailableTimeZones.Columns.Add("DisplayName")
            'Column 0
            dtAvailableTimeZones.Columns.Add("ValueName")
            'Column 1
            dtAvailableTimeZones.Columns.Add("offset")
            'Column 2

            'we need to list all TimeZones in System Preference order with the Standard Offset from GMT
            'first, get System timezones
            Dim sTzList As List(Of TimeZoneInfo) = New List(Of TimeZoneInfo)(TimeZoneInfo.GetSystemTimeZones())

            'then sort the Timezones by offset and then Displayname to make the lookup easier of if pre-seting
            sTzList.Sort(AddressOf CompareTimeZones)

            'now insert the sorted timezones in the combobox
            Dim z As TimeZoneInfo
            ' Mono's DisplayName is an abbreviation that many zones share; there the Id names the zone.
            Dim namedById As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
            For Each z In sTzList
                TZRow(0) = If(namedById, z.Id, z.DisplayName)
                TZRow(1) = z.Id
                ' Only whole hours of the standard offset are kept, and daylight saving is
                ' ignored: +05:30 is stored as 5 and -03:30 as -3.
                TZRow(2) = CStr(z.BaseUtcOffset.Hours)
                dtAvailableTimeZones.Rows.Add(TZRow)
            Next

            'v1.9.6
            'set the timezone column to be selectable on cell click
            Dim tzColumn = CType(dgvTimes.Columns.Item("dgvTimeZone"), DataGridViewComboBoxColumn)
            ' The Shared table is rebuilt on every showing and bound as the zone column's
            ' list. Cell values must be zone Ids present in it, or the grid raises DataError.
            tzColumn.DataSource = dtAvailableTimeZones

            'set the name to be shown in combobox (the displayed value is the textvalue) It only affects what shows up in the combobox when its open

            'v1.9.0
            tzColumn.DisplayMember = "DisplayName"

            'v1.9.0
            tzColumn.ValueMember = "ValueName"

            'v1.3.4 eliminated dupli codeDisplayTimeZones()
            DisplayTimeZones(My.Settings.SuggestTZReading)

        Catch ex As System.Exception
            ShowError(ex.Message, ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Sorts by standard UTC offset, most negative first, then by DisplayName with ordinal
    ''' comparison, so zones sharing an offset keep a fixed order regardless of culture.
    ''' </summary>
    Private Function CompareTimeZones(ByVal leftZone As TimeZoneInfo, _
                                      ByVal rightZone As TimeZoneInfo) As Integer
        'v1.4.2 if the left object is to be ahead (before) the right, them return negative
        'Compare offsets first, and if the same, then use the names as the tie breaker
        Dim order As Integer = leftZone.BaseUtcOffset.CompareTo(rightZone.BaseUtcOffset)
        If order = 0 Then order = String.CompareOrdinal(leftZone.DisplayName, rightZone.DisplayName)
        Return order
    End Function

    Private Sub InternationalTimes_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Resizes the timezone column so that it takes up any form width change since the form read in.
        'v1.4.6 set the timezone column such that it will reasonably consume the form

        'v1.9.6
        'v1.9.9 set the column width such that the middle point will always show
        dgvTimes.Columns("dgvTimeZone").Width = CInt(cApp.Application.ActiveWindow.width - 525)
        If dgvTimes.Columns("dgvTimeZone").Width < 300 Then
            dgvTimes.Columns("dgvTimeZone").Width = 300
        End If
    End Sub

    Private Sub dgvTimes_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTimes.CellEndEdit
        'v1.9.6
        'v1.4.8 MAP changed from column to location 
        'v2.1.2 Fix crash bug when typing a value not in the combobox into the timezone dgvcombobox.

        Dim dvr As DataRow

        'v1.4.9 
        If e.RowIndex >= 0 Then

            ' Every map row whose Location equals this row's location gets the new zone, which
            ' keeps duplicates consistent with LookupTZinTZmap returning the first match.
            If dgvTimes.Columns(e.ColumnIndex).Name = "dgvTimeZone" Then

                Dim locationInMap As Boolean = False

                For Each dvr In dsTZMap.Tables("TZMap").Rows
                    If Not dvr.IsNull("Location") Then

                        If dvr("Location") = dgvTimes.Rows(e.RowIndex).Cells("dgvLocation").Value Then
                            dvr("TimeZone") = dgvTimes.Rows(e.RowIndex).Cells("dgvTimeZone").Value
                            locationInMap = True
                        End If
                    End If
                Next

                ' A location not yet in the map gets a new row holding the location and the
                ' chosen zone Id.
                If Not locationInMap Then
                    dvr = dsTZMap.Tables("TZMap").Rows.Add()

                    dvr.BeginEdit()
                    dvr("Location") = dgvTimes.Rows(e.RowIndex).Cells("dgvLocation").Value
                    dvr("TimeZone") = dgvTimes.Rows(e.RowIndex).Cells("dgvTimeZone").Value
                    dvr.EndEdit()


                End If

            End If

            'v2.1.2: must avoid error here
            Try

                Dim s As String = CStr(dgvTimes.Rows(e.RowIndex).Cells("dgvTimeZone").Value)

                ' A row whose zone cell was never set is skipped and keeps empty times.
                If s <> "" Then
                    ' Start is converted from the user's local zone into zone s. For example,
                    ' 09:00 local at UTC-05:00 becomes 15:00 in a UTC+01:00 zone. The date
                    ' column follows the converted value, so a late evening start can show the
                    ' next day.
                    Dim d As DateTime = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(currentAppointment.Start, s)
                    dgvTimes.Rows(e.RowIndex).Cells("dgvStartTime").Value = d.ToString(DateTimeFormatInfo.CurrentInfo.ShortTimePattern)

                    'v2.0.1
                    dgvTimes.Rows(e.RowIndex).Cells("dgvStartDate").Value = d.Date.ToString(DateTimeFormatInfo.CurrentInfo.ShortDatePattern)

                    d = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(currentAppointment.End, dgvTimes.Rows(e.RowIndex).Cells("dgvTimeZone").Value)
                    'v2.0.1
                    dgvTimes.Rows(e.RowIndex).Cells("dgvEndDate").Value = d.Date.ToString(DateTimeFormatInfo.CurrentInfo.ShortDatePattern)
                    dgvTimes.Rows(e.RowIndex).Cells("dgvEndTime").Value = d.ToString(DateTimeFormatInfo.CurrentInfo.ShortTimePattern)

                End If


            Catch ex As System.Exception
                ShowError(ex.Message, ex.StackTrace)
            End Try

            Try
                'v21.3 pulled date and time computations out of this routine 

            Catch ex As System.Exception

                'not a fatal error
            End Try

            ' The map is saved after an edit in any column, not only the time zone column.
            Try
                SaveLocationsTimeZones(dsTZMap)
            Catch ex As System.Exception
                ShowError(ex.Message, ex.StackTrace)
            End Try

        End If

    End Sub

    Private Sub dgvTimes_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvTimes.DataError
        'If this event occurs, a value was put into the comobox which is not in the combobox list. If you were adding a row, 
        'this gets called after the addrow event handler
        'If locations were resolving, we can't tell the user to change 
        'the value. When locations are populating, the (used) timezone values are available.

        'v2.1.3: change this to call the error dialog
        ShowError("Error with the data populating the international times grid. ", _
                  "column:" + CStr(e.ColumnIndex) + vbCrLf + _
                  "row:" + CStr(e.RowIndex) + vbCrLf + _
                  "context: " + CStr(CInt(e.Context)) + vbCrLf + _
                  "exception: " + e.Exception.Message + vbCrLf + _
                  Environment.StackTrace)
        ' dtAvailableTimeZones is sorted by CompareTimeZones, so row 0 is the zone with the
        ' most negative base offset. This assumes FormRegionShowing has filled the table with
        ' at least one row.
        dgvTimes.Item(e.ColumnIndex, e.RowIndex).Value = dtAvailableTimeZones.Rows(0).Item("ValueName")
        'Do not show the string, just set it to the first one in the sorted list 
    End Sub

    Private Sub currentAppointment_PropertyChange(ByVal Name As String) Handles currentAppointment.PropertyChange
        'v1.5.4 Refreshes the form region when a attendee or recipient has changed
        'v1.9.1 complete rewrite to set the timezones in the list with each change to the attendees and to reset the
        ' combobox each time a start or end time changes.

        Select Case Name
            Case "RequiredAttendees"
                'required or optional attendee changes so the zones need to change not the current location
                DisplayTimeZones()
            Case "OptionalAttendees"
                DisplayTimeZones()
            Case "StartUTC"
                HandleDateTimeChange()
            Case "EndUTC"
                HandleDateTimeChange()
        End Select

    End Sub

    Public Sub ResetTZMap()
        'if the user has changed the settings, then get rid of the tzmap cache and rebuild it
        'v2.1.0
        dsTZMap.Clear()
        dsTZMap = DataXML()
    End Sub

    Public Sub HandleDateTimeChange()
        Try
            'v1.9.2 complete rewrite
            'if the start time changes
            'Then if any valid timezones remain in the dataGrid set all the valid timezones along the contents of the appointment start and end datetime 
            Dim i As Integer


            ' Header texts are refreshed only when at least one row has a zone.
            For i = 0 To dgvTimes.Rows.Count - 1
                Dim s As String = CStr(dgvTimes.Rows(i).Cells("dgvTimeZone").Value)

                If s <> "" Then
                    'v21.4 set the column header labels to the new start or stop time
                    dgvTimes.Columns("dgvStartTime").HeaderText = currentAppointment.Start.ToString(DateTimeFormatInfo.CurrentInfo.ShortTimePattern)
                    dgvTimes.Columns("dgvEndTime").HeaderText = currentAppointment.End.ToString(DateTimeFormatInfo.CurrentInfo.ShortTimePattern)

                    'v2.1.0
                    Dim d As DateTimeOffset = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(currentAppointment.Start, s)

                    dgvTimes.Rows(i).Cells("dgvStartTime").Value = d.ToString(DateTimeFormatInfo.CurrentInfo.ShortTimePattern)

                    'v2.0.1
                    dgvTimes.Rows(i).Cells("dgvStartDate").Value = d.Date.ToString(DateTimeFormatInfo.CurrentInfo.ShortDatePattern)

                    d = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(currentAppointment.End, s)

                    dgvTimes.Rows(i).Cells("dgvEndDate").Value = d.Date.ToString(DateTimeFormatInfo.CurrentInfo.ShortDatePattern)
                    dgvTimes.Rows(i).Cells("dgvEndTime").Value = d.ToString(DateTimeFormatInfo.CurrentInfo.ShortTimePattern)

                End If
            Next
            ' Mono repaints no header cell when its text changes.
            dgvTimes.Invalidate()

        Catch ex As System.Exception
            ShowError(ex.Message, ex.StackTrace)

        End Try

    End Sub

    Public Sub WarnNoLocation(ByVal attendee As Recipient)
        'v1.5.10 
        'service routine which puts a warning badge on the upper right of the datagridview if any recipient is missing a location
        'make the status warning visible
        tbStatus.Visible = True

        'collect all those attendees with no locations at this time, then put them in a context menu which is shown when the warning icon is clicked
        Dim found As Boolean
        'if the collection is empty, create the header item
        Dim no As ToolStripItem
        ' The disabled first item serves as the menu title and is added only while the menu is
        ' empty.
        If NoLocationAttendees.Items.Count = 0 Then
            no = NoLocationAttendees.Items.Add("No Location information for ")
            no.Enabled = False
        End If
        'search the collection for this missing location attendee
        found = False
        ' Matching is by display name, so two attendees with the same name appear once. The
        ' title item is included in this scan.
        For x As Integer = 0 To NoLocationAttendees.Items.Count - 1
            If NoLocationAttendees.Items.Item(x).Text = attendee.Name Then
                'the item is already in the list so set found to true
                found = True
                Exit For
            End If
        Next

        'if attendee is missing in the collection, add the attendee's name with their object attached as a tag 
        If Not found Then
            no = NoLocationAttendees.Items.Add(attendee.Name)
            'to be able to select the attendee off this control in the context menu event handler, we have to attach the attendee object to the item
            no.Tag = attendee
        End If

    End Sub

    Public Function LocationDisplayed(ByVal attendeeLocation As Location) As Boolean
        ' Tests if the attendee's location is displayed in the dataGrid 
        'v1.4.8 changed dgvtimes.rows.count + 1 to - 1
        LocationDisplayed = False
        Dim i As Integer
        For i = 0 To dgvTimes.Rows.Count - 1
            ' Attendees with the same location key share one row.
            If dgvTimes.Rows(i).Cells("dgvLocation").Value = attendeeLocation.key Then
                LocationDisplayed = True
                Exit For
            End If
        Next

    End Function

    Public Sub DisplayLocation(ByVal attendeeLocation As Location, ByVal promptForTZ As Boolean)
        ' This method displays the attendee's local meeting with times localized to that location
        'v1.2.6 populated only location, startdate, starttime, enddate , endtime, timezone with contents
        'v1.3.4 populates location with "name from address" location of (city, state, Country)
        'and adds location to the dataset if the user selected a timezone

        'v1.9.9 handle the case where the item can not be converted to the correct timezone

        Dim s(5) As String

        Try

            Dim sTZ As String
            Dim i As Integer
            Dim d As DateTimeOffset

            ' All six cells start as "", in the column order Location, Start Date, Time, End
            ' Date, Time, Time Zone. A row with no known zone shows blanks, and
            ' HandleDateTimeChange skips it because it ignores "" zones.
            For i = 0 To 5
                s(i) = ""
            Next

            s(0) = attendeeLocation.key
            sTZ = LookupTZinTZmap(attendeeLocation.key)

            ' Rows are built only for locations outside the user's own zone; a location mapped
            ' to TimeZoneInfo.Local.Id adds no row at all. If the conversion fails, the error
            ' is shown but the zone is still placed in the row.
            If sTZ <> "" And sTZ <> TimeZoneInfo.Local.Id Then
                'if the timezone is known, restate the local time start and end time in the given timezone

                'v1.9.9
                Try
                    d = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(currentAppointment.Start, sTZ)

                    s(1) = d.Date.ToString(DateTimeFormatInfo.CurrentInfo.ShortDatePattern)
                    s(2) = d.ToString(DateTimeFormatInfo.CurrentInfo.ShortTimePattern)
                    d = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(currentAppointment.End, sTZ)
                    s(3) = d.Date.ToString(DateTimeFormatInfo.CurrentInfo.ShortDatePattern)
                    s(4) = d.ToString(DateTimeFormatInfo.CurrentInfo.ShortTimePattern)

                Catch ex As System.Exception
                    'This is a not a fatal error, so we just report it and go on
                    ShowError(ex.Message, ex.StackTrace)
                End Try

                s(5) = sTZ
            End If

            ' only show the location if it is not in the home timezone

            'v1.9.0
            'display the timezone column if it is not home
            If sTZ <> TimeZoneInfo.Local.Id Then
                If dgvTimes.Columns.Count > 1 Then

                    'Show a timezone select dialog if the attendee's location is known but no timezone is found
                    Dim frmSelectTZ As SelectTZ

                    ' The dialog appears only when the SuggestTZ setting and promptForTZ are
                    ' both true. An empty answer leaves the row with no zone and stores
                    ' nothing.
                    If sTZ = "" Then
                        'v 1.9.3
                        If My.Settings.SuggestTZ And promptForTZ Then
                            'user wants us to resolve missing timezones and the location is supplied but the timezone was not found in the
                            'tzmap for this location

                            'v1.9.9
                            'Ask the user the timezone 
                            frmSelectTZ = New SelectTZ
                            Dim newTz = ""

                            'v21.3 let it reset newTz, so it finally gets set in the combobox if the user made a selection
                            newTz = frmSelectTZ.ShowDialog(dtAvailableTimeZones, _
                                                           attendeeLocation.city, _
                                                           attendeeLocation.state, _
                                                           attendeeLocation.country, _
                                                           currentAppointment.Application)

                            If newTz <> "" Then
                                'set its value
                                s(5) = newTz

                                'v1.9.9 save the location and timezone to the map.
                                Dim dvr As DataRow
                                'v1.4.8
                                dvr = dsTZMap.Tables("TZMap").Rows.Add()

                                dvr.BeginEdit()
                                dvr("Location") = s(0)
                                dvr("TimeZone") = s(5)
                                dvr.EndEdit()
                                ' Saved at once, so the choice is in the registry before the
                                ' next item reloads the map.
                                SaveLocationsTimeZones(dsTZMap)
                            End If
                        End If
                    End If

                    attendeeLocation = Nothing

                    ' add the location's initial values
                    dgvTimes.Rows.Add(s)
                    ' Mono begins the edit of a first row before its values are set: show them.
                    dgvTimes.RefreshEdit()
                    dgvTimes.ClearSelection()

                    'Rerun to set the converted times into each row on screen
                    HandleDateTimeChange()

                End If
            End If

        Catch ex As System.Exception
            ShowError(ex.Message, ex.StackTrace)
        End Try

    End Sub

    Public Sub DisplayTimeZones(Optional ByVal promptForTZ As Boolean = True)
        'Performs all the computations for adding the required timezones to the formregion
        'Displays the attendees and optional atendee's locations if they are resolved and have a location
        Dim attendee As Recipient
        'v1.3.4 I moved the tests for resolved and address into displaylocation to warn the user about attendees missing locations

        Try
            For Each attendee In currentAppointment.Recipients
                Dim currentLocation As Location

                ' Unresolved recipients are skipped without a warning. Resolved ones with no
                ' location are listed under the warning badge instead of getting a row.
                If attendee.Resolved Then
                    currentLocation = New Location(attendee)
                    If currentLocation.exist = False Then

                        'if the attendee's location can't be found, warn the user about his missing data 
                        WarnNoLocation(attendee)
                    Else

                        'only display the location if it is not already shown
                        If LocationDisplayed(currentLocation) = False Then DisplayLocation(currentLocation, promptForTZ)

                    End If
                End If
            Next
        Catch ex As System.Exception
            ShowError(ex.Message, ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Rows with a null Location are skipped, the first match wins, and "" means not found.
    ''' </summary>
    Public Shared Function LookupTZinTZmap(ByVal CityState As String) As String
        ' Looks up the timezone for the CityState in the TZMap and returns it if found.
        ' If not found an empty string is returned

        'v1.4.8 replaced the map array with the tzmap dataset "TZMap"

        Dim dvr As DataRow

        'v1.4.8 added dsTZMap

        For Each dvr In dsTZMap.Tables("TZMap").Rows
            If Not dvr.IsNull("Location") Then

                If dvr("Location") = CityState Then
                    ' A row with a null TimeZone returns "" here, which callers treat the same
                    ' as an unknown location.
                    Return dvr("TimeZone").ToString()
                End If
            End If

        Next

        Return ""

    End Function

    ' {Methods & Functions for Saving DataTable Settings}

    Public Shared Function DataXML() As DataSet

        'Creates the dataset from the saved TZMap file.
        'Works even if the file has never been saved before.

        'v1.4.8 Make it either read in the map if saved from the last run or set up an empty set in the appropriate tables

        Dim ds As New DataSet
        Dim file As System.IO.FileStream = Nothing
        Dim dt As DataTable

        Try

            ' LocalUserAppDataPath is built from the assembly's company, product and version,
            ' so each version reads its own TZMap.xml.
            Dim strName As String = (System.Windows.Forms.Application.LocalUserAppDataPath & "\TZMap.xml")

            If FileIO.FileSystem.FileExists(strName) Then
                file = New System.IO.FileStream(strName, IO.FileMode.Open)
                Dim readerSettings As New System.Xml.XmlReaderSettings()
                ' A file containing a DTD makes ReadXml throw; the catch reports it and the
                ' Finally still returns ds as far as it was filled.
                readerSettings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
                readerSettings.XmlResolver = Nothing
                ds.ReadXml(System.Xml.XmlReader.Create(file, readerSettings))

                'v1.9.0

                If Not TableExist(ds, "TZMap") Then
                    ds.Tables.Add("TZMap")
                End If

                If Not ds.Tables("TZMap").Columns.Contains("Location") Then
                    ds.Tables("TZMap").Columns.Add("Location")
                End If

                If Not ds.Tables("TZMap").Columns.Contains("TimeZone") Then
                    ds.Tables("TZMap").Columns.Add("TimeZone")
                End If


            Else
                'no tzmap is found to load, so add the table and the two columns and leave them empty
                dt = ds.Tables.Add("TZMap")
                dt.Columns.Add("Location")
                dt.Columns.Add("TimeZone")

            End If

        Catch ex As System.Exception
            ShowError(ex.Message, ex.StackTrace)
        Finally
            'v1.4.8 moved reading in the files
            If Not file Is Nothing Then file.Close()
            ' Assigned in Finally, so a dataset is returned even when reading fails.
            DataXML = ds
        End Try

    End Function

    Public Shared Sub SaveLocationsTimeZones(ByRef ds As DataSet)

        'This routine writes the list of locations and their timezones to the registry,
        'one numbered value per location, and then tries to remove any higher numbered entries left over from earlier saves.

        'v1.4.8 preserve zone structure

        Dim sLocTZKey As String = "HKEY_CURRENT_USER\Software\CydeRio\Locations"
        Dim pointer As Integer = 1 ' pointer is the pointer into the values in the location registry
        Dim failureToRead As Boolean

        Try
            ' Values are written as "1", "2", ... in table order, each a two-string array of
            ' Location and TimeZone, and overwrite any earlier value with the same number. A
            ' three-row map writes values 1 to 3, the numbering GetLocationsTimeZones reads
            ' back.
            For Each dvr As DataRow In ds.Tables("TZMap").Rows
                Dim sField(1) As String
                sField(0) = CStr(dvr.Item("Location"))
                sField(1) = CStr(dvr.Item("TimeZone"))
                My.Computer.Registry.SetValue(sLocTZKey, CStr(pointer), sField)
                pointer += 1
            Next

            'At this point check for successive number keys left over

            failureToRead = False
            While Not failureToRead
                Try

                    'v1.9.6
                    My.Computer.Registry.GetValue(sLocTZKey, CStr(pointer), "")
                    Dim s As String = "Software\CydeRio\Locations"

                    Using regKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(s, True)

                        ' Delete Registry Entries From gZoneMap
                        regKey.DeleteValue(CStr(pointer))
                    End Using
                Catch ex As System.Exception
                    'This is a non-error indicating that we are at the first unused number 
                    failureToRead = True
                End Try
                pointer += 1
            End While

        Catch ex As System.Exception
            ShowError(ex.Message, ex.StackTrace)
        End Try
    End Sub

    Public Shared Function GetLocationsTimeZones() As DataSet
        'reads the location timezone table out of the registry if it exists, otherwise returns empty dataset
        'v.1.8.6 removed the unused variable representing the dataset, we are going to return the dataset, not update it

        Dim bStopReadingRegistry As Boolean = False
        Dim ds As New DataSet
        Dim rTable As DataTable
        Dim sValue(1) As String
        Dim sLocTZKey As String = "HKEY_CURRENT_USER\Software\CydeRio\Locations"
        Dim pointer As Integer = 1 ' pointer is the pointer into the values in the location registry


        Try
            rTable = ds.Tables.Add("TZMap")
            rTable.Columns.Add("Location")
            rTable.Columns.Add("TimeZone")

            While Not bStopReadingRegistry
                Try

                    'v1.9.6
                    sValue = CType(My.Computer.Registry.GetValue(sLocTZKey, CStr(pointer), ""), String())

                    ' add this entry to the table 
                    ds.Tables("TZMap").Rows.Add(sValue)

                Catch ex As System.Exception
                    'The read failed which means the list of keys ended
                    bStopReadingRegistry = True
                End Try
                pointer += 1
            End While

        Catch ex As System.Exception
            ShowError(ex.Message, ex.StackTrace)

        Finally
            ' ds is returned even after an error, holding whatever rows were read before it.
            GetLocationsTimeZones = ds

        End Try
    End Function

    Public Shared Function TableExist(ByRef ds As DataSet, ByVal tableName As String) As Boolean
        ' this routine looks and sees if a table named 'tableName' is in the dataset 'ds' and if so, returns true

        TableExist = False

        For i As Integer = 0 To ds.Tables.Count - 1
            If ds.Tables(i).TableName = tableName Then
                TableExist = True
                Exit Function
            End If
        Next
    End Function

    Public Shared Sub ShowError(ByVal condition As String, ByVal stackTrace As String)
        ' tells the user over a dialog that the application has encountered an error
        Dim res As DialogResult

        Dim eDialog As New ErrorDialog

        res = eDialog.Show(condition, stackTrace)

        ' Only a Yes answer opens a prefilled report mail, shown modally for the user to send
        ' or discard. ShowError relies on cApp being set.
        If res = System.Windows.Forms.DialogResult.Yes Then
            ' use the application to create a new mail item
            Dim outMessage As MailItem = cApp.Application.CreateItem(OlItemType.olMailItem)
            ' set the To line for the mail
            outMessage.To = "error-reports@mail.example"

            outMessage.Subject = "Outlook 2007 DIT Error Report"

            outMessage.Body = My.Resources.reportErrorPreamble & vbCrLf & condition & vbCrLf & stackTrace

            outMessage.Display(True)

        End If

    End Sub

#Region "tbStatus.Click events"

    Private Sub tbStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbStatus.Click
        ' The menu opens at the badge's top-left corner.
        NoLocationAttendees.Show(tbStatus, 0, 0)
    End Sub

#End Region

#Region "bSetting.Click"
    Private Sub bSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bSetting.Click
        'Show settings dialog
        'v2.1.0

        Dim sOptions = New Options
        ' Only a true result from the options dialog rebuilds the map.
        If sOptions.ShowDialog Then
            'The mapfile may have been deleted or added to so lets pick it up
            ResetTZMap()
        End If
    End Sub
#End Region

#Region "dgvTimes Context Menu Events"
    Private Sub NoLocationAttendees_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles NoLocationAttendees.ItemClicked
        ' this is the context menu for the attendees without location
        'First retrieve the recipient object from the item clicked's tag attribute
        Dim attendee As Recipient = CType(e.ClickedItem.Tag, Recipient)

        ' Opens Outlook's details dialog for the attendee, so the missing location can be
        ' looked at.
        attendee.AddressEntry.Details()

    End Sub
#End Region

    Private Sub dgvTimes_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvTimes.EditingControlShowing
        'See this site - http://support.microsoft.com/kb/820540

        Dim combo As System.Windows.Forms.ComboBox = Nothing

        Try
            ' Other columns use a text editing control, so the cast fails here and leaves combo
            ' as Nothing; only the time zone combo box gets the handler.
            combo = CType(e.Control, System.Windows.Forms.ComboBox)
        Catch ex As System.Exception
            'v1.9.9
            Debug.Print(ex.Message)
        End Try

        If Not combo Is Nothing Then
            ' First remove the handler, just in case the control is re-used 
            ' Then to be safe add the handler
            ' Note: It is safe to try to remove a handle even if the handler is not currently attached 

            RemoveHandler combo.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
            ' Mono gives each edit a new combo, bound to the zone list's one position that the
            ' combos of earlier edits still follow and write into the current cell; a binding
            ' context of its own keeps this combo apart.
            combo.BindingContext = New BindingContext()
            ' Mono's combo cell leaves the first zone selected; start from the cell's own zone.
            combo.SelectedValue = dgvTimes.CurrentCell.Value
            AddHandler combo.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged

        End If

    End Sub

    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'v1.9.6
        ' This is the ComboBox selection change event - just commit the value for the appointment to change immediately

        Dim combo As ComboBox = CType(sender, ComboBox)
        ' A re-used combo is re-bound before EditingControlShowing: no zone is picked then.
        If combo.SelectedIndex < 0 Or combo.ValueMember = "" Then Exit Sub

        'Set the value of the Cell to the Selected Value
        dgvTimes.CurrentCell.Value = combo.SelectedValue
        ' Rearrange the different Times based on the new time zone
        HandleDateTimeChange()

    End Sub
End Class
