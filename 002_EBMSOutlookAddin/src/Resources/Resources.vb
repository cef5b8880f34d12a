Namespace My.Resources
    ''' <summary>
    ''' The add-in's images, read from Resources.resx (blank placeholders).
    ''' </summary>
    Friend Module Resources
        ''' <summary>
        ''' Looks up the embedded resources named EBMS_Outlook_Add_in.Resources in this assembly,
        ''' and that name must match the resource the project embeds. Otherwise the first GetObject
        ''' throws MissingManifestResourceException, and since that happens while the module's
        ''' properties are initialised, every image property fails with a
        ''' TypeInitializationException.
        ''' </summary>
        Private ReadOnly Manager As New Global.System.Resources.ResourceManager("EBMS_Outlook_Add_in.Resources", GetType(Resources).Assembly)

        ''' <summary>
        ''' GetObject gives Nothing for a name with no entry, and casting Nothing yields Nothing, so
        ''' a missing image is Nothing rather than an error. An entry that is not a Bitmap throws
        ''' InvalidCastException instead. Names are matched case-sensitively.
        ''' </summary>
        Private Function GetImage(astrName As String) As Bitmap
            Return CType(Manager.GetObject(astrName), Bitmap)
        End Function

        ''' <summary>
        ''' Every property is initialised once, in declaration order, when any member of the module
        ''' is first used, so all the images load together. Manager is declared above them, and
        ''' moving it below would leave it Nothing while these initialisers run. Each property then
        ''' hands the same Bitmap instance to every caller, so a caller that disposes it spoils it
        ''' for all the others.
        ''' </summary>
        Friend ReadOnly Property BookingConflict As Bitmap = GetImage("BookingConflict")
        ''' <summary>
        ''' Each CopyTo target has a Picture entry and a Mask entry, loaded as two separate bitmaps.
        ''' Adding a target means adding both names here and in the resource file.
        ''' </summary>
        Friend ReadOnly Property CopyToAccountPicture As Bitmap = GetImage("CopyToAccountPicture")
        Friend ReadOnly Property CopyToAccountMask As Bitmap = GetImage("CopyToAccountMask")
        Friend ReadOnly Property CopyToContractPicture As Bitmap = GetImage("CopyToContractPicture")
        Friend ReadOnly Property CopyToContractMask As Bitmap = GetImage("CopyToContractMask")
        Friend ReadOnly Property CopyToEventPicture As Bitmap = GetImage("CopyToEventPicture")
        Friend ReadOnly Property CopyToEventMask As Bitmap = GetImage("CopyToEventMask")
        Friend ReadOnly Property CopyToExhibitorFilePicture As Bitmap = GetImage("CopyToExhibitorFilePicture")
        Friend ReadOnly Property CopyToExhibitorFileMask As Bitmap = GetImage("CopyToExhibitorFileMask")
        Friend ReadOnly Property CopyToJobPicture As Bitmap = GetImage("CopyToJobPicture")
        Friend ReadOnly Property CopyToJobMask As Bitmap = GetImage("CopyToJobMask")
        Friend ReadOnly Property CopyToMeetingPicture As Bitmap = GetImage("CopyToMeetingPicture")
        Friend ReadOnly Property CopyToMeetingMask As Bitmap = GetImage("CopyToMeetingMask")
        Friend ReadOnly Property CopyToOpportunityPicture As Bitmap = GetImage("CopyToOpportunityPicture")
        Friend ReadOnly Property CopyToOpportunityMask As Bitmap = GetImage("CopyToOpportunityMask")
        Friend ReadOnly Property CopyToOrderPicture As Bitmap = GetImage("CopyToOrderPicture")
        Friend ReadOnly Property CopyToOrderMask As Bitmap = GetImage("CopyToOrderMask")
        Friend ReadOnly Property CopyToProjectPicture As Bitmap = GetImage("CopyToProjectPicture")
        Friend ReadOnly Property CopyToProjectMask As Bitmap = GetImage("CopyToProjectMask")
        Friend ReadOnly Property CopyToPurchaseOrderPicture As Bitmap = GetImage("CopyToPurchaseOrderPicture")
        Friend ReadOnly Property CopyToPurchaseOrderMask As Bitmap = GetImage("CopyToPurchaseOrderMask")
        Friend ReadOnly Property CopyToQuotePicture As Bitmap = GetImage("CopyToQuotePicture")
        Friend ReadOnly Property CopyToQuoteMask As Bitmap = GetImage("CopyToQuoteMask")
        Friend ReadOnly Property CopyToRequisitionPicture As Bitmap = GetImage("CopyToRequisitionPicture")
        Friend ReadOnly Property CopyToRequisitionMask As Bitmap = GetImage("CopyToRequisitionMask")
        ''' <summary>
        ''' The SendTo images have one entry per target. SendToInvoice and SendToVoucher lack the
        ''' Image suffix, so their keys in the resource file must lack it too.
        ''' </summary>
        Friend ReadOnly Property SendToAccountImage As Bitmap = GetImage("SendToAccountImage")
        Friend ReadOnly Property SendToContractImage As Bitmap = GetImage("SendToContractImage")
        Friend ReadOnly Property SendToEventImage As Bitmap = GetImage("SendToEventImage")
        Friend ReadOnly Property SendToExhibitorFileImage As Bitmap = GetImage("SendToExhibitorFileImage")
        Friend ReadOnly Property SendToJobImage As Bitmap = GetImage("SendToJobImage")
        Friend ReadOnly Property SendToMeetingImage As Bitmap = GetImage("SendToMeetingImage")
        Friend ReadOnly Property SendToOpportunityImage As Bitmap = GetImage("SendToOpportunityImage")
        Friend ReadOnly Property SendToOrderImage As Bitmap = GetImage("SendToOrderImage")
        Friend ReadOnly Property SendToProjectImage As Bitmap = GetImage("SendToProjectImage")
        Friend ReadOnly Property SendToPurchaseOrderImage As Bitmap = GetImage("SendToPurchaseOrderImage")
        Friend ReadOnly Property SendToQuoteImage As Bitmap = GetImage("SendToQuoteImage")
        Friend ReadOnly Property SendToRequisitionImage As Bitmap = GetImage("SendToRequisitionImage")
        Friend ReadOnly Property SendToInvoice As Bitmap = GetImage("SendToInvoice")
        Friend ReadOnly Property SendToVoucher As Bitmap = GetImage("SendToVoucher")
        ''' <summary>
        ''' The remaining names, including small_window in lower case, are looked up exactly as
        ''' written.
        ''' </summary>
        Friend ReadOnly Property Emails As Bitmap = GetImage("Emails")
        Friend ReadOnly Property Big_Icon As Bitmap = GetImage("Big_Icon")
        Friend ReadOnly Property Organization As Bitmap = GetImage("Organization")
        Friend ReadOnly Property RibbonLogo As Bitmap = GetImage("RibbonLogo")
        Friend ReadOnly Property Bookings As Bitmap = GetImage("Bookings")
        Friend ReadOnly Property small_window As Bitmap = GetImage("small_window")
    End Module
End Namespace
