Imports System.IO

''' <summary>
''' The Outlook stand-in with an appointment open, the stub server on a free port and the add-in
''' started on them as VSTO starts it. One for all tests: an add-in starts once a process.
''' </summary>
Public Class OutlookHost
    Implements IDisposable

    Public ReadOnly App As New Outlook.Application
    Public ReadOnly Appointment As Outlook.AppointmentItem
    Public ReadOnly AddIn As ThisAddIn
    Public ReadOnly Server As New StubServer

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), "ebms002-" & Process.GetCurrentProcess().Id))
        Directory.CreateDirectory(AddIns.Constants.Files.USIRoamingAppDataPath)
        File.WriteAllText(Path.Combine(AddIns.Constants.Files.USIRoamingAppDataPath, "Settings3.json"),
                          $"{{""Website"":""http://127.0.0.1:{Server.Port}"",""UserID"":""JSMITH"",""Password"":""{AddIns.Extensions.Encrypt("Welcome1", "")}""}}")

        Appointment = App.CreateItem(Outlook.OlItemType.olAppointmentItem)
        Appointment.Display()
        AddIn = New ThisAddIn(New Microsoft.Office.Tools.Outlook.Factory(App), Nothing)
        Dim objHost As Microsoft.Office.Tools.IHostedAddIn = AddIn
        objHost.Initialize()
        objHost.InitializeDataBindings()
        CType(objHost.RequestService(GetType(Microsoft.Office.Core.IRibbonExtensibility).GUID), ShareRibbon).OnLoad(New RibbonUI)
        objHost.FinishInitialization()
    End Sub

    ''' <summary>
    ''' The settings item the add-in keeps in the Inbox.
    ''' </summary>
    Public Function Storage() As Outlook.StorageItem
        Return App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).GetStorage("IPM.Note.EBMSShare", Outlook.OlStorageIdentifierType.olIdentifyByMessageClass)
    End Function

    ''' <summary>
    ''' The e-mail the server filed last, with its attachment's bytes (base64).
    ''' </summary>
    Public Function LastFiled() As DataRow
        Return USIOutlook.ServiceProxy.RetrieveTable("SELECT MM430_EMAIL_SUBJECT, MM430_HEADING, MM430_SENSITIVITY, MM431_DATA FROM MM430 LEFT JOIN MM431 ON MM431_EMAIL_SEQ = MM430_SEQ ORDER BY MM430_SEQ DESC LIMIT 1").Rows(0)
    End Function

    ''' <summary>
    ''' File ▸ Options: the add-in's page, shown in a form.
    ''' </summary>
    Public Function ShowOptionsPage() As EBMSPropertyPage
        Dim objPage As EBMSPropertyPage = App.RaiseOptionsPagesAdd()(1)
        Dim frmOptions As New Form With {.ShowInTaskbar = False, .Width = 700, .Height = 600}
        frmOptions.Controls.Add(objPage)
        frmOptions.Show()
        Return objPage
    End Function

    ''' <summary>
    ''' Runs the action on the next dialog of type T once it shows.
    ''' </summary>
    Public Shared Sub OnDialog(Of T As Form)(aobjAction As Action(Of T))
        Dim objHandler As EventHandler = Nothing
        objHandler = Sub()
                         Dim frmDialog As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
                         If frmDialog Is Nothing Then Return
                         RemoveHandler Application.Idle, objHandler
                         aobjAction(frmDialog)
                     End Sub
        AddHandler Application.Idle, objHandler
    End Sub

    ''' <summary>
    ''' The host's ribbon: invalidations have nothing to redraw here.
    ''' </summary>
    Private Class RibbonUI
        Implements Microsoft.Office.Core.IRibbonUI
        Public Sub Invalidate() Implements Microsoft.Office.Core.IRibbonUI.Invalidate
        End Sub
        Public Sub InvalidateControl(ControlID As String) Implements Microsoft.Office.Core.IRibbonUI.InvalidateControl
        End Sub
        Public Sub InvalidateControlMso(ControlID As String) Implements Microsoft.Office.Core.IRibbonUI.InvalidateControlMso
        End Sub
        Public Sub ActivateTab(ControlID As String) Implements Microsoft.Office.Core.IRibbonUI.ActivateTab
        End Sub
    End Class

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Dispose()
    End Sub
End Class
