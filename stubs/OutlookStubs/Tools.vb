' Stand-in for Microsoft.Office.Tools.Outlook, the runtime that hosts Windows Forms form regions in
' Outlook. It can't run here: the host program (stubs/Host) plays Outlook's part through these types.
Imports OutlookInterop = Microsoft.Office.Interop.Outlook

Namespace Microsoft.Office.Tools.Outlook

    Public Enum FormRegionType
        Separate = 0
        Adjoining = 1
    End Enum

    ''' <summary>What the host calls on a region it created.</summary>
    Public Interface IFormRegion
        Sub RaiseFormRegionShowing()
        Sub RaiseFormRegionClosed()
    End Interface

    Public Interface IFormRegionFactory
        ReadOnly Property Manifest As FormRegionManifest
        ReadOnly Property Kind As String
        Function CreateFormRegion(ByVal formRegion As OutlookInterop.FormRegion) As IFormRegion
        Function GetFormRegionStorage(ByVal outlookItem As Object, ByVal formRegionMode As OutlookInterop.OlFormRegionMode, ByVal formRegionSize As OutlookInterop.OlFormRegionSize) As Byte()
        Function IsDisplayedForItem(ByVal outlookItem As Object, ByVal formRegionMode As OutlookInterop.OlFormRegionMode, ByVal formRegionSize As OutlookInterop.OlFormRegionSize) As Boolean
    End Interface

    Public Class FormRegionControl
        Inherits UserControl
        Implements IFormRegion

        ''' <summary>The regions shown in any inspector, until they close.</summary>
        Public Shared ReadOnly OpenRegions As New List(Of FormRegionControl)

        Public Event FormRegionShowing As EventHandler
        Public Event FormRegionClosed As EventHandler

        Public Sub New(ByVal formRegion As OutlookInterop.FormRegion)
            OutlookFormRegion = formRegion
        End Sub

        Public ReadOnly Property OutlookFormRegion As OutlookInterop.FormRegion
        Public Property Factory As IFormRegionFactory

        Public Sub RaiseFormRegionShowing() Implements IFormRegion.RaiseFormRegionShowing
            OpenRegions.Add(Me)
            RaiseEvent FormRegionShowing(Me, EventArgs.Empty)
        End Sub

        Public Sub RaiseFormRegionClosed() Implements IFormRegion.RaiseFormRegionClosed
            OpenRegions.Remove(Me)
            RaiseEvent FormRegionClosed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Outlook gives the focus to the region's own window; under Mono a user control passes it
        ''' straight to a child, so the region is told here that it got the focus.
        ''' </summary>
        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            OnGotFocus(e)
        End Sub
    End Class

    Public Class FormRegionManifest
        Public Property FormRegionName As String
        Public Property FormRegionType As FormRegionType
        Public ReadOnly Property Icons As New FormRegionManifestIcons()
        Public Property RibbonAccelerator As String
        Public Property ShowReadingPane As Boolean
    End Class

    Public Class FormRegionManifestIcons
        Public Property [Default] As Icon
        Public Property Page As Image
        Public Property Window As Icon
    End Class

    <AttributeUsage(AttributeTargets.Class)> _
    Public Class FormRegionNameAttribute
        Inherits Attribute

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
    End Class

    ''' <summary>The message class of the items that a factory serves.</summary>
    <AttributeUsage(AttributeTargets.Class, AllowMultiple:=True)> _
    Public Class FormRegionMessageClassAttribute
        Inherits Attribute

        Public Sub New(ByVal messageClass As String)
            Me.MessageClass = messageClass
        End Sub

        Public ReadOnly Property MessageClass As String
    End Class

    Public Class FormRegionInitializingEventArgs
        Inherits System.ComponentModel.CancelEventArgs

        Public Sub New(ByVal outlookItem As Object, ByVal formRegionMode As OutlookInterop.OlFormRegionMode, ByVal formRegionSize As OutlookInterop.OlFormRegionSize, ByVal cancel As Boolean)
            MyBase.New(cancel)
            Me.OutlookItem = outlookItem
        End Sub

        Public ReadOnly Property OutlookItem As Object
    End Class

    ''' <summary>The form regions of one inspector.</summary>
    Public Class FormRegionReadOnlyCollection
        Inherits System.Collections.ObjectModel.Collection(Of IFormRegion)

        Public Function FindFirst(Of T As IFormRegion)() As T
            For Each region As IFormRegion In Me
                If TypeOf region Is T Then Return CType(region, T)
            Next
            Return Nothing
        End Function
    End Class

End Namespace
