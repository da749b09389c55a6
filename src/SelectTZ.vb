Imports Microsoft.Office.Interop

Public Class SelectTZ

    ' webservice URLs WebServiceURL Table.

    Private _dtAvailableTimeZones As DataTable
    Private _result As String = ""

    ''' <summary>
    ''' Stores the lookup inputs in fields and starts a 5 ms timer before showing the form modally,
    ''' so the slow web lookups in Timer1_Tick run only after the dialog is on screen. The call
    ''' blocks until the form closes and returns _result, which only the OK button sets, so
    ''' cancelling or closing the window yields an empty string on a fresh form.
    ''' </summary>
    Public Overloads Function ShowDialog(ByRef dtAvailableTimeZones As DataTable, ByVal city As String, ByVal state As String, ByVal country As String, ByRef oApp As Outlook.Application) As String

        LogToStatusLog("Lookign up:" & city & "," & state & "," & country)

        _city = city
        _state = state
        _country = country
        _oApp = oApp

        _dtAvailableTimeZones = dtAvailableTimeZones

        Timer1.Enabled = True
        Timer1.Interval = 5
        Me.Text = "Getting Time Zones"
        Me.Cursor = Cursors.WaitCursor
        lbTimeZones.Items.Add("Please wait... filtering time zones")
        Me.Refresh()
        Me.ShowDialog()


        Return _result

    End Function

    ''' <summary>
    ''' _result is filled before Close so the blocked ShowDialog call can return the chosen
    ''' ValueName.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        _result = GetSelection()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared so that the shared ShowError can reach it. It holds whichever Outlook application was
    ''' passed to the most recent ShowDialog call.
    ''' </summary>
    Private Shared _oApp As Outlook.Application

    ''' <summary>
    ''' Linear scan that returns the ValueName of the first row whose DisplayName equals the given
    ''' text. It skips rows with a null DisplayName and returns "" when nothing matches.
    ''' </summary>
    Public Function LookupTZIDFromDisplayTZ(ByVal displayTZ As String) As String

        Dim dr As DataRow
        Dim ValueName As String = ""

        For Each dr In _dtAvailableTimeZones.Rows
            If Not dr.IsNull("DisplayName") Then
                If dr("DisplayName") = displayTZ Then
                    ValueName = dr("ValueName").ToString
                    Exit For
                End If
            End If
        Next

        Return ValueName

    End Function

    ''' <summary>
    ''' Gives priority to the list box. When nothing is selected there, SelectedItem is Nothing,
    ''' which VB compares as equal to "", so the drop-down selection is used instead. A selected
    ''' guidance message such as "Location could not be found." matches no row and gives "".
    ''' </summary>
    Public Function GetSelection() As String

        ' returns substitution string to prepare

        Dim selection As String = lbTimeZones.SelectedItem
        Dim theTZID As String = ""
        If selection <> "" Then

            For Each dr As DataRow In _dtAvailableTimeZones.Rows
                If dr("DisplayName") = selection Then
                    theTZID = CStr(dr("ValueName"))
                    Exit For
                End If
            Next
        Else
            theTZID = LookupTZIDFromDisplayTZ(cbTimeZones.SelectedItem)
        End If

        Return theTZID
    End Function

    ''' <summary>
    ''' The list box gets only rows whose numeric offset equals the given offset, so "-5" and "-5.0"
    ''' both match a row with offset -5. Every row is added to the combo box regardless. A
    ''' non-numeric offset makes Decimal.Parse throw, and the exception reaches the catch in
    ''' Timer1_Tick.
    ''' </summary>
    Public Sub PopulateListBox(ByVal offset As String)
        Dim dr As DataRow
        For Each dr In _dtAvailableTimeZones.Rows
            If Decimal.Parse(dr("offset").ToString) = Decimal.Parse(offset) Then
                lbTimeZones.Items.Add(dr("DisplayName"))
            End If
            cbTimeZones.Items.Add(dr("DisplayName"))
        Next
    End Sub




    ''' <summary>
    ''' Returns the raw text of the first KML coordinates element, which is longitude first. All
    ''' failures are logged and yield "", so callers test the split length rather than catching
    ''' exceptions.
    ''' </summary>
    Public Function GoogleGetLatLong(ByVal city As String, ByVal state As String, ByVal country As String) As String

        Dim theUrl As String

        Dim xmlDoc As New Xml.XmlDocument

        Dim latLon As String
        latLon = ""
        Dim xmlnsManager As Xml.XmlNamespaceManager
        Try

            ' EscapeDataString encodes the commas and spaces in the combined location so the query
            ' stays a single parameter.
            theUrl = String.Format("http://maps.google.com/maps/geo?q={0}&output=xml&key={1}", Uri.EscapeDataString(city & "," & state & "," & country), "YOUR_GOOGLE_MAPS_API_KEY")
            LogToStatusLog(theUrl)

            ' Get the latitude/Longitude based on the city state and country.
            Dim req As System.Net.WebRequest
            req = Net.WebRequest.Create(theUrl)
            req.Proxy = Net.WebRequest.DefaultWebProxy
            req.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
            ' The setting is in seconds, and WebRequest.Timeout takes milliseconds.
            req.Timeout = My.Settings.webServiceTimeOut * 1000

            Dim res As System.Net.WebResponse = req.GetResponse()
            Dim sr As New IO.StreamReader(res.GetResponseStream)
            Dim xtr As New Xml.XmlTextReader(sr)
            ' With both resolvers cleared, the parser does not fetch DTDs or entities that the
            ' response refers to.
            xtr.XmlResolver = Nothing
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(xtr)
            res.Close()

            ' Use these two lines if the xml has a namespace defined
            xmlnsManager = New Xml.XmlNamespaceManager(xmlDoc.NameTable)
            ' The prefix "a" must match the one used in the XPath below, or the namespaced
            ' coordinates element would not be found.
            xmlnsManager.AddNamespace("a", "http://earth.google.com/kml/2.0")

            LogToStatusLog(xmlDoc.InnerXml)

            Dim lat_lon As Xml.XmlNode
            Try
                ' with the namespace
                lat_lon = xmlDoc.SelectSingleNode("//a:coordinates", xmlnsManager)
                ' If the element is missing, SelectSingleNode returns Nothing and InnerXml throws,
                ' so latLon stays "".
                latLon = lat_lon.InnerXml
                LogToStatusLog(lat_lon.InnerXml)
            Catch ex As Exception
                LogToStatusLog(ex.Message)
                Exit Try
            End Try

        Catch ex As Exception
            LogToStatusLog(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        Return latLon

    End Function


    ''' <summary>
    ''' Tries each row of the TZWebService table in order and stops at the first response from which
    ''' an offset can be read. Returns that offset text, or "" if every service fails.
    ''' </summary>
    Public Function GetTimeZoneFromLatLong(ByVal lat As Decimal, ByVal lon As Decimal) As String

        Dim tzWebServiceIndex As Integer
        Dim timeZoneWebServiceUrls As String() = {"http://www.earthtools.org/timezone/{0}/{1}", "http://ws.geonames.org/timezone?lat={0}&lng={1}"}
        Dim timeZoneWebServiceXPath As String() = {"//timezone/offset", "//geonames/timezone/gmtOffset"}


        ' Get the time zone of this location based on the latitutde/longitude. 
        Dim wsTZ As String
        ' Parse result for timezone.
        Dim tz As String = ""

        Dim xmlDoc As New Xml.XmlDocument

        Try

            ' tzWebServiceIndex counts the rows visited, so row n is paired with XPath entry n.
            ' The table's row order must therefore match the XPath array.
            For Each dr As DataRow In ThisAddIn.dsWebServices.Tables("TZWebService").Rows

                wsTZ = String.Format(CStr(dr("WebServiceFormatString")), lat, lon)
                LogToStatusLog(wsTZ)

                ' Example url: http://ws.geonames.org/timezone?lat=37.3751&lng=-77.7493

                ' Get the time zone of this location based on the latitutde/longitude. 
                Dim req As System.Net.WebRequest = Net.WebRequest.Create(wsTZ)
                req.Proxy = Net.WebRequest.DefaultWebProxy
                req.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
                req.Timeout = My.Settings.webServiceTimeOut * 1000

                Try
                    Dim res As System.Net.WebResponse = req.GetResponse()
                    Dim sr As New IO.StreamReader(res.GetResponseStream)
                    Dim xtr As New Xml.XmlTextReader(sr)
                    xtr.XmlResolver = Nothing
                    xmlDoc.XmlResolver = Nothing
                    ' Load replaces whatever the shared xmlDoc held from the previous service.
                    xmlDoc.Load(xtr)
                    res.Close()

                    Try
                        tz = xmlDoc.SelectSingleNode(timeZoneWebServiceXPath(tzWebServiceIndex)).InnerXml
                        LogToStatusLog(xmlDoc.InnerXml)
                        LogToStatusLog("TZ:" & tz.ToString)
                        ' Exit For is reached only after the XPath read succeeds. A missing node
                        ' throws first, and the loop moves on to the next service.
                        Exit For
                    Catch ex As Exception
                        LogToStatusLog(ex.Message & vbCrLf & ex.StackTrace)
                    End Try
                Catch ex As Exception
                    LogToStatusLog(ex.Message)
                    ' UBound is 1 here, so the message is logged only after a failure of the first
                    ' service.
                    If tzWebServiceIndex < UBound(timeZoneWebServiceUrls) Then
                        LogToStatusLog("Trying next time zone webservice.")
                    End If
                End Try
                tzWebServiceIndex += 1
            Next

        Catch ex As Exception
            LogToStatusLog(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        Return tz
    End Function

    Private Sub cbTimeZones_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTimeZones.SelectedValueChanged
        ' Clearing the list selection makes GetSelection fall back to the drop-down the user just
        ' chose from.
        lbTimeZones.ClearSelected()
    End Sub

    Public Sub LogToStatusLog(ByVal message As String)
        ' Rewrites the whole text box each time and prefixes each message with the local time.
        statusBox.Text = statusBox.Text & Now.ToLongTimeString & " : " & message & vbCrLf
    End Sub

    Private _city As String
    Private _state As String
    Private _country As String

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Try
            ' The timer is disabled first so the lookup runs only once per dialog.
            Timer1.Enabled = False

            Me.Refresh()

            LogToStatusLog("Get Lat Long")

            Dim lat, lon As String
            Dim latLon As String

            latLon = GoogleGetLatLong(_city, _state, _country)


            ' Separate lat and long.
            Dim ll() As String = Split(latLon, ",")

            Dim tz As String

            ' Requires at least three comma-separated parts. For example, "-77.7493,37.3751,0"
            ' splits into three parts with UBound 2, giving lat 37.3751 and lon -77.7493. A result
            ' of "" yields one part and takes the "not found" branch.
            If UBound(ll) > 1 Then
                LogToStatusLog("Get Time Zone")

                lat = ll(1) ' web services goes back lon,lat order convert to lat,lon
                lon = ll(0)

                'Determine the time zone for this location based on the latitutde/longitude. 
                tz = GetTimeZoneFromLatLong(lat, lon)

                lbTimeZones.Items.Clear()
                If tz <> "" Then
                    PopulateListBox(tz)
                Else
                    lbTimeZones.Items.Clear()
                    lbTimeZones.Items.Add("Problem gettnig timezone from lat/long of location.")
                    lbTimeZones.Items.Add("Select time zone from drop down list below.")
                    ' The drop-down still receives every time zone here, so the user can pick
                    ' manually.
                    PopulateListBox(99)
                End If
            Else
                lbTimeZones.Items.Clear()
                lbTimeZones.Items.Add("Location could not be found.")
                lbTimeZones.Items.Add("Select time zone from drop down list below.")
                PopulateListBox(99) ' list all
            End If

            ' Skipped if anything above throws, leaving the wait cursor and title in place while
            ' the error dialog is shown.
            Me.Cursor = Cursors.Default
            Me.Text = _city & ", " & _state & ", " & _country

        Catch ex As Exception
            ShowError(ex.Message, ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Shared so it can be called without a form instance. If the user answers Yes, it builds an
    ''' Outlook mail containing the resource preamble, the condition and the stack trace, and
    ''' Display(True) opens it modally. It uses the Outlook application from the last ShowDialog
    ''' call.
    ''' </summary>
    Public Shared Sub ShowError(ByVal condition As String, ByVal stackTrace As String)
        Dim dialog As New ErrorDialog()

        If dialog.Show(condition, stackTrace) = Windows.Forms.DialogResult.Yes Then
            Dim errMail As Outlook.MailItem = _oApp.CreateItem(Outlook.OlItemType.olMailItem)
            errMail.To = "error-reports@support.example"
            errMail.Subject = "Outlook 2007 DIT Error Report"
            errMail.Body = My.Resources.reportErrorPreamble & vbCrLf & condition & vbCrLf & stackTrace
            errMail.Display(True)
        End If

    End Sub


    ''' <summary>
    ''' The form height ends 75 pixels below whichever control is the last visible one: the status
    ''' log when shown, otherwise the combo box.
    ''' </summary>
    Private Sub SelectTZ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        statusBox.Visible = showLog.Checked
        If showLog.Checked Then
            Me.Height = statusBox.Location.Y + statusBox.Height + 75
        Else
            Me.Height = cbTimeZones.Location.Y + cbTimeZones.Height + 75
        End If

    End Sub

    ''' <summary>
    ''' Uses the same sizing as SelectTZ_Load so that toggling the log resizes the open form.
    ''' </summary>
    Private Sub showLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles showLog.Click
        statusBox.Visible = showLog.Checked
        If showLog.Checked Then
            Me.Height = statusBox.Location.Y + statusBox.Height + 75
        Else
            Me.Height = cbTimeZones.Location.Y + cbTimeZones.Height + 75
        End If

    End Sub
End Class
