' Builds a location record for an Outlook recipient. The constructor reads city, state and country
' from the recipient's Exchange user entry when there is one, and otherwise from the business
' address of its linked contact. It joins the three values into a comma-separated key and sets
' exist when any of them is non-empty. GetAttendeeContactInfo works apart from the constructor: it
' scans the default Contacts folder for a contact whose full name equals the recipient's address
' entry name.
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class Location

    ''' <summary>
    ''' Set only by the constructor: True when at least one of city, state or country is non-empty.
    ''' </summary>
    Dim _Exist As Boolean = False
    Public ReadOnly Property exist() As Boolean
        Get
            Return _Exist
        End Get
    End Property

    ''' <summary>
    ''' Holds "City, State, Country" with empty parts kept, e.g. "Paris, , France". It is an empty
    ''' string when neither an Exchange user nor a contact is available.
    ''' </summary>
    Dim _key As String
    Public ReadOnly Property key() As String
        Get
            Return _key
        End Get
    End Property

    Dim _city As String
    Public ReadOnly Property city() As String
        Get
            Return _city
        End Get
    End Property
    Dim _state As String
    Public ReadOnly Property state() As String
        Get
            Return _state
        End Get
    End Property
    Dim _country As String
    Public ReadOnly Property country() As String
        Get
            Return _country
        End Get
    End Property

    Public Function GetAttendeeContactInfo(ByVal attendee As Outlook.Recipient) As Outlook.ContactItem
        Dim contact As Outlook.ContactItem = Nothing
        Dim found As Boolean = False
        Dim contactsFolder As Outlook.Folder
        Dim mapi As Outlook.NameSpace = attendee.Application.GetNamespace("MAPI")
        contactsFolder = mapi.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)

        ' Outlook item collections are 1-based. Any item whose assignment or property read throws,
        ' such as a non-contact entry, is skipped by the empty Catch.
        For i As Integer = 1 To contactsFolder.Items.Count
            Try
                contact = contactsFolder.Items(i)

                Debug.Print(i & " *************************")
                Debug.Print(attendee.AddressEntry.Name & ": " & contact.FullName)
                Debug.Print(attendee.EntryID)
                Debug.Print(contact.EntryID)

                If contact.FullName = attendee.AddressEntry.Name Then
                    found = True
                    Exit For
                End If
            Catch ex As Exception
                'do nothing

            End Try

        Next
        ' Without a match, contact still holds the last item read, so it is reset; the caller gets
        ' Nothing on no match or an empty folder.
        If Not found Then contact = Nothing
        Return contact
    End Function


    Public Sub New(ByVal attendee As Outlook.Recipient)
        Dim contact As Outlook.ContactItem
        Dim l As String
        Dim eu As Outlook.ExchangeUser

        l = Nothing
        eu = attendee.AddressEntry.GetExchangeUser()
        If Not eu Is Nothing Then
            Dim propertyAccessor As Outlook.PropertyAccessor
            propertyAccessor = eu.PropertyAccessor
            ' Reading the property throws when the entry does not have it, so country falls back
            ' to an empty string.
            Try
                _country = propertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x3A26001E")
            Catch ex As Exception
                _country = ""
            End Try
            _city = eu.City
            _state = eu.StateOrProvince
            l = eu.City & ", " & eu.StateOrProvince & ", " & country
        Else
            contact = attendee.AddressEntry.GetContact
            ' With no Exchange user and no contact, the city, state and country fields stay
            ' Nothing.
            If contact Is Nothing Then
                l = ""
            Else
                _city = contact.BusinessAddressCity
                _state = contact.BusinessAddressState
                _country = contact.BusinessAddressCountry
                l = contact.BusinessAddressCity & ", " & contact.BusinessAddressState & ", " & contact.BusinessAddressCountry
            End If
        End If
        _key = l
        ' VB string comparison treats Nothing as equal to "", so unset fields count as empty here.
        If _city = "" And _country = "" And _state = "" Then
            _Exist = False
        Else
            _Exist = True
        End If
    End Sub
End Class
