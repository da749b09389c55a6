Imports Microsoft.Office.Interop
Imports OutlookHost
Imports ShowInternationalTimes

''' <summary>
''' Tests of how a Location is built from an appointment recipient and how its contact is found.
''' </summary>
Public Class LocationTests
    Inherits HostTest

    ''' <summary>
    ''' Builds an appointment file without opening a window, so there is no window for the base
    ''' class to close.
    ''' </summary>
    Private Shared Function Attendees(ByVal ParamArray lines() As String) As AppointmentFile
        Return New AppointmentFile({"Start: 2026-12-16 09:00", "End: 2026-12-16 10:30"}.Concat(lines))
    End Function

    <Fact()> _
    Public Sub LocationComesFromTheExchangeUserElseFromTheContact()
        Dim file = Attendees("Required: Anna Weber; Maria Lopez; Paul Martin; Lee Wong",
                             "Exchange: Anna Weber | Berlin | Berlin | Germany",
                             "Contact: Maria Lopez | Sao Paulo | SP | Brazil",
                             "Exchange: Paul Martin | Paris | |",
                             "Entry: Lee Wong")
        ' One Location is made per recipient, in recipient order.
        Dim locations = file.Appointment.Recipients.Select(Function(r) New Location(r)).ToList()

        ' The key joins city, state and country with ", " even when parts are empty, which gives
        ' "Paris, , ". A recipient with no location gives an empty key.
        Assert.Equal({"Berlin, Berlin, Germany", "Sao Paulo, SP, Brazil", "Paris, , ", ""}, locations.Select(Function(l) l.key))
        ' exist is False only for the recipient without an Exchange user or a contact.
        Assert.Equal({True, True, True, False}, locations.Select(Function(l) l.exist))
    End Sub

    <Fact()> _
    Public Sub AttendeesContactIsFoundByFullNameSkippingOtherItems()
        Dim file = Attendees("Required: Maria Lopez; Tom Becker; Lee Wong",
                             "Contact: Maria Lopez | Sao Paulo | SP | Brazil",
                             "Entry: Tom Becker", "Entry: Lee Wong")
        ' The contacts folder gets a mail item, which the search must skip, and a contact that has
        ' a full name only.
        Dim folder = file.Application.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
        folder.Items.Add(New Outlook.MailItem())
        Dim tom As New Outlook.ContactItem With {.FullName = "Tom Becker"}
        folder.Items.Add(tom)
        Dim recipients = file.Appointment.Recipients
        Dim location As New Location(recipients(0))

        ' Maria Lopez's contact is found by her full name.
        Assert.Equal("Maria Lopez", location.GetAttendeeContactInfo(recipients(0)).FullName)
        ' The contact is found by full name alone, and the same object that was added comes back.
        Assert.Same(tom, location.GetAttendeeContactInfo(recipients(1)))
        ' Lee Wong has no contact, so the result is Nothing.
        Assert.Null(location.GetAttendeeContactInfo(recipients(2)))
    End Sub
End Class
