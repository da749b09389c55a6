' Shows, on an Outlook appointment, a 24-row grid of hours that starts at 7:00 on the
' appointment's start date. Each hour appears in the appointment's start time zone and in every
' zone listed in the InternationalTimes region of the same inspector. The factory's initializing
' handler stores the appointment in a shared field, and the showing handler copies that field into
' currentAppointment before ShowTZMatrix runs, so initializing must come first. ShowTZMatrix
' rebuilds the columns through AddAppointmentTimeZoneColumns, which adds a titled column and a
' blank partner for each zone and then calls PrepareSpanValue. The column Tags set there drive
' CellPainting, which draws each pair under one merged header.
Imports Microsoft.Office.Interop


Partial Public Class TimeZonesPage
    ''' <summary>
    ''' Shared by every page instance. It holds the item from the most recent
    ''' FormRegionInitializing, and the showing handler reads it from there.
    ''' </summary>
    Private Shared WithEvents cApp As Outlook.AppointmentItem

    ''' <summary>
    ''' The appointment this page draws. ShowTZMatrix and AddAppointmentTimeZoneColumns read its
    ''' Start and StartTimeZone, so it must be set before either runs.
    ''' </summary>
    Friend WithEvents currentAppointment As Outlook.AppointmentItem

    Public Sub New(ByVal formRegion As Outlook.FormRegion)
        MyBase.New(formRegion)
        Me.InitializeComponent()
    End Sub

    Private Sub TimeZonesPage_FormRegionShowing(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.FormRegionShowing
        currentAppointment = cApp

        dgvTZMatrix.Enabled = True
        dgvTZMatrix.CurrentCell = Nothing
        dgvTZMatrix.RowHeadersVisible = False
        dgvTZMatrix.AllowUserToOrderColumns = False
        dgvTZMatrix.AllowUserToResizeColumns = False
        dgvTZMatrix.AllowUserToResizeRows = False
        dgvTZMatrix.AllowUserToAddRows = False
        dgvTZMatrix.AllowUserToDeleteRows = False
        dgvTZMatrix.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' A transparent selection background keeps each cell's own colour on the hovered row, so
        ' only the configured font colour marks it.
        dgvTZMatrix.DefaultCellStyle.SelectionBackColor = Color.Transparent
        dgvTZMatrix.DefaultCellStyle.SelectionForeColor = My.Settings.selectedRowFontColor
        dgvTZMatrix.ShowCellToolTips = False

        ShowTZMatrix()

    End Sub

    Private Sub TimeZonesPage_FormRegionClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.FormRegionClosed

    End Sub

    ''' <summary>
    ''' Builds 24 hourly rows, one per local hour from 7:00, and fills each titled column with that
    ''' hour in the column's zone. Cells inside 7 am to 6 pm in that zone get the work-hours
    ''' background. The grid is rebuilt rather than appended to, because
    ''' AddAppointmentTimeZoneColumns clears the columns first.
    ''' </summary>
    Public Sub ShowTZMatrix()

        AddAppointmentTimeZoneColumns()

        For j As Integer = 0 To dgvTZMatrix.Columns.Count - 1
            dgvTZMatrix.Columns(j).SortMode = DataGridViewColumnSortMode.NotSortable
            dgvTZMatrix.Columns(j).Width = 60
        Next

        ' Indexed by column. Index j holds the day text for a zone column, and j + 1 holds the
        ' hour text for its blank partner.
        Dim rowVals(dgvTZMatrix.Columns.Count * 2) As String
        Dim startTime As Date = currentAppointment.Start
        ' The grid always starts at 7:00 on the appointment's start date, whatever the
        ' appointment's start hour is.
        Dim currentDateTime As New Date(startTime.Year, startTime.Month, startTime.Day, 7, 0, 0)
        Dim localCurrentDateTime As Date
        Dim workHoursStart As New Date(startTime.Year, startTime.Month, startTime.Day, 7, 0, 0)
        Dim workHoursEnd As New Date(startTime.Year, startTime.Month, startTime.Day, 18, 0, 0)
        ' One background colour per column for the row being built. It is filled in pairs, like
        ' rowVals.
        Dim currentBackColor(dgvTZMatrix.Columns.Count) As System.Drawing.Color


        Try
            For i As Integer = 1 To 24

                For j As Integer = 0 To dgvTZMatrix.Columns.Count - 1

                    localCurrentDateTime = currentDateTime
                    ' Blank partner columns have an empty header, so only titled columns are
                    ' converted. Each one fills its partner too.
                    If dgvTZMatrix.Columns(j).HeaderText <> "" Then
                        ' The column Name holds a system time zone ID. For example, a local 7:00
                        ' in a zone three hours ahead becomes 10:00.
                        localCurrentDateTime = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(localCurrentDateTime, dgvTZMatrix.Columns(j).Name)
                        workHoursStart = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(localCurrentDateTime, dgvTZMatrix.Columns(j).Name)
                        ' The work-hours bounds are 7 am and 6 pm on the converted date, not on
                        ' the local date.
                        workHoursStart = DateTime.Parse(localCurrentDateTime.ToString(System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern) + " 7:00 am")

                        workHoursEnd = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(localCurrentDateTime, dgvTZMatrix.Columns(j).Name)
                        workHoursEnd = DateTime.Parse(localCurrentDateTime.ToString(System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern) + " 6:00 pm")

                        ' The test is inclusive at both ends. So a zone showing 06 PM still counts
                        ' as work hours, and 07 PM does not.
                        If DateTime.Compare(localCurrentDateTime, workHoursStart) >= 0 And DateTime.Compare(localCurrentDateTime, workHoursEnd) <= 0 Then
                            currentBackColor(j) = My.Settings.workHoursBackgroundColor
                            currentBackColor(j + 1) = My.Settings.workHoursBackgroundColor
                        Else
                            currentBackColor(j) = Color.White
                            currentBackColor(j + 1) = Color.White
                        End If

                        rowVals(j) = localCurrentDateTime.ToString("ddd")
                        ' The "hh tt" format gives text such as "10 AM". The day abbreviation goes
                        ' in the zone column and the hour goes in its partner.
                        rowVals(j + 1) = localCurrentDateTime.ToString("hh tt")

                        ' The 12 o'clock hours are renamed so that the styling loop below can find
                        ' them by value and colour them separately.
                        If rowVals(j + 1) = "12 PM" Then
                            rowVals(j + 1) = "noon"
                        End If
                        If rowVals(j + 1) = "12 AM" Then
                            rowVals(j + 1) = "midnight"
                        End If
                    End If
                Next

                ' One row per local hour. Taking 4 pixels off each row keeps all 24 rows compact.
                Dim newRow As Integer = dgvTZMatrix.Rows.Add(rowVals)
                dgvTZMatrix.Rows(newRow).Height = dgvTZMatrix.Rows(newRow).Height - 4

                For j As Integer = 0 To dgvTZMatrix.Columns.Count - 1
                    dgvTZMatrix.Rows(newRow).Cells(j).Style.BackColor = currentBackColor(j)
                    dgvTZMatrix.Rows(newRow).Cells(j).Style.ForeColor = My.Settings.workHoursFontColor

                    ' A noon or midnight cell overrides the work-hours colours set just above.
                    ' Both cases use the same noon colours.
                    If dgvTZMatrix.Rows(newRow).Cells(j).Value = "noon" Then
                        dgvTZMatrix.Rows(newRow).Cells(j).Style.ForeColor = My.Settings.noonFontColor
                        dgvTZMatrix.Rows(newRow).Cells(j).Style.BackColor = My.Settings.noonBackgroundColor
                    End If
                    If dgvTZMatrix.Rows(newRow).Cells(j).Value = "midnight" Then
                        dgvTZMatrix.Rows(newRow).Cells(j).Style.ForeColor = My.Settings.noonFontColor
                        dgvTZMatrix.Rows(newRow).Cells(j).Style.BackColor = My.Settings.noonBackgroundColor
                    End If
                Next

                ' Over 24 passes this reaches 6:00 the next morning in local time.
                currentDateTime = DateAdd(DateInterval.Hour, 1, currentDateTime)

            Next
            ' Rows.Add can leave a row selected. Clearing the selection lets the hover highlight
            ' start from nothing.
            dgvTZMatrix.ClearSelection()

        Catch ex As Exception
            ' Any failure is reported through InternationalTimes.ShowError. Rows added before the
            ' failure stay in the grid.
            InternationalTimes.ShowError(ex.Message, ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Clears the grid and lays out column pairs: the appointment's start zone first, then one pair
    ''' per row of the InternationalTimes grid. Each titled column has Tag 2 and each blank partner
    ''' has Tag 1 until PrepareSpanValue runs.
    ''' </summary>
    Public Sub AddAppointmentTimeZoneColumns()
        Dim columnIndex As Integer
        ' The page reads the location list from the form regions of its own inspector, so that
        ' inspector must also carry the InternationalTimes region.
        Dim regions As WindowFormRegionCollection = Globals.FormRegions(Me.OutlookFormRegion.Inspector)

        'Prepare Column for Appointment TimeZone
        dgvTZMatrix.Columns.Clear()
        ' The Name is the zone ID that ShowTZMatrix converts into, and the header is the zone's
        ' display name.
        columnIndex = dgvTZMatrix.Columns.Add(currentAppointment.StartTimeZone.ID, currentAppointment.StartTimeZone.Name)
        ' A Tag of 2 means this header spans itself and the next column.
        dgvTZMatrix.Columns(columnIndex).Tag = 2
        columnIndex = dgvTZMatrix.Columns.Add("", "")
        dgvTZMatrix.Columns(columnIndex).Tag = 1

        ' The header and background colours are taken from the InternationalTimes shared theme
        ' values so that both regions match.
        With regions.InternationalTimes.dgvTimes

            dgvTZMatrix.ColumnHeadersDefaultCellStyle.BackColor = InternationalTimes._ThemeHeaderCellBackgroundColor
            dgvTZMatrix.BackgroundColor = InternationalTimes._ThemePageBackgroundColor


            Dim rowVals(.Rows.Count) As String

            Try

                For index As Integer = 0 To .Rows.Count - 1
                    ' The other form region on this page's inspector must supply cells named
                    ' dgvTimeZone, holding a system zone ID, and dgvLocation, which becomes the
                    ' header.
                    columnIndex = dgvTZMatrix.Columns.Add(.Rows(index).Cells("dgvTimeZone").Value, .Rows(index).Cells("dgvLocation").Value)
                    ' A failure partway through leaves the pairs added so far in place. Spans are
                    ' still prepared below.
                    dgvTZMatrix.Columns(columnIndex).Tag = 2
                    columnIndex = dgvTZMatrix.Columns.Add("", "")
                    dgvTZMatrix.Columns(columnIndex).Tag = 1
                Next

            Catch ex As Exception
                InternationalTimes.ShowError(ex.Message, ex.StackTrace)
            End Try

            ' This must run after every column exists, because it reads each Tag to mark the
            ' covered columns.
            PrepareSpanValue()

        End With

    End Sub

    ''' <summary>
    ''' The matrix is rebuilt each time the page gains focus, which picks up any change in the
    ''' InternationalTimes list.
    ''' </summary>
    Private Sub TimeZonesPage_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ShowTZMatrix()
    End Sub

    Private Sub dgvTZMatrix_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTZMatrix.CellMouseEnter
        'Highlight entire line
        dgvTZMatrix.ClearSelection()
        ' A row index of -1 is the header, so hovering a header leaves no row selected.
        If e.RowIndex >= 0 Then
            dgvTZMatrix.Rows(e.RowIndex).Selected = True
        End If

    End Sub

    ''' <summary>
    ''' For each column with Tag n &gt; 1, sets the Tag of the next n - 1 columns to -1. With the
    ''' pairs built here, every blank partner ends up at -1. Marked columns are not expanded,
    ''' because -1 is never greater than 1.
    ''' </summary>
    Public Sub PrepareSpanValue()
        ' mark the columns covered by a spanning header.

        For Each c As DataGridViewColumn In dgvTZMatrix.Columns
            If c.Tag > 1 Then
                For spanInd = 1 To c.Tag - 1
                    dgvTZMatrix.Columns.Item(c.Index + spanInd).tag = -1
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Only header cells are custom painted. A Tag above 1 draws a merged header over that many
    ''' columns, a Tag below 0 draws nothing, and all other cells paint normally.
    ''' </summary>
    Private Sub dgvTZMatrix_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) _
    Handles dgvTZMatrix.CellPainting

        ' paint header
        If e.RowIndex = -1 Then
            If dgvTZMatrix.Columns(e.ColumnIndex).Tag > 1 Then
                dgvTZMatrix.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Raised
                Dim width_for_more_than_1 As Integer = 0
                Dim rect As System.Drawing.Rectangle = dgvTZMatrix.GetCellDisplayRectangle(e.ColumnIndex, -1, True)
                Dim spanInd As Integer
                ' Adds the visible widths of the covered columns. Two 60-pixel columns give a
                ' rectangle 121 wide after the adjustment below, starting one pixel further left.
                For spanInd = 2 To CType(dgvTZMatrix.Columns(e.ColumnIndex).Tag, Integer)
                    width_for_more_than_1 += dgvTZMatrix.GetCellDisplayRectangle(e.ColumnIndex + (spanInd - 1), -1, True).Width
                Next

                ' Widening by one pixel and moving left by one covers the gap between adjacent
                ' header cells.
                rect.X -= 1
                rect.Width += (width_for_more_than_1 + 1)
                Dim backBrush As New SolidBrush(dgvTZMatrix.ColumnHeadersDefaultCellStyle.BackColor)
                e.Graphics.FillRectangle(backBrush, rect)
                backBrush.Dispose()
                ' Passing False gives a raised bevel, with light edges on the top and left.
                DrawBorder(e.Graphics, rect, System.Windows.Forms.BorderStyle.Fixed3D, False)

                ' draw header text manually.
                Dim sf As New StringFormat
                Dim textBrush As New SolidBrush(dgvTZMatrix.ColumnHeadersDefaultCellStyle.ForeColor)
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                e.Graphics.DrawString(dgvTZMatrix.Columns(e.ColumnIndex).HeaderText, _
                                    dgvTZMatrix.ColumnHeadersDefaultCellStyle.Font, _
                                    textBrush, _
                                    rect, _
                                    sf)
                textBrush.Dispose()
                sf.Dispose()

                ' Setting Handled stops the default header painting from drawing over the merged
                ' header.
                e.Handled = True
            ElseIf dgvTZMatrix.Columns(e.ColumnIndex).Tag < 0 Then
                ' A covered column paints nothing, so the merged header drawn from the column to
                ' its left is not overwritten.
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a border inside rect. The 3D style uses a two-pixel bevel: the outer ring uses colours
    ''' 0 and 2, and the inner ring, inset by one pixel, uses colours 1 and 3.
    ''' </summary>
    Private Sub DrawBorder(ByVal gr As Graphics, ByVal rect As Rectangle, ByVal border_style As System.Windows.Forms.BorderStyle, Optional ByVal sunken As Boolean = True)
        Dim cols() As System.Drawing.Color
        Dim borderPen As Pen
        Select Case border_style
            Case System.Windows.Forms.BorderStyle.None
                ' Do nothing.
            Case System.Windows.Forms.BorderStyle.FixedSingle
                ' Shrinking by one keeps the right and bottom lines inside rect, because
                ' DrawRectangle draws one pixel beyond the given width and height.
                rect.Width -= 1
                rect.Height -= 1
                gr.DrawRectangle(Pens.Black, rect)
            Case System.Windows.Forms.BorderStyle.Fixed3D
                ' Load our default colors.
                If sunken Then
                    cols = New System.Drawing.Color() {SystemColors.ControlDark, SystemColors.ControlDarkDark, SystemColors.ControlLightLight, SystemColors.ControlLight}
                Else
                    ' The raised order puts the light colours on the top and left edges and the
                    ' dark colours on the bottom and right edges. The sunken order reverses this.
                    cols = New System.Drawing.Color() {SystemColors.ControlLightLight, SystemColors.ControlLight, SystemColors.ControlDark, SystemColors.ControlDarkDark}
                End If

                ' Outer left and top edges.
                borderPen = New Pen(cols(0))
                gr.DrawLine(borderPen, rect.X, rect.Y + rect.Height - 1, rect.X, rect.Y)
                gr.DrawLine(borderPen, rect.X, rect.Y, rect.X + rect.Width - 1, rect.Y)
                borderPen.Dispose()

                ' Inner left and top edges.
                borderPen = New Pen(cols(1))
                gr.DrawLine(borderPen, rect.X + 1, rect.Y + rect.Height - 2, rect.X + 1, rect.Y + 1)
                gr.DrawLine(borderPen, rect.X + 1, rect.Y + 1, rect.X + rect.Width - 2, rect.Y + 1)
                borderPen.Dispose()

                ' Outer bottom and right edges.
                borderPen = New Pen(cols(2))
                gr.DrawLine(borderPen, rect.X, rect.Y + rect.Height - 1, rect.X + rect.Width - 1, rect.Y + rect.Height - 1)
                gr.DrawLine(borderPen, rect.X + rect.Width - 1, rect.Y + rect.Height - 1, rect.X + rect.Width - 1, rect.Y)
                borderPen.Dispose()

                ' Inner bottom and right edges.
                borderPen = New Pen(cols(3))
                gr.DrawLine(borderPen, rect.X + 1, rect.Y + rect.Height - 2, rect.X + rect.Width - 2, rect.Y + rect.Height - 2)
                gr.DrawLine(borderPen, rect.X + rect.Width - 2, rect.Y + rect.Height - 2, rect.X + rect.Width - 2, rect.Y + 1)
                borderPen.Dispose()
        End Select
    End Sub

    <Microsoft.Office.Tools.Outlook.FormRegionNameAttribute("CydeRio.TimeZonesPage"), _
    Microsoft.Office.Tools.Outlook.FormRegionMessageClassAttribute("IPM.Appointment")> _
    Partial Public Class TimeZonesPageFactory

        Private Sub TimeZonesPageFactory_FormRegionInitializing(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Outlook.FormRegionInitializingEventArgs) Handles Me.FormRegionInitializing
            ' This runs before the page's FormRegionShowing, which reads the value stored here.
            ' The message class attribute limits this region to appointment items.
            TimeZonesPage.cApp = CType(e.OutlookItem, Outlook.AppointmentItem)
        End Sub

    End Class

End Class
