''' <summary>
''' Exposes read-only Outlook settings: default calendar start and end values fetched by key through
''' OutlookFunctions, a stored program-files path, and a shared bookings-access check.
''' </summary>
Public Class OutlookVariables


  Dim mstrProgramFiles As String

  Private Shared Function GetHasAccessToBookings() As Boolean

    ' An unvalidated connection returns False before the add-in's loaded values are read.
    If Not USIOutlook.IsConnectionValidated Then
      Return False
    End If

    ' Only the exact value "Y" grants access; any other value gives False.
    Return AddIns.AddInManager.GetLoadedValue(Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.LoadedValues.HasAccessToBookings) = "Y"

  End Function

  Public ReadOnly Property ProgramFiles As String
    Get
      Return mstrProgramFiles
    End Get
  End Property

  Public ReadOnly Property CalendarEndTime As String
    Get
      Return OutlookFunctions.GetCalendarHexValue("CalDefEnd")
    End Get
  End Property

  Public ReadOnly Property CalendarStartTime As String
    Get
      Return OutlookFunctions.GetCalendarHexValue("CalDefStart")
    End Get
  End Property

End Class
