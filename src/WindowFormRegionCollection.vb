' Gives typed access to the form regions shown in an Outlook window. Each property calls FindFirst
' on the inherited read-only collection and returns the first region of its type, so callers reach
' InternationalTimes or TimeZonesPage directly.
Imports Outlook = Microsoft.Office.Interop.Outlook

<System.Diagnostics.DebuggerNonUserCode()> _
Friend NotInheritable Class WindowFormRegionCollection
    Inherits Microsoft.Office.Tools.Outlook.FormRegionReadOnlyCollection

    #Region "Constructor"

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub
    #End Region

    ' Expose each form region in this collection
    ' in a type-safe and discoverable manner.

    Friend ReadOnly Property InternationalTimes() As InternationalTimes
        Get
            Return Me.FindFirst(Of InternationalTimes)()
        End Get
    End Property

    Friend ReadOnly Property TimeZonesPage() As TimeZonesPage
        Get
            Return Me.FindFirst(Of TimeZonesPage)()
        End Get
    End Property

End Class
