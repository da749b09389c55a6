' Part of the stand-in for Outlook (stubs/Host): reads an appointment file and builds the stand-in
' Outlook objects from it. Lines are "Key: value"; blank lines and lines starting with # are skipped.
'   Start: 2026-12-16 09:00          (local time)
'   End: 2026-12-16 10:30
'   Required: Name; Name             (attendees by name)
'   Optional: Name; Name
'   Exchange: Name | City | State | Country    (an Exchange user of the address book)
'   Contact: Name | City | State | Country     (an entry whose contact, in the default Contacts
'                                                 folder, holds the business address)
'   Entry: Name                                  (an entry with neither)
Imports System.Globalization
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class AppointmentFile
    Public Const CountryProperty As String = "http://schemas.microsoft.com/mapi/proptag/0x3A26001E"

    Public ReadOnly Application As New Outlook.Application()
    Public ReadOnly Appointment As New Outlook.AppointmentItem()
    Private ReadOnly _AddressBook As New Dictionary(Of String, Outlook.AddressEntry)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal lines As IEnumerable(Of String))
        Appointment.Application = Application
        Appointment.StartTimeZone = New Outlook.TimeZone With {.ID = TimeZoneInfo.Local.Id, .Name = TimeZoneInfo.Local.StandardName}
        For Each line As String In lines
            line = line.Trim()
            If line = "" OrElse line.StartsWith("#") Then Continue For
            Dim colon As Integer = line.IndexOf(":"c)
            If colon < 0 Then Throw New FormatException("Not a ""Key: value"" line: " & line)
            Dim key As String = line.Substring(0, colon).Trim()
            Dim value As String = line.Substring(colon + 1).Trim()
            Select Case key
                Case "Start"
                    Appointment.Start = Date.Parse(value, CultureInfo.InvariantCulture)
                Case "End"
                    Appointment.End = Date.Parse(value, CultureInfo.InvariantCulture)
                Case "Required"
                    Appointment.RequiredAttendees = value
                Case "Optional"
                    Appointment.OptionalAttendees = value
                Case "Exchange", "Contact", "Entry"
                    AddEntry(key, (value & "|||").Split("|"c).Select(Function(f) f.Trim()).ToArray())
                Case Else
                    Throw New FormatException("Unknown key: " & line)
            End Select
        Next
        ResolveRecipients(Appointment.RequiredAttendees, Appointment.OptionalAttendees)
    End Sub

    Private Sub AddEntry(ByVal kind As String, ByVal fields() As String)
        Dim entry As New Outlook.AddressEntry With {.Name = fields(0)}
        If kind = "Exchange" Then
            entry.ExchangeUser = New Outlook.ExchangeUser With {.City = fields(1), .StateOrProvince = fields(2)}
            ' An entry without a country lacks the property.
            If fields(3) <> "" Then entry.ExchangeUser.PropertyAccessor.SetProperty(CountryProperty, fields(3))
        ElseIf kind = "Contact" Then
            entry.Contact = New Outlook.ContactItem With {.FullName = fields(0), .BusinessAddressCity = fields(1), .BusinessAddressState = fields(2), .BusinessAddressCountry = fields(3)}
            Application.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).Items.Add(entry.Contact)
        End If
        _AddressBook(entry.Name) = entry
    End Sub

    ''' <summary>
    ''' Outlook's resolution of the attendees' names against the address book: a name that isn't in
    ''' it gives an unresolved recipient.
    ''' </summary>
    Public Sub ResolveRecipients(ByVal requiredAttendees As String, ByVal optionalAttendees As String)
        Appointment.Recipients.Clear()
        For Each name As String In (requiredAttendees & ";" & optionalAttendees).Split(";"c)
            name = name.Trim()
            If name = "" Then Continue For
            Dim entry As Outlook.AddressEntry = Nothing
            _AddressBook.TryGetValue(name, entry)
            Appointment.Recipients.Add(New Outlook.Recipient With {.Application = Application, .Name = name, .AddressEntry = entry, .Resolved = entry IsNot Nothing, .EntryID = name})
        Next
    End Sub
End Class
