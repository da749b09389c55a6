Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Outlook

''' <summary>
''' The add-in, and the form regions that each inspector shows.
''' </summary>
Friend NotInheritable Class Globals

    Friend Shared ThisAddIn As ThisAddIn

    ''' <summary>
    ''' Builds a new collection on every get. It holds the regions that have raised
    ''' FormRegionShowing and not yet raised FormRegionClosed, and only those shown in the given
    ''' inspector.
    ''' </summary>
    Friend Shared ReadOnly Property FormRegions(ByVal inspector As Outlook.Inspector) As WindowFormRegionCollection
        Get
            Dim regions As New WindowFormRegionCollection()
            For Each region As FormRegionControl In FormRegionControl.OpenRegions
                ' Is compares references, so a region matches only when it was built on this very
                ' Inspector object.
                If region.OutlookFormRegion.Inspector Is inspector Then regions.Add(region)
            Next
            Return regions
        End Get
    End Property

End Class
