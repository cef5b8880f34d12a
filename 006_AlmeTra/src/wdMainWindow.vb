' A main window that lives in the system tray. On load it shows the user's organization name and
' logo. While its window handle exists it registers for Windows session-change notifications. The
' tray icon's double-click and the Open menu item both go through ActivateEBMSMain to bring the
' window back. Exit hides the tray icon and closes the form, and the Closing handler hands
' shutdown to WindowManager.CloseEbms. BuildPhraseMap registers the default text for the numeric
' message IDs that LookupMessage later resolves, and the favorites helpers open the add-favorite
' window through WindowManager.
Imports System.IO
Public Class wdMainWindow
    Inherits USIExcelBaseForm


    ' Constants used for session change notifications
    Const NOTIFY_FOR_THIS_SESSION As Integer = 0

    ''' <summary>
    ''' These values arrive in WParam of WM_WTSSESSION_CHANGE to say what kind of session event
    ''' happened; WndProc tests only WTS_CONSOLE_DISCONNECT.
    ''' </summary>
    Const WTS_CONSOLE_CONNECT As Integer = 1
    Const WTS_CONSOLE_DISCONNECT As Integer = 2
    Const WTS_REMOTE_CONNECT As Integer = 3
    Const WTS_REMOTE_DISCONNECT As Integer = 4
    Const WTS_SESSION_LOGON As Integer = 5
    Const WTS_SESSION_LOGOFF As Integer = 6
    Const WTS_SESSION_LOCK As Integer = 7
    Const WTS_SESSION_UNLOCK As Integer = 8
    Const WTS_SESSION_REMOTE_CONTROL As Integer = 9

    ' Message recieved when the current session is changed
    Const WM_WTSSESSION_CHANGE As Integer = &H2B1

    ' Constants for the ExitWindowsEx API call
    Const EWX_LOGOFF As Integer = 0
    Const EWX_FORCE As Integer = 4



    ''' <summary>
    ''' Caches the organization text in the form "name (code)". An empty value on Load triggers a
    ''' fresh lookup, and a filled value is reused as is.
    ''' </summary>
    Dim mstrOrgDesc As String
    Dim mstrUserDefaultOrg As String
    ''' <summary>
    ''' Captured in Load after Show, and written back to Opacity when ActivateEBMSMain restores the
    ''' window.
    ''' </summary>
    Dim mdblOpacity As Double
    Private mintInitialWidth As Integer
    Dim mblnArrowing As Boolean
    Dim mblnDoNotSelect As Boolean
    Dim mblnCancel As Boolean

    ''' <summary>
    ''' Keys for MapMessage and LookupMessage. Each ID must stay unique within this form, because
    ''' each one selects a single phrase.
    ''' </summary>
    Const MsgClosingPrompt As Integer = 100
    Const MsgClosingMessage As Integer = 101
    Const MsgIsHeading As Integer = 150
    Const MsgFavIsMaster As Integer = 151
    Const MsgFavIsMasterNoMove As Integer = 152
    Const MsgNoRemove As Integer = 153
    Const MsgNoDelete As Integer = 154
    Const MsgMainMenu As Integer = 155
    Const MsgFavorites As Integer = 156
    Const MsgMenuNotRecognized As Integer = 157
    Const MsgNewTraceFoundTitle As Integer = 158
    Const MsgNewTraceFound As Integer = 159
    Const MsgWorkOpenTraces As Integer = 160
    Const MsgUnableToLoadTitle As Integer = 161
    Const MsgUnableToLoad As Integer = 162
    Const MsgUnableToLoadExe As Integer = 163
    Const MsgInvalidOrgPrompt As Integer = 164
    Const MsgInvalidOrg1 As Integer = 165
    Const MsgInvalidOrg2 As Integer = 166
    Const MsgSendThisFavorite As Integer = 167

    Const MsgFavoritesCopy As Integer = 105
    Const MsgFavoritesMoveDown As Integer = 107
    Const MsgFavoritesMoveUp As Integer = 109
    Const MsgFavoritesRemove As Integer = 110
    Const MsgFavoritesEdit As Integer = 111
    Const MsgFavoritesAddHeading As Integer = 112
    Const MsgFavoritesOpen As Integer = 113
    Const MsgFavoritesRefresh As Integer = 114
    Const MsgDelete1 As Integer = 168
    Const MsgDelete2 As Integer = 169
    Const MsgFavoritesOrganize As Integer = 170
    Const MsgFavoriteOnOrg As Integer = 171
    Const MsgNoAccessToOrg As Integer = 172

    Const MsgAccessRestriction As Integer = 173
    Const MsgCurrentlyThereAre As Integer = 174
    Const MsgUsersLoggedIn As Integer = 175
    Const MsgThisExceeds As Integer = 176
    Const MsgUserLicenses As Integer = 177
    Const MsgPleaseContact As Integer = 178
    Const MsgEBMSLicensing As Integer = 179
    Const MsgCurrentlyThereIs As Integer = 180
    Const MsgUserLoggedIn As Integer = 181
    Const MsgSessionId As Integer = 182

    Const MsgMnuExit As Integer = 187

    Const MsgOpen As Integer = 188
    Const MsgEBMS As Integer = 189

    Const MsgMetadataNotAvailable As Integer = 190

    'Declare a new API names WTSUnRegisterSessionNotification
    Private Declare Function WTSUnRegisterSessionNotification Lib "Wtsapi32.dll" (ByVal hWnd As IntPtr) As Boolean

    'Declare a new API names WTSRegisterSessionNotification
    Private Declare Function WTSRegisterSessionNotification Lib "Wtsapi32.dll" (ByVal hWnd As IntPtr, ByVal dwFlags As Int32) As Boolean

    ''' <summary>
    ''' The width is read after InitializeComponent because the designer code is what sets the
    ''' form's size.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        mintInitialWidth = Me.Width

    End Sub

    ''' <summary>
    ''' The window ID is assigned before the base call and differs from the one SetFormData assigns.
    ''' Each MapMessage pairs an ID constant with its default English text.
    ''' </summary>
    Public Overrides Sub BuildPhraseMap()
        mstrWindowID = "AA5157"
        MyBase.BuildPhraseMap()

        MapMenuControl(MsgMnuExit, mnuExit)

        MapMessage(MsgClosingPrompt, "Closing Application")
        MapMessage(MsgClosingMessage, "Do you wish to close the entire application?")
        MapMessage(MsgIsHeading, "This menu line is a heading and cannot be added as a Favorite")
        MapMessage(MsgFavIsMaster, "The current favorites menu is a master menu, which cannot be edited.  Would you like to add your own favorites menu and copy the current item to it?")
        MapMessage(MsgFavIsMasterNoMove, "The current favorites menu is a master menu.  Items cannot be moved on this menu.")
        MapMessage(MsgNoRemove, "Unable to remove favorite because it is the only favorite on this menu.")
        MapMessage(MsgNoDelete, "The current favorites menu is a master menu.  Items cannot be deleted from this menu.")
        MapMessage(MsgFavorites, "Favorites")
        MapMessage(MsgMainMenu, "Menu")
        MapMessage(MsgMenuNotRecognized, "The menu item you have selected cannot be recognized. To resolve this please remove this menu item from your favorites and add a new version of it to your favorites.")
        MapMessage(MsgNewTraceFoundTitle, "New Trace Found")
        MapMessage(MsgNewTraceFound, "You have new traces.  Do you wish to view your traces?")
        MapMessage(MsgWorkOpenTraces, "Work Open Traces")
        MapMessage(MsgUnableToLoadTitle, "Unable To Load Menu Item")
        MapMessage(MsgUnableToLoad, "The menu item Exec Command field XML is not in a proper format.  Please correct the field, and try again.")
        MapMessage(MsgUnableToLoadExe, "The menu option is invalid.  Please check the menu option in the Menu Directory under System Administration.")
        MapMessage(MsgInvalidOrgPrompt, "Invalid Organization")
        MapMessage(MsgInvalidOrg1, "The organization code")
        MapMessage(MsgInvalidOrg2, "is invalid.")
        MapMessage(MsgDelete1, "The window you are trying to delete is still open, do you really want to delete this?")
        MapMessage(MsgDelete2, "Delete Favorite")
        MapMessage(MsgFavoriteOnOrg, "This favorite is specific to the organization")
        MapMessage(MsgNoAccessToOrg, "and you do not have access to this organization.")
        MapMessage(MsgAccessRestriction, "Access Restriction")
        MapMessage(MsgCurrentlyThereAre, "Currently there are")
        MapMessage(MsgUsersLoggedIn, "users logged into ")
        MapMessage(MsgThisExceeds, "This exceeds the")
        MapMessage(MsgUserLicenses, "user licenses this site has purchased.")
        MapMessage(MsgPleaseContact, "Please contact USI to purchase additional user licenses.")
        MapMessage(MsgEBMSLicensing, "EBMS Licensing")
        MapMessage(MsgCurrentlyThereIs, "Currently there is")
        MapMessage(MsgUserLoggedIn, "user logged into ")
        MapMessage(MsgSessionId, "Session Id")
        MapMessage(MsgOpen, "Open")
        MapMessage(MsgEBMS, "EBMS")
        MapMessage(MsgMetadataNotAvailable, "The metadata refresh can no longer be run from v19.  Please go to your upgrade files location and run USIDATA.exe to refresh the metadata.")
    End Sub


    ''' <summary>
    ''' Publishes the add-in manager's organization code to EBMSGlobalVariables.gstrUserOrg, which
    ''' FillUserOrg then reads, so this must run first. Failures are shown in a message box instead
    ''' of being rethrown.
    ''' </summary>
    Public Sub GetUserValues()
        Try
            mstrUserDefaultOrg = AddIns.AddInManager.OrgCode
            EBMSGlobalVariables.gstrUserOrg = mstrUserDefaultOrg
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The passed list is ignored, and only the window ID is overwritten.
    ''' </summary>
    Public Overrides Sub SetFormData(ByVal aobjData As SortedList)
        mstrWindowID = "XX5094"
    End Sub


    ''' <summary>
    ''' ImageList1's first image is used when the row is Nothing, its first column is DBNull, or the
    ''' byte array is one byte long. Any other byte array is copied into a MemoryStream and decoded
    ''' with Image.FromStream.
    ''' </summary>
    Public Sub SetOrgLogo()
        Dim drOrg As DataRow
        ' OrElse short-circuits, so the Byte() cast is only reached once Nothing and DBNull have
        ' been ruled out.
        If drOrg Is Nothing OrElse IsDBNull(drOrg(0)) OrElse CType(drOrg(0), Byte()).Length = 1 Then
            picCustomerLogo.Image = ImageList1.Images(0) ' default image
            Return
        End If

        Dim memImage As New MemoryStream()
        memImage.Write(CType(drOrg(0), Byte()), 0, CType(drOrg(0), Byte()).Length)
        picCustomerLogo.Image = Image.FromStream(memImage)
    End Sub

    ''' <summary>
    ''' Registration needs a real window handle, so it happens here rather than in the constructor.
    ''' Exceptions are swallowed so that handle creation still completes if the Wtsapi32 call fails.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        Try
            'Register this application to receive session change notifications
            WTSRegisterSessionNotification(Me.Handle, NOTIFY_FOR_THIS_SESSION)
        Catch ex As Exception

        End Try

        MyBase.OnHandleCreated(e)
    End Sub

    ''' <summary>
    ''' Unregistering runs before the base call, while Me.Handle still refers to the window that was
    ''' registered.
    ''' </summary>
    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        Try

            'UnRegister this application from receiving session change notifications
            WTSUnRegisterSessionNotification(Me.Handle)
        Catch ex As Exception

        End Try

        MyBase.OnHandleDestroyed(e)
    End Sub

    ''' <summary>
    ''' WParam of a session-change message carries one of the WTS_ constants. Every message, session
    ''' changes included, still goes on to the base WndProc so normal form handling continues.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Select Case m.Msg

            Case WM_WTSSESSION_CHANGE
                Select Case m.WParam.ToInt32
                    Case WTS_CONSOLE_DISCONNECT

                End Select


        End Select

        MyBase.WndProc(m)
    End Sub

#Region " Favorites "
    ''' <summary>
    ''' The four values travel to the add-favorite window as a SortedList under the keys FAVNAME,
    ''' MENUCODE, MENULINE and MODE. The window type name is prefixed with the global namespace, and
    ''' its assembly path is built from the start-up and assembly-folder globals.
    ''' </summary>
    Private Sub AddFavorite(ByVal astrFavoriteName As String,
                            ByVal astrExecMode As String,
                            ByVal astrMenuCode As String,
                            ByVal astrMenuLineCode As String)

        Dim lobjParams As New SortedList
        lobjParams.Add("FAVNAME", astrFavoriteName)
        lobjParams.Add("MENUCODE", astrMenuCode)
        lobjParams.Add("MENULINE", astrMenuLineCode)
        lobjParams.Add("MODE", astrExecMode)

        WindowManager.Ref.OpenWindow(EBMSGlobalVariables.gstrNamespace & "wdAddFavorite", EBMSGlobalVariables.gstrAppStartUp + EBMSGlobalVariables.gstrAssemblyFolder + "USISAM00.dll", lobjParams, True)
    End Sub

    ''' <summary>
    ''' Returns "N" only when the user answers No to the master-menu prompt, and "Y" otherwise.
    ''' </summary>
    Private Function AllowAddFavoritesMenu() As String
        Dim llngBtnNo As Microsoft.VisualBasic.MsgBoxResult
        llngBtnNo = MsgBox(LookupMessage(MsgFavIsMaster), MsgBoxStyle.YesNo)
        If llngBtnNo = MsgBoxResult.No Then
            Return "N"
        Else
            Return "Y"
        End If
    End Function

#End Region

    ''' <summary>
    ''' Builds the label text from the organization name and code. For example, name "Main Office "
    ''' and code "01" become "Main Office (01)". The result is cached in mstrOrgDesc so later loads
    ''' skip the lookup.
    ''' </summary>
    Private Sub FillUserOrg()

        Dim lstrUserOrgCode As String = AddIns.Util.AddInUtil.GetOrganizationName(EBMSGlobalVariables.gstrUserOrg)
        lstrUserOrgCode = Trim(lstrUserOrgCode) & " " & "(" & EBMSGlobalVariables.gstrUserOrg & ")"
        mstrOrgDesc = Trim(lstrUserOrgCode)
        FillUserOrgLabel(lstrUserOrgCode)
    End Sub

    Private Sub FillUserOrgLabel(ByVal astrUserOrgDesc As String)
        ' Ampersands are doubled because a Label treats a single & as a mnemonic marker. For
        ' example, "R&D" becomes "R&&D" and displays as R&D.
        lblOrgName.Text = astrUserOrgDesc.Replace("&", "&&")
        SetOrgLogo()
    End Sub


    Private Function GetWordWrap() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Every close, whatever triggered it, is handed to WindowManager.CloseEbms, and e.Cancel is
    ''' never set here.
    ''' </summary>
    Private Sub wdMainWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim lobjOptions As WindowManager.EbmsCloseOptions

        WindowManager.Ref.CloseEbms(lobjOptions)


    End Sub

    ''' <summary>
    ''' On the first load the organization is looked up; after that the cached description is
    ''' reused. Opacity is read only after Show so that ActivateEBMSMain restores the value the
    ''' shown form had.
    ''' </summary>
    Private Sub wdMainWindow_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        If mstrOrgDesc = String.Empty Then
            GetUserValues()
            FillUserOrg()
        Else
            FillUserOrgLabel(mstrOrgDesc)
        End If

        Me.Show()

        mdblOpacity = Me.Opacity

    End Sub

    ''' <summary>
    ''' The tray context-menu item and the tray icon double-click share ActivateEBMSMain, so both
    ''' paths enforce the same checks.
    ''' </summary>
    Private Sub mnuOpenEBMSMainMenu_Click(sender As Object, e As EventArgs) Handles mnuOpenEBMSMainMenu.Click

        ActivateEBMSMain()

    End Sub

    Private Sub objNotifyIcon_DoubleClick(sender As Object, e As EventArgs) Handles objNotifyIcon.DoubleClick

        ActivateEBMSMain()

    End Sub

    ''' <summary>
    ''' The tray icon is hidden before Close so it does not stay in the notification area after the
    ''' form goes away.
    ''' </summary>
    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click

        objNotifyIcon.Visible = False

        Close()

    End Sub

    Private Sub ActivateEBMSMain()

        Try

            ' Without an attached debugger, the method only shows WindowManager's no-access
            ' message and returns without restoring the window.
            If Not Debugger.IsAttached = True Then

                MsgBox(WindowManager.GetNoAccessToV19Message,
                       MsgBoxStyle.Information,
                       "Bratelin Software - Main Window - System Tray")
                Return

            Else

                Dim objResult As AccessResult

                ' The window is restored only when SecurityManager.HasAccess returns
                ' AccessResult.Allowed; any other result shows the browser-version notice.
                objResult = SecurityManager.HasAccess(String.Empty, 666, True)

                If objResult = AccessResult.Allowed Then

                    ' The window is brought back in this order: tray icon hidden, saved opacity
                    ' restored, taskbar button shown, form activated, then maximized.
                    objNotifyIcon.Visible = False

                    Me.Opacity = mdblOpacity

                    Me.ShowInTaskbar = True

                    Me.Activate()

                    Me.WindowState = FormWindowState.Maximized

                Else

                    MsgBox("This site has been configured to use the browser-based version of Bratelin Software." & "  Please contact your System Administrator if you believe you are receiving this message in error." & Environment.NewLine & Environment.NewLine & "Thank you.",
                       MsgBoxStyle.Information,
                       "Bratelin Software")

                End If

            End If


        Catch ex As Exception

            ' Any exception from the access check or from restoring the window is shown as its
            ' full text instead of being propagated.
            MsgBox(ex.ToString)

        End Try

    End Sub

End Class
