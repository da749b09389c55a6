' Stand-in for Microsoft.Office.Interop.Outlook, Outlook's object model, which can't run here.
' Plain classes that the host program (stubs/Host) fills in, with the members that the add-in
' and the host call.
Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Enum OlDefaultFolders
        olFolderContacts = 10
    End Enum

    Public Enum OlFormRegionMode
        olFormRegionCompose = 1
    End Enum

    Public Enum OlFormRegionSize
        olFormRegionTypeInspector = 0
    End Enum

    Public Class Application
        Private ReadOnly _NameSpace As New [NameSpace]()
        Friend _ActiveInspector As Inspector

        ''' <summary>
        ''' This stub ignores the type argument and always returns the same namespace.
        ''' </summary>
        Public Function GetNamespace(ByVal type As String) As [NameSpace]
            Return _NameSpace
        End Function

        ''' <summary>
        ''' This stub ignores itemType and always returns a new MailItem, unlike Outlook, which
        ''' creates an item of the requested type.
        ''' </summary>
        Public Function CreateItem(ByVal itemType As OlItemType) As Object
            Return New MailItem()
        End Function

        Public Function ActiveInspector() As Inspector
            Return _ActiveInspector
        End Function

        ''' <summary>The window in front is the active inspector's.</summary>
        Public Function ActiveWindow() As Object
            ' This stub returns the active inspector, or Nothing before any Activate call. Outlook
            ' returns whichever Explorer or Inspector window is topmost.
            Return _ActiveInspector
        End Function
    End Class

    Public Class [NameSpace]
        Private ReadOnly _Contacts As New Folder()

        ''' <summary>
        ''' This stub ignores folderType and always returns the one contacts folder, unlike Outlook,
        ''' which returns the folder of the requested kind.
        ''' </summary>
        Public Function GetDefaultFolder(ByVal folderType As OlDefaultFolders) As Folder
            Return _Contacts
        End Function
    End Class

    Public Class Folder
        Public ReadOnly Property Items As New Items()
    End Class

    ''' <summary>Items of a folder, indexed from 1.</summary>
    Public Class Items
        Private ReadOnly _List As New List(Of Object)

        Public ReadOnly Property Count As Integer
            Get
                Return _List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                Return _List(index - 1)
            End Get
        End Property

        ''' <summary>
        ''' This stub stores the object it is given. Outlook's Items.Add instead creates and returns
        ''' a new item.
        ''' </summary>
        Public Sub Add(ByVal item As Object)
            _List.Add(item)
        End Sub
    End Class

    Public Class ContactItem
        Public Property FullName As String
        Public Property EntryID As String
        Public Property BusinessAddressCity As String
        Public Property BusinessAddressState As String
        Public Property BusinessAddressCountry As String
    End Class

    ''' <summary>
    ''' Here Add takes a finished Recipient, not a name string as Outlook's Recipients.Add does.
    ''' </summary>
    Public Class Recipients
        Inherits System.Collections.ObjectModel.Collection(Of Recipient)
    End Class

    Public Class Recipient
        Public Property Application As Application
        Public Property AddressEntry As AddressEntry
        Public Property EntryID As String
        Public Property Resolved As Boolean
        Public Property Name As String
    End Class

    Public Class AddressEntry
        Public Property Name As String
        Public Property ExchangeUser As ExchangeUser
        Public Property Contact As ContactItem

        Public Function GetExchangeUser() As ExchangeUser
            Return ExchangeUser
        End Function

        Public Function GetContact() As ContactItem
            Return Contact
        End Function

        ''' <summary>Outlook's details window for the entry: its fields in a plain window.</summary>
        Public Sub Details()
            Dim fields As String = "Name: " & Name
            If ExchangeUser IsNot Nothing Then fields &= vbCrLf & "City: " & ExchangeUser.City & vbCrLf & "State: " & ExchangeUser.StateOrProvince
            If Contact IsNot Nothing Then fields &= vbCrLf & "Business address: " & Contact.BusinessAddressCity & ", " & Contact.BusinessAddressState & ", " & Contact.BusinessAddressCountry
            FieldsWindow(Name, fields).Show()
        End Sub
    End Class

    Public Class ExchangeUser
        Public Property City As String
        Public Property StateOrProvince As String
        Public ReadOnly Property PropertyAccessor As New PropertyAccessor()
    End Class

    ''' <summary>The MAPI properties of an entry, by schema name.</summary>
    Public Class PropertyAccessor
        Private ReadOnly _Properties As New Dictionary(Of String, Object)

        Public Function GetProperty(ByVal schemaName As String) As Object
            If Not _Properties.ContainsKey(schemaName) Then Throw New System.Runtime.InteropServices.COMException("The property """ & schemaName & """ is unknown or cannot be found.")
            Return _Properties(schemaName)
        End Function

        Public Sub SetProperty(ByVal schemaName As String, ByVal value As Object)
            _Properties(schemaName) = value
        End Sub
    End Class

    Public Class AppointmentItem
        Private _Start As Date
        Private _End As Date
        Private _RequiredAttendees As String
        Private _OptionalAttendees As String

        Public Event PropertyChange(ByVal Name As String)

        Public Property Application As Application
        Public ReadOnly Property Recipients As New Recipients()
        Public Property StartTimeZone As TimeZone

        Public Property Start As Date
            Get
                Return _Start
            End Get
            Set(ByVal value As Date)
                _Start = value
                RaiseEvent PropertyChange("StartUTC")
            End Set
        End Property

        Public Property [End] As Date
            Get
                Return _End
            End Get
            Set(ByVal value As Date)
                _End = value
                RaiseEvent PropertyChange("EndUTC")
            End Set
        End Property

        Public Property RequiredAttendees As String
            Get
                Return _RequiredAttendees
            End Get
            Set(ByVal value As String)
                _RequiredAttendees = value
                RaiseEvent PropertyChange("RequiredAttendees")
            End Set
        End Property

        Public Property OptionalAttendees As String
            Get
                Return _OptionalAttendees
            End Get
            Set(ByVal value As String)
                _OptionalAttendees = value
                RaiseEvent PropertyChange("OptionalAttendees")
            End Set
        End Property
    End Class

    Public Class TimeZone
        Public Property ID As String
        Public Property Name As String
    End Class

    Public Class MailItem
        Public Property [To] As String
        Public Property Subject As String
        Public Property Body As String

        ''' <summary>Outlook's mail window: the mail's fields in a plain window.</summary>
        Public Sub Display(Optional ByVal modal As Boolean = False)
            Dim window As Form = FieldsWindow(Subject, "To: " & [To] & vbCrLf & "Subject: " & Subject & vbCrLf & vbCrLf & Body)
            If modal Then window.ShowDialog() Else window.Show()
        End Sub
    End Class

    ''' <summary>The window of an open item; the host's form plays it.</summary>
    Public Class Inspector
        Private ReadOnly _Application As Application
        Private ReadOnly _Window As Form

        Public Sub New(ByVal application As Application, ByVal window As Form)
            _Application = application
            _Window = window
        End Sub

        Public ReadOnly Property Width As Integer
            Get
                Return _Window.Width
            End Get
        End Property

        ''' <summary>
        ''' This stub only records the active inspector. It brings no window to the front.
        ''' </summary>
        Public Sub Activate()
            _Application._ActiveInspector = Me
        End Sub
    End Class

    ''' <summary>Outlook's side of a form region: the inspector it is shown in.</summary>
    Public Class FormRegion
        Public Sub New(ByVal inspector As Inspector)
            Me.Inspector = inspector
        End Sub

        Public ReadOnly Property Inspector As Inspector
    End Class

    Friend Module Windows
        Friend Function FieldsWindow(ByVal title As String, ByVal fields As String) As Form
            Dim window As New Form With {.Text = title, .Width = 420, .Height = 300}
            window.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Both, .Text = fields})
            Return window
        End Function
    End Module

End Namespace
