<Global.System.CLSCompliant(False)>
<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0)>
<Global.System.Security.Permissions.PermissionSet(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Public NotInheritable Class ThisAddIn
  Inherits Global.Microsoft.Office.Tools.Outlook.OutlookAddInBase

  Friend WithEvents CustomTaskPanes As Global.Microsoft.Office.Tools.CustomTaskPaneCollection
  Friend WithEvents Application As Global.Microsoft.Office.Interop.Outlook.Application

  Protected Overrides Function RequestService(serviceGuid As Guid) As Object

    If serviceGuid = GetType(Microsoft.Office.Core.IRibbonExtensibility).GUID Then
      If ribbon Is Nothing Then
        ribbon = New ShareRibbon(Application)
      End If

      Return ribbon
    End If

    'Return them if initialized at this point
    Return MyBase.RequestService(serviceGuid)
  End Function

  Private ribbon As ShareRibbon

#Region " VSTO Designer generated code "

  ''' <summary>
  ''' Required method for Designer support - do not modify
  ''' the contents of this method with the code editor.
  ''' </summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Public Sub New(factory As Global.Microsoft.Office.Tools.Outlook.Factory,
                 serviceProvider As Global.System.IServiceProvider)
    MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")

    Globals.Factory = factory
  End Sub

  ''' <summary>
  ''' Required method for Designer support - do not modify
  ''' the contents of this method with the code editor.
  ''' </summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Protected Overrides Sub Initialize()
    MyBase.Initialize()

    Me.Application = Me.GetHostItem(Of Global.Microsoft.Office.Interop.Outlook.Application)(GetType(Global.Microsoft.Office.Interop.Outlook.Application), "Application")

    Globals.ThisAddIn = Me

    Global.System.Windows.Forms.Application.EnableVisualStyles()

    Me.InitializeCachedData()
    Me.InitializeControls()
    Me.InitializeComponents()
    Me.InitializeData()
  End Sub

  ''' <summary>
  ''' Required method for Designer support - do not modify
  ''' the contents of this method with the code editor.
  ''' </summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Protected Overrides Sub FinishInitialization()
    Me.OnStartup()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Protected Overrides Sub InitializeDataBindings()
    Me.BeginInitialization()
    Me.BindToData()
    Me.EndInitialization()
  End Sub

  ''' <summary>
  ''' Required method for Designer support - do not modify
  ''' the contents of this method with the code editor.
  ''' </summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub InitializeCachedData()
    If (Not (Me.DataHost) Is Nothing) Then
      If (Me.DataHost.IsCacheInitialized) Then
        Me.DataHost.FillCachedData(Me)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Required method for Designer support - do not modify
  ''' the contents of this method with the code editor.
  ''' </summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub InitializeData()
  End Sub

  ''' <summary>
  ''' Required method for Designer support - do not modify
  ''' the contents of this method with the code editor.
  ''' </summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub BindToData()

  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
  Private Sub StartCaching(MemberName As String)
    Me.DataHost.StartCaching(Me, MemberName)
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
  Private Sub StopCaching(MemberName As String)
    Me.DataHost.StopCaching(Me, MemberName)
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
  Private Function IsCached(MemberName As String) As Boolean
    Return Me.DataHost.IsCached(Me, MemberName)
  End Function

  ''' <summary>
  ''' Required method for Designer support - do not modify
  ''' the contents of this method with the code editor.
  ''' </summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub BeginInitialization()
    MyBase.BeginInit()
    Me.CustomTaskPanes.BeginInit()
  End Sub

  ''' <summary>
  ''' Required method for Designer support - do not modify
  ''' the contents of this method with the code editor.
  ''' </summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub EndInitialization()
    Me.CustomTaskPanes.EndInit()
    MyBase.EndInit()
  End Sub

  ''' <summary>
  ''' Required method for Designer support - do not modify
  ''' the contents of this method with the code editor.
  ''' </summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub InitializeControls()
    Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
  End Sub

  ''' <summary>
  ''' Required method for Designer support - do not modify
  ''' the contents of this method with the code editor.
  ''' </summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub InitializeComponents()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
  Private Function NeedsFill(MemberName As String) As Boolean
    Return Me.DataHost.NeedsFill(Me, MemberName)
  End Function

  ''' <summary>
  ''' Required method for Designer support - do not modify
  ''' the contents of this method with the code editor.
  ''' </summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Protected Overrides Sub OnShutdown()
    Me.CustomTaskPanes.Dispose()
    MyBase.OnShutdown()
  End Sub

#End Region

End Class
