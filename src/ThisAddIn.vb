Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Outlook

''' <summary>
''' The add-in that Outlook loads. At startup it loads the time zone web services; it hands
''' Outlook the factories of its two form regions.
''' </summary>
Public Class ThisAddIn

    ''' <summary>
    ''' Table "TZWebService": the URL formats of the time zone web services, asked in this order.
    ''' </summary>
    Public Shared dsWebServices As DataSet

    Private _Application As Outlook.Application

    Public Sub New(ByVal application As Outlook.Application)
        _Application = application
        Globals.ThisAddIn = Me
    End Sub

    Public ReadOnly Property Application() As Outlook.Application
        Get
            Return _Application
        End Get
    End Property

    Public Sub Startup()
        ' Mono saves a setting still at its default as an empty value; give each its value, so
        ' that saving one setting keeps the others.
        For Each setting As Configuration.SettingsProperty In My.Settings.Properties
            My.Settings(setting.Name) = My.Settings(setting.Name)
        Next

        ' The data file ships beside the add-in.
        dsWebServices = New DataSet
        dsWebServices.ReadXml(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ThisAddIn).Assembly.Location), "TZWebServices.xml"))
    End Sub

    Public Function FormRegionFactories() As IFormRegionFactory()
        Return New IFormRegionFactory() {New InternationalTimes.InternationalTimesFactory(), New TimeZonesPage.TimeZonesPageFactory()}
    End Function

End Class
