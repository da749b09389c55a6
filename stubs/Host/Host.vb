' Stand-in for Outlook, the program that loads the add-in. It plays Outlook's part and no more:
' reads an appointment file (AppointmentFile.vb), starts ThisAddIn, and shows the appointment's
' inspector window with the form regions of the add-in's factories.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Tools.Outlook
Imports ShowInternationalTimes

Public Module Host

    <STAThread()> _
    Public Sub Main(ByVal args() As String)
        ' Outlook is no .NET program: it loads the add-in into an AppDomain of its own, where no
        ' entry assembly is known, so that My.Application.Info describes the add-in.
        Dim addInDomain As AppDomain = AppDomain.CreateDomain("ShowInternationalTimes")
        addInDomain.SetData("appointment", IO.Path.GetFullPath(If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample.appointment"))))
        addInDomain.DoCallBack(AddressOf Run)
    End Sub

    Private Sub Run()
        Application.EnableVisualStyles()
        Application.Run(Open(New AppointmentFile(IO.File.ReadAllLines(CStr(AppDomain.CurrentDomain.GetData("appointment"))))))
    End Sub

    ''' <summary>Loads the add-in and opens the appointment in an inspector window.</summary>
    Public Function Open(ByVal file As AppointmentFile) As InspectorWindow
        Dim addIn As New ThisAddIn(file.Application)
        addIn.Startup()
        Dim window As New InspectorWindow(file)
        window.ShowRegions(addIn.FormRegionFactories())
        Return window
    End Function

End Module

''' <summary>
''' The inspector of an appointment: Start and End pickers and the attendee boxes above the
''' adjoining regions; each separate region on a page of its own.
''' </summary>
Public Class InspectorWindow
    Inherits Form

    Public ReadOnly File As AppointmentFile
    Public ReadOnly Inspector As Outlook.Inspector
    Public ReadOnly Regions As New List(Of IFormRegion)
    Public ReadOnly StartPicker As New DateTimePicker()
    Public ReadOnly EndPicker As New DateTimePicker()
    Public ReadOnly RequiredBox As New TextBox()
    Public ReadOnly OptionalBox As New TextBox()
    Public ReadOnly Pages As New TabControl With {.Dock = DockStyle.Fill}
    Private ReadOnly _AppointmentPage As New TabPage("Appointment")

    Public Sub New(ByVal file As AppointmentFile)
        Me.File = file
        Inspector = New Outlook.Inspector(file.Application, Me)
        BindingContext = New BindingContext()
        Text = "Appointment"
        Size = New Size(900, 420)
        Dim fields As New TableLayoutPanel With {.Dock = DockStyle.Top, .ColumnCount = 2, .Height = 110}
        fields.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 80))
        fields.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        For Each picker As DateTimePicker In {StartPicker, EndPicker}
            picker.Format = DateTimePickerFormat.Custom
            picker.CustomFormat = "yyyy-MM-dd HH:mm"
            picker.Width = 160
        Next
        StartPicker.Value = file.Appointment.Start
        EndPicker.Value = file.Appointment.End
        RequiredBox.Text = file.Appointment.RequiredAttendees
        OptionalBox.Text = file.Appointment.OptionalAttendees
        For Each field As Control In {StartPicker, EndPicker, RequiredBox, OptionalBox}
            If TypeOf field Is TextBox Then field.Dock = DockStyle.Fill
            fields.Controls.Add(New Label With {.Text = Choose(fields.Controls.Count \ 2 + 1, "Start", "End", "Required", "Optional"), .AutoSize = True})
            fields.Controls.Add(field)
        Next
        _AppointmentPage.Controls.Add(fields)
        Pages.TabPages.Add(_AppointmentPage)
        Controls.Add(Pages)
        AddHandler StartPicker.ValueChanged, Sub() file.Appointment.Start = StartPicker.Value
        AddHandler EndPicker.ValueChanged, Sub() file.Appointment.End = EndPicker.Value
        ' Outlook raises PropertyChange only when a value changes, not each time a box loses focus.
        AddHandler RequiredBox.Validated, Sub()
                                              If RequiredBox.Text = file.Appointment.RequiredAttendees Then Return
                                              file.ResolveRecipients(RequiredBox.Text, OptionalBox.Text)
                                              file.Appointment.RequiredAttendees = RequiredBox.Text
                                          End Sub
        AddHandler OptionalBox.Validated, Sub()
                                              If OptionalBox.Text = file.Appointment.OptionalAttendees Then Return
                                              file.ResolveRecipients(RequiredBox.Text, OptionalBox.Text)
                                              file.Appointment.OptionalAttendees = OptionalBox.Text
                                          End Sub
        AddHandler Pages.SelectedIndexChanged, Sub() BeginInvoke(New Action(Sub() Pages.SelectedTab.Controls(0).Focus()))
        AddHandler Activated, Sub() Inspector.Activate()
        Inspector.Activate()
    End Sub

    ''' <summary>
    ''' Outlook's part for each factory that serves appointments: IsDisplayedForItem, then
    ''' CreateFormRegion, then FormRegionShowing.
    ''' </summary>
    Public Sub ShowRegions(ByVal factories As IEnumerable(Of IFormRegionFactory))
        For Each factory As IFormRegionFactory In factories
            Dim served As Boolean = factory.GetType().GetCustomAttributes(GetType(FormRegionMessageClassAttribute), False).Cast(Of FormRegionMessageClassAttribute)().Any(Function(a) a.MessageClass = "IPM.Appointment")
            If Not served OrElse Not factory.IsDisplayedForItem(File.Appointment, Outlook.OlFormRegionMode.olFormRegionCompose, Outlook.OlFormRegionSize.olFormRegionTypeInspector) Then Continue For
            Dim region As IFormRegion = factory.CreateFormRegion(New Outlook.FormRegion(Inspector))
            Dim control As Control = CType(region, Control)
            control.Dock = DockStyle.Fill
            If factory.Manifest.FormRegionType = FormRegionType.Adjoining Then
                _AppointmentPage.Controls.Add(control)
                control.BringToFront()
            Else
                Dim page As New TabPage(factory.Manifest.FormRegionName)
                page.Controls.Add(control)
                Pages.TabPages.Add(page)
            End If
            Regions.Add(region)
            region.RaiseFormRegionShowing()
        Next
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        For Each region As IFormRegion In Regions
            region.RaiseFormRegionClosed()
        Next
        MyBase.OnFormClosed(e)
    End Sub

End Class
