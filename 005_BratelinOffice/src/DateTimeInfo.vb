Option Strict On
Option Explicit On

''' <summary>
''' This class converts universal date times to local date times, and determines the appropriate time zones.
''' </summary>
<Serializable()>
Public Class DateTimeInfo
#Region "Constants"
	' This time zone is the one that is recorded in the database and
	' used by website to show date times. We always convert universal
	' date times to these type of date times before storing them in
	' the database.
	Public Shared ReadOnly USIDBTimeZone As String = If(Environment.OSVersion.Platform = PlatformID.Unix, "America/Chicago", "Central Standard Time")
#End Region

#Region "Members"
	''' <summary>
	''' One instant held in the caller's zone, in UTC and in the database zone. The constructors
	''' fill them in that order, each from the previous one. The setters change one field without
	''' updating the others.
	''' </summary>
	Private mdatUniversalDateTime As DateTime
	Private mdatLocalDateTime As DateTime
	Private mdatUSIDBDateTime As DateTime
#End Region

#Region "Methods"
	''' <summary>
	''' Gets the DateTime that has been converted from the USIDBLocalDateTime to the specified desired time zone.
	''' </summary>
	''' <param name="adatUSIDBDateTime">The DateTime that has been converted from the USIDBLocalDateTime.</param>
	''' <param name="aobjTimeZoneInfo">The desired time zone.</param>
	''' <returns>A desired Local DateTime that matches the specifed desired time zone.</returns>
	Public Shared Function GetLocalDate(adatUSIDBDateTime As Date, aobjTimeZoneInfo As TimeZoneInfo) As DateTime
		' The input is read as wall-clock time in the database zone, which observes daylight
		' saving: 10:00 there is 16:00 UTC in winter and 15:00 in summer. A Kind of Local or Utc
		' makes ConvertTimeToUtc throw ArgumentException.
		Dim datUniversalDateTime As DateTime
		Dim datLocalDateTime As DateTime

		''Adapt the datetime to the USIDBDateTime.
		datUniversalDateTime = TimeZoneInfo.ConvertTimeToUtc(adatUSIDBDateTime, TimeZoneInfo.FindSystemTimeZoneById(USIDBTimeZone))
		''Adapt the datetime to the local datetime.
		datLocalDateTime = TimeZoneInfo.ConvertTimeFromUtc(datUniversalDateTime, aobjTimeZoneInfo)

		Return datLocalDateTime
	End Function
#End Region

#Region "Properties"
	''' <summary>
	''' Gets the identifier of the database time zone.
	''' </summary>
	''' <value>The database time zone identifier.</value>
	''' <returns>The database time zone identifier.</returns>
	Public ReadOnly Property USIDBTimeZoneString() As String
		Get
			Return USIDBTimeZone
		End Get
	End Property

	''' <summary>
	''' Gets and Sets the universal DateTime.
	''' </summary>
	Public Property UniversalDateTime() As DateTime
		Get
			Return mdatUniversalDateTime
		End Get
		Set(ByVal value As DateTime)
			mdatUniversalDateTime = value
		End Set
	End Property

	''' <summary>
	''' Gets and Sets the local DateTime.
	''' </summary>
	Public Property LocalDateTime() As DateTime
		Get
			Return mdatLocalDateTime
		End Get
		Set(ByVal value As DateTime)
			mdatLocalDateTime = value
		End Set
	End Property

	''' <summary>
	''' Gets and Sets the USIDBLocalDateTime.
	''' </summary>
	Public Property USIDatabaseDateTime() As DateTime
		Get
			Return mdatUSIDBDateTime
		End Get
		Set(ByVal value As DateTime)
			mdatUSIDBDateTime = value
		End Set
	End Property

	''' <summary>
	''' Gets and Sets the USIDBLocalDateTime. The DateTime is adjusted for midnight.
	''' </summary>
	Public Property USIDatabaseEndDateTime As DateTime
		Get
			Return AdjustForMidnight(mdatUSIDBDateTime)
		End Get
		Set(value As DateTime)
		End Set
	End Property

	''' <summary>
	''' Gets whether the USIDatabaseDateTime has a value.
	''' </summary>
	Public Property IsValidDate As Boolean
		Get
			' Only exactly 1/1/1900 00:00 counts as no value. DateTime.MinValue and every other
			' date count as valid.
			Return (Date.Compare(mdatUSIDBDateTime, #1/1/1900#) <> 0)
		End Get
		Set(value As Boolean)
		End Set
	End Property

#End Region

#Region "Constructor"
	''' <summary>
	''' Creates an instance of the DateTimeInfo Class.
	''' </summary>
	Public Sub New()
		' Now() has Kind Local, which matches TimeZoneInfo.Local, so ConvertTimeToUtc accepts it.
		Me.New(Now(), TimeZoneInfo.Local)
	End Sub

	''' <summary>
	''' Creates an instance of the DateTimeInfo Class from the given DateTime and TimeZoneInfo.
	''' </summary>
	''' <param name="adatDateTime">The DateTime used to set the instance properties.</param>
	''' <param name="aobjTimeZone">The TimeZoneInfo used to convert dates to local date times.</param>
	Public Sub New(adatDateTime As DateTime, aobjTimeZone As TimeZoneInfo)
		' FindSystemTimeZoneById throws TimeZoneNotFoundException when the machine lacks the zone
		' id, and that is rethrown to the caller.
		Try
			''Set mdatLocalDateTime to the given DateTime.
			mdatLocalDateTime = adatDateTime
			''Convert from local date time to UTC date time.
			mdatUniversalDateTime = TimeZoneInfo.ConvertTimeToUtc(mdatLocalDateTime, aobjTimeZone)
			''Convert from universal date time to the USIDBDateTime.
			mdatUSIDBDateTime = TimeZoneInfo.ConvertTimeFromUtc(mdatUniversalDateTime, TimeZoneInfo.FindSystemTimeZoneById(USIDBTimeZone))
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Creates an instance of the DateTimeInfo Class from the given DateTime, TimeZoneInfo, and Time Zone Id.
	''' </summary>
	''' <param name="adatDateTime">The DateTime used to set the instance properties.</param>
	''' <param name="aobjTimeZone">The TimeZoneInfo used to convert dates to local date times.</param>
	''' <param name="astrTimeZoneId">The Time Zone Id.</param>
	Public Sub New(adatDateTime As DateTime, aobjTimeZone As TimeZoneInfo, astrTimeZoneId As String)
		Try
			''Set mdatLocalDateTime to the given DateTime.
			mdatLocalDateTime = adatDateTime

			' Nothing also equals String.Empty in Visual Basic, so both fall back to the database
			' zone. Any other id leaves the third field in that zone instead.
			If astrTimeZoneId = String.Empty Then
				astrTimeZoneId = USIDBTimeZone
			End If

			''Convert from local date time to UTC date time.
			mdatUniversalDateTime = TimeZoneInfo.ConvertTimeToUtc(mdatLocalDateTime, aobjTimeZone)
			''Convert from universal date time to the USIDBDateTime.
			mdatUSIDBDateTime = TimeZoneInfo.ConvertTimeFromUtc(mdatUniversalDateTime, TimeZoneInfo.FindSystemTimeZoneById(astrTimeZoneId))
		Catch ex As Exception
			Throw ex
		End Try
	End Sub
#End Region

#Region "Methods (Private)"
	''' <summary>
	''' Returns a string that contains the member information.
	''' </summary>
	''' <returns>A string that represents the member information.</returns>
	Public Overrides Function toString() As String
		Dim strReturn As String

		' Visual Basic names are case-insensitive, so this overrides Object.ToString. The class is
		' marked Serializable, so the JSON is not empty.
		strReturn = USIOfficeJSON.ObjectToJSON(Me)

		Return strReturn
	End Function

	''' <summary>
	''' If DateTime has no Time, assume that the caller means end of day.
	''' </summary>
	''' <param name="adatDateTime">The DateTime used to set the instance properties.</param>
	Private Function AdjustForMidnight(adatDateTime As DateTime) As DateTime
		Dim datAdjust As DateTime

		' Exactly midnight is taken as a date without time and moves to the next midnight. A
		' date-only end on the 5th becomes 00:00 on the 6th, covering the whole 5th.
		If adatDateTime.TimeOfDay = TimeSpan.Zero Then
			datAdjust = adatDateTime.AddDays(1)
		Else
			datAdjust = adatDateTime
		End If

		Return datAdjust
	End Function
#End Region
End Class
