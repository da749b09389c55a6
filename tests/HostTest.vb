Imports System.Globalization
Imports Microsoft.Win32
Imports OutlookHost
Imports ShowInternationalTimes

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts from an empty location map and the default settings, opens appointments in
''' the stand-in host as Outlook would, answers the add-in's error dialogs, and closes its windows
''' at the end, failing when an error dialog showed that the test did not take.
''' </summary>
Public MustInherit Class HostTest
    Implements IDisposable

    Private ReadOnly _Windows As New List(Of InspectorWindow)
    Private ReadOnly _ErrorAnswerer As New Timer With {.Interval = 50}
    Private ReadOnly _Errors As New List(Of String)

    ''' <summary>How an error dialog is answered: OK unless the test says otherwise.</summary>
    Protected ErrorAnswer As Action(Of ErrorDialog) = Sub(dialog) dialog.OK_Button.PerformClick()

    Protected Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Registry.CurrentUser.DeleteSubKeyTree("Software\CydeRio\Locations", False)
        Dim settings As ShowInternationalTimes.My.MySettings = ShowInternationalTimes.My.MySettings.Default
        For Each setting As Configuration.SettingsProperty In settings.Properties
            settings(setting.Name) = ComponentModel.TypeDescriptor.GetConverter(setting.PropertyType).ConvertFromInvariantString(CStr(setting.DefaultValue))
        Next
        AddHandler _ErrorAnswerer.Tick, Sub()
                                            For Each dialog As ErrorDialog In Application.OpenForms.OfType(Of ErrorDialog)().Where(Function(f) f.Visible And f.DialogResult = DialogResult.None).ToList()
                                                _Errors.Add(dialog.lCondition.Text)
                                                ErrorAnswer(dialog)
                                            Next
                                        End Sub
        _ErrorAnswerer.Start()
    End Sub

    ''' <summary>The conditions of the error dialogs shown since the last call.</summary>
    Protected Function TakeErrors() As String()
        TakeErrors = _Errors.ToArray()
        _Errors.Clear()
    End Function

    ''' <summary>
    ''' Answers the error dialog with Report Condition and closes the report mail's window;
    ''' gives the mail's fields as that window showed them.
    ''' </summary>
    Protected Function ReportErrors() As Func(Of String)
        ErrorAnswer = Sub(dialog) dialog.ReportCondition_Button.PerformClick()
        Dim mail As String = Nothing
        WhenShown(Of Form)(Sub(window)
                               mail = window.Controls(0).Text
                               window.Close()
                           End Sub, Function(window) window.Text = "Outlook 2007 DIT Error Report")
        Return Function() mail
    End Function

    ''' <summary>Opens an appointment file's lines in the host and shows its window.</summary>
    Protected Function Open(ByVal ParamArray lines() As String) As InspectorWindow
        Dim window As InspectorWindow = Host.Open(New AppointmentFile(lines))
        _Windows.Add(window)
        window.Show()
        Application.DoEvents()
        Return window
    End Function

    Friend Shared Function Regions(ByVal window As InspectorWindow) As WindowFormRegionCollection
        Return Globals.FormRegions(window.Inspector)
    End Function

    Friend Shared Function Grid(ByVal window As InspectorWindow) As DataGridView
        Return Regions(window).InternationalTimes.dgvTimes
    End Function

    ''' <summary>A grid row's cells, joined by " | ".</summary>
    Friend Shared Function Cells(ByVal row As DataGridViewRow) As String
        Return String.Join(" | ", row.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)))
    End Function

    ''' <summary>Stores location -> zone pairs in the registry map, through the add-in.</summary>
    Protected Shared Sub Map(ByVal ParamArray pairs() As String)
        Dim ds As DataSet = InternationalTimes.GetLocationsTimeZones()
        For i As Integer = 0 To pairs.Length - 1 Step 2
            ds.Tables("TZMap").Rows.Add(pairs(i), pairs(i + 1))
        Next
        InternationalTimes.SaveLocationsTimeZones(ds)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each window As InspectorWindow In _Windows
            window.Close()
        Next
        _ErrorAnswerer.Dispose()
        Assert.Empty(_Errors)
    End Sub
End Class

Friend Module Dialogs
    ''' <summary>Raises a control's event as user input would, through its protected On method.</summary>
    Friend Sub Raise(ByVal target As Object, ByVal onMethod As String, ByVal e As EventArgs)
        target.GetType().GetMethod(onMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs answer on the first form of type T that shows, from this thread's message loop, so
    ''' that a modal dialog opened after this call can be answered.
    ''' </summary>
    Friend Sub WhenShown(Of T As Form)(ByVal answer As Action(Of T), Optional ByVal match As Func(Of T, Boolean) = Nothing)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim form As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso (match Is Nothing OrElse match(f)))
                                   If form Is Nothing Then Return
                                   timer.Dispose()
                                   answer(form)
                               End Sub
        timer.Start()
    End Sub
End Module
