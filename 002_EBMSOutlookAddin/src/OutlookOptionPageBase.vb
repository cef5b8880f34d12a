' Base for an Outlook options property page that keeps a title, a help file and context, and a
' dirty flag that Outlook reads through Dirty. Subclasses call OnDirty when the user edits a
' setting; unless IsLoading is set, the page site is looked up once, cached and told that the
' status changed. Apply calls the overridable OnSaveSettings and then clears the flag.
Imports Microsoft.Office.Interop.Outlook

Public Class OutlookOptionPageBase
    Implements PropertyPage

    Public Sub New()
        Me.New(String.Empty, String.Empty, 0)
    End Sub

    Sub New(title As String, helpFile As String, helpFileContext As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mstrPageTitle = title
        mstrPageHelpFile = helpFile
        mintPageHelpContext = helpFileContext

        mblnDirty = False
    End Sub

    Public Overridable Sub GetPageInfo(ByRef HelpFile As String, ByRef HelpContext As Integer) Implements PropertyPage.GetPageInfo
        HelpFile = mstrPageHelpFile
        HelpContext = mintPageHelpContext
    End Sub

    Public ReadOnly Property Dirty As Boolean Implements PropertyPage.Dirty
        Get
            Return mblnDirty
        End Get
    End Property

    ''' <summary>
    ''' Set this while filling controls from stored settings, so that the resulting OnDirty calls do
    ''' not notify the site.
    ''' </summary>
    Public Property IsLoading As Boolean
        Get
            Return mblnIsLoading
        End Get
        Set(value As Boolean)
            mblnIsLoading = value
        End Set
    End Property

    <System.Runtime.InteropServices.DispId(-518)>
    Public Property Title As String
        Get
            Return mstrPageTitle
        End Get
        Set(title_ As String)
            mstrPageTitle = title_
        End Set
    End Property

    ''' <summary>
    ''' Saving runs first, so the flag is cleared only after OnSaveSettings returns; an exception
    ''' there leaves the page dirty.
    ''' </summary>
    Public Sub Apply() Implements PropertyPage.Apply
        OnSaveSettings()
        'Turn off the dirty indicator 
        mblnDirty = False
    End Sub

    Protected Overridable Sub OnSaveSettings()
        'Not implemented in the base class
    End Sub

    Private Sub GetPropertyPageSite()
        Try
            'Trick to get the Property Page Site, 
            'There must be a better, more official way to do this???
            Dim olePropPageSite As Object
            ' Uses reflection on the Windows Forms assembly to call GetClientSite on this control.
            ' Any failure shows the exception text and leaves the cached site Nothing, so the next
            ' PageDirty tries again.
            olePropPageSite = System.Reflection.Assembly.GetAssembly(GetType(System.Windows.Forms.UserControl)).GetType("System.Windows.Forms.UnsafeNativeMethods").GetNestedType("IOleObject").GetMethod("GetClientSite").Invoke(Me, Nothing)

            mobjPropPageSite = CType(olePropPageSite, PropertyPageSite)
        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Sub OnDirty(ablnDirty As Boolean)
        mblnDirty = ablnDirty
        ' The flag is stored even while loading; only the site notification is skipped.
        PageDirty()
    End Sub

    Private Sub PageDirty()
        If Not mblnIsLoading Then
            If mobjPropPageSite Is Nothing Then GetPropertyPageSite()

            If Not mobjPropPageSite Is Nothing Then
                mobjPropPageSite.OnStatusChange()
            End If
        End If
    End Sub

    Private mblnDirty As Boolean
    Private mblnIsLoading As Boolean
    Private mstrPageTitle As String
    Private mstrPageHelpFile As String
    Private mintPageHelpContext As Integer
    Private mobjPropPageSite As PropertyPageSite
End Class
