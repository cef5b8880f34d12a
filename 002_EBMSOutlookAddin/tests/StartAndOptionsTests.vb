''' <summary>
''' The start, and the options page's organisation and booking options.
''' </summary>
<Collection("Outlook")>
Public Class StartAndOptionsTests
    ''' <summary>
    ''' The host comes from the "Outlook" collection fixture, so all tests in this class share one
    ''' running Outlook with its appointment and settings, and a change one test makes is still
    ''' there for the tests after it.
    ''' </summary>
    Private ReadOnly Host As OutlookHost

    Public Sub New(aobjHost As OutlookHost)
        Host = aobjHost
    End Sub

    <Fact>
    Public Sub StartConnectsAndWrapsTheOpenInspector()
        ' Start must already have validated the connection and wrapped the inspector of the
        ' appointment the host opened.
        Assert.True(USIOffice.IsConnectionValidated)
        Assert.NotNull(Host.AddIn.InspectorWrappers(Host.Appointment.GetInspector).Meeting)

        ' A second appointment is displayed after start, to check that an inspector opened later
        ' is wrapped as well; the wrappers are keyed by inspector.
        Dim objLater As Outlook.AppointmentItem = Host.App.CreateItem(Outlook.OlItemType.olAppointmentItem)
        objLater.Display()
        Assert.True(Host.AddIn.InspectorWrappers.ContainsKey(objLater.GetInspector))
    End Sub

    <Fact>
    Public Sub ChoosingAnOrganisationSavesItAndResetsTheOrg()
        Dim objPage As EBMSPropertyPage = Host.ShowOptionsPage()
        ' This picks "01" when the shared settings hold "02" and "02" otherwise, so the saved code
        ' always differs from the one before the test, whatever order the tests run in.
        Dim strOrg As String = If(USIOutlook.Settings.OrgCode = "02", "01", "02")

        ' The handler for the organisation window is registered before the button that opens it is
        ' clicked.
        OutlookHost.OnDialog(Of OrganizationWindow)(Sub(w)
                                                         w.comboOrganization.SelectedValue = strOrg
                                                         w.buttonOK.PerformClick()
                                                     End Sub)
        objPage.buttonOrganization.PerformClick()

        ' The choice must reach three places: the settings, the add-in manager's code and the
        ' "EbmsOrgCode" user property in storage.
        Assert.Equal(strOrg, USIOutlook.Settings.OrgCode)
        Assert.Equal(strOrg, AddIns.AddInManager.OrgCode)
        Assert.Equal(strOrg, Host.Storage().UserProperties("EbmsOrgCode").Value)
    End Sub

    <Fact>
    Public Sub AddingASpaceInBookingOptionsSavesIt()
        Dim objPage As EBMSPropertyPage = Host.ShowOptionsPage()
        ' The space follows the organisation, which the previous test may have switched: "ICE"
        ' under "02" and "RM101" otherwise.
        Dim strSpace As String = If(USIOutlook.Settings.OrgCode = "02", "ICE", "RM101")

        ' The handlers nest. The selected-spaces handler registers the search window's handler
        ' before it presses Add, which opens the search, and then presses Close to end the outer
        ' window.
        OutlookHost.OnDialog(Of SelectedSpacesWindow)(
            Sub(s)
                OutlookHost.OnDialog(Of SearchSpacesWindow)(Sub(w)
                                                                 w.txtSpaceCode.Text = strSpace
                                                                 w.buttonRefresh.PerformClick()
                                                                 w.buttonOK.PerformClick()
                                                             End Sub)
                s.buttonAdd.PerformClick()
                s.buttonClose.PerformClick()
            End Sub)
        objPage.buttonBookingsOptions.PerformClick()

        ' Contains is used because the shared settings may already hold other space codes.
        Assert.Contains(strSpace, USIOutlook.Settings.SpaceCodes)
        Assert.Contains(strSpace, CStr(Host.Storage().UserProperties("EbmsSpaceCodes").Value))
    End Sub
End Class

<CollectionDefinition("Outlook")>
Public Class OutlookCollection
    Implements ICollectionFixture(Of OutlookHost)
End Class
