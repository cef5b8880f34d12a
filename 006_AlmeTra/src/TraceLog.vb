' Writes the add-in's diagnostic messages to a daily log file through one shared
' FileLogTraceListener, which the shared constructor registers with System.Diagnostics.Trace.
' Callers get an instance from GetCurrentClassInstance, which walks the stack to record the
' calling type. Each instance formats a message as a timestamp, a tab, a padded source column, and
' then plain text, an ID/value pair or an exception. Every public Trace* call checks the shared
' AppTraceSwitch level before it does any work. Errors, warnings and information go through Trace
' to all registered listeners, while verbose and other event types are written straight to the
' shared listener, whose Include* and delimiter settings affect every instance at once.
Option Explicit On
Option Infer Off

Imports System.Reflection
Imports System.Text

Imports Microsoft.VisualBasic.Logging
Imports AddInManager
Public Class TraceLog

#Region "Constants"

    Public Shared ReadOnly DebugFormat As String = "DEBUG   {0}   {1}{2}{3}"
    ''' <summary>
    ''' Base name for the shared listener's file; under the daily schedule the listener adds a date
    ''' part to it.
    ''' </summary>
    Private Shared ReadOnly BaseFileName As String = "GARSAZA Excel Reporting AddIn Log"
    Private Shared ReadOnly SourceMethodFormat As String = "{0}.{1}"
    ''' <summary>
    ''' Puts the ID left-aligned in a 50-character column, then the separator, then the value text.
    ''' </summary>
    Private Shared ReadOnly IDValueFormat As String = "{0,-50}{1}{2}"
    ''' <summary>
    ''' Logged in place of a value that is Nothing.
    ''' </summary>
    Private Shared ReadOnly NullText As String = "Null"

#End Region

    Public Shared Property AppDebugSwitch As BooleanSwitch = New BooleanSwitch("AppDebugSwitch", "Turns Debug logging on/off", "False")
    ''' <summary>
    ''' The switch name lets the application config set the level; since it defaults to Off, no
    ''' Trace* method writes anything unless the level is raised, and each level also enables the
    ''' ones below it (Verbose implies Info, Warning and Error).
    ''' </summary>
    Public Shared Property AppTraceSwitch As TraceSwitch = New TraceSwitch("AppTraceSwitch", "Sets Trace logging level", TraceLevel.Off)

#Region "Shared Properties"
    Private Shared mstrAppName As String
    ''' <summary>
    ''' Computed once from the first command-line argument, the host executable's path reduced to
    ''' its file name, and used as the source name for events written directly to the listener.
    ''' </summary>
    Private Shared ReadOnly Property AppName As String
        Get
            If mstrAppName Is Nothing Then
                mstrAppName = System.IO.Path.GetFileName(Environment.GetCommandLineArgs()(0))
            End If
            Return mstrAppName
        End Get
    End Property

    ''' <summary>
    ''' One listener shared by every TraceLog instance, created in the shared constructor.
    ''' </summary>
    Private Shared BratelinFileLogTraceListener As FileLogTraceListener
    Public Shared ReadOnly Property TraceLogFilePath As String
        Get
            Return BratelinFileLogTraceListener.FullLogFileName
        End Get
    End Property

    ''' <summary>
    ''' Each Include* property toggles one TraceOptions bit on the shared listener; the setter
    ''' returns early when the bit already has the requested state, so the flag helpers run only on
    ''' a real change.
    ''' </summary>
    Public Shared Property IncludeCallStack As Boolean
        Get
            Return GetIsFlagSet(CInt(BratelinFileLogTraceListener.TraceOutputOptions), CInt(TraceOptions.Callstack))
        End Get
        Set(value As Boolean)
            If value = IncludeCallStack Then Exit Property
            If value = True Then
                BratelinFileLogTraceListener.TraceOutputOptions = CType(SetFlag(CInt(BratelinFileLogTraceListener.TraceOutputOptions), CInt(TraceOptions.Callstack)), TraceOptions)
            Else
                BratelinFileLogTraceListener.TraceOutputOptions = CType(UnSetFlag(CInt(BratelinFileLogTraceListener.TraceOutputOptions), CInt(TraceOptions.Callstack)), TraceOptions)
            End If
        End Set
    End Property
    Public Shared Property IncludeLogicalOperationStack As Boolean
        Get
            Return GetIsFlagSet(CInt(BratelinFileLogTraceListener.TraceOutputOptions), CInt(TraceOptions.LogicalOperationStack))
        End Get
        Set(value As Boolean)
            If value = IncludeLogicalOperationStack Then Exit Property
            If value = True Then
                BratelinFileLogTraceListener.TraceOutputOptions = CType(SetFlag(CInt(BratelinFileLogTraceListener.TraceOutputOptions), CInt(TraceOptions.LogicalOperationStack)), TraceOptions)
            Else
                BratelinFileLogTraceListener.TraceOutputOptions = CType(UnSetFlag(CInt(BratelinFileLogTraceListener.TraceOutputOptions), CInt(TraceOptions.LogicalOperationStack)), TraceOptions)
            End If
        End Set
    End Property
    Public Shared Property IncludeProcessID As Boolean
        Get
            Return GetIsFlagSet(CInt(BratelinFileLogTraceListener.TraceOutputOptions), CInt(TraceOptions.ProcessId))
        End Get
        Set(value As Boolean)
            If value = IncludeProcessID Then Exit Property
            If value = True Then
                BratelinFileLogTraceListener.TraceOutputOptions = CType(SetFlag(CInt(BratelinFileLogTraceListener.TraceOutputOptions), CInt(TraceOptions.ProcessId)), TraceOptions)
            Else
                BratelinFileLogTraceListener.TraceOutputOptions = CType(UnSetFlag(CInt(BratelinFileLogTraceListener.TraceOutputOptions), CInt(TraceOptions.ProcessId)), TraceOptions)
            End If
        End Set
    End Property
    Public Shared Property IncludeThreadId As Boolean
        Get
            Return GetIsFlagSet(CInt(BratelinFileLogTraceListener.TraceOutputOptions), CInt(TraceOptions.ThreadId))
        End Get
        Set(value As Boolean)
            If value = IncludeThreadId Then Exit Property
            If value = True Then
                BratelinFileLogTraceListener.TraceOutputOptions = CType(SetFlag(CInt(BratelinFileLogTraceListener.TraceOutputOptions), CInt(TraceOptions.ThreadId)), TraceOptions)
            Else
                BratelinFileLogTraceListener.TraceOutputOptions = CType(UnSetFlag(CInt(BratelinFileLogTraceListener.TraceOutputOptions), CInt(TraceOptions.ThreadId)), TraceOptions)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Separator the listener places between the fields of each line it writes.
    ''' </summary>
    Public Shared Property TraceLogDelimiter As String
        Get
            Return BratelinFileLogTraceListener.Delimiter
        End Get
        Set(value As String)
            BratelinFileLogTraceListener.Delimiter = value
        End Set
    End Property
#End Region

#Region "Shared Constructor"
    ''' <summary>
    ''' Runs once, before the class is first used; any failure is caught and ignored, so loading the
    ''' class does not fail even if the listener cannot be set up.
    ''' </summary>
    Shared Sub New()
        Try
            BratelinFileLogTraceListener = New FileLogTraceListener("BratelinTraceLog")
            With BratelinFileLogTraceListener
                ' An existing log file with the same name is overwritten rather than extended.
                .Append = False
                ' Flushes after each write so entries already on disk survive an abrupt end of the
                ' host process.
                .AutoFlush = True
                .BaseFileName = BaseFileName
                ' When the disk-space limits are reached, messages are dropped instead of raising
                ' an exception into the logging call.
                .DiskSpaceExhaustedBehavior = DiskSpaceExhaustedOption.DiscardMessages
                .IncludeHostName = False
                .Location = LogFileLocation.Custom
                .LogFileCreationSchedule = LogFileCreationScheduleOption.Daily
            End With
            ' Registration is what lets Trace.TraceError, TraceWarning and TraceInformation reach
            ' this file.
            System.Diagnostics.Trace.Listeners.Add(BratelinFileLogTraceListener)
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Shared Methods - GetCurrentClassInstance, GetCallingMethod"

    ''' <summary>
    ''' Records as SourceType the ReflectedType of the first stack frame outside TraceLog and Log,
    ''' so a call from Report's code tags messages with Report; if no such frame is found,
    ''' SourceType stays Nothing, and if the lookup throws, Object is used.
    ''' </summary>
    Public Shared Function GetCurrentClassInstance(aintOfficeApp As OfficeApplication) As TraceLog
        Dim objType As Type = Nothing
        Dim objMethodBase As MethodBase
        Try

            objMethodBase = GetCallingMethod()
            If IsConstructed(objMethodBase) Then
                objType = objMethodBase.ReflectedType
            End If
        Catch ex As Exception
            objType = GetType(Object)
        End Try

        Return New TraceLog With {.SourceType = objType, .OfficeApp = aintOfficeApp}
    End Function

    Private Shared Function GetCallingMethod() As Reflection.MethodBase
        Dim objMethodBase As MethodBase = Nothing
        Try
            ' The stack is captured inside this method, so the innermost frames belong to TraceLog
            ' itself; for Report.Run calling TraceInformation, the frames of GetCallingMethod,
            ' GetSource, GetTraceMessage and TraceInformation are skipped and Report.Run is
            ' returned.
            Dim currentStackTrace As StackTrace = New System.Diagnostics.StackTrace()
            Dim stackFrames As StackFrame() = currentStackTrace.GetFrames()
            Dim objStackFrame As StackFrame = stackFrames.Where(Function(frame) (frame.GetMethod.ReflectedType IsNot GetType(TraceLog)) AndAlso
                                                                             (frame.GetMethod.ReflectedType IsNot GetType(Log))).FirstOrDefault
            If IsConstructed(objStackFrame) Then
                objMethodBase = objStackFrame.GetMethod()
            End If
        Catch ex As Exception

        End Try

        Return objMethodBase
    End Function
#End Region

#Region "_SPECIAL_INSTANCE_PROPERTIES_"
    ''' <summary>
    ''' Timestamp pattern with four fractional-second digits.
    ''' </summary>
    Public Property DateFormat As String = "yyyy-MM-dd HH:mm:ss.ffff"

    Private mintOfficeApp As OfficeApplication

    Public Property OfficeApp As OfficeApplication
        Get
            Return mintOfficeApp
        End Get
        Set(ByVal value As OfficeApplication)
            mintOfficeApp = value
            ' Writes the shared constant back onto the shared listener, so setting this on any
            ' instance affects all of them.
            BratelinFileLogTraceListener.BaseFileName = BaseFileName
        End Set
    End Property

    Public Property ShowLoggedOn As Boolean = True
    Public Property SourceMode As SourceModes = SourceModes.TypeNameWithMethod
    Public Property SourceType As Type
    Private mstrSourceTypeName As String
    ''' <summary>
    ''' Built on first use and cached, so changing SourceMode after the first message does not
    ''' switch between full and short type names.
    ''' </summary>
    Private ReadOnly Property SourceTypeName As String
        Get
            If mstrSourceTypeName.IsNullOrEmpty Then
                Select Case SourceMode
                    Case SourceModes.FullTypeName, SourceModes.FullTypeNameWithMethod
                        mstrSourceTypeName = SourceType.FullName
                    Case Else
                        mstrSourceTypeName = SourceType.Name
                End Select
            End If
            Return mstrSourceTypeName
        End Get
    End Property
#End Region

#Region "Methods supporting generic logging in Excel code"

#Region "System.Diagnostic.Trace Wrapper Methods"
    ''' <summary>
    ''' Builds the message only after the switch check, then passes it to the StringBuilder
    ''' overload, which checks again and writes it.
    ''' </summary>
    Public Sub TraceError(Optional astrMessage As String = "")
        Try
            If AppTraceSwitch.TraceError Then TraceError(GetTraceMessage(astrMessage))
        Catch ex As Exception

        End Try
    End Sub
    Public Sub TraceError(astrID As String, aobjValue As Object)
        Try
            If AppTraceSwitch.TraceError Then TraceError(GetTraceMessage(astrID, aobjValue))
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The value function is invoked only when the level is enabled, which keeps costly values from
    ''' being computed when nothing will be logged; a missing function yields Nothing as T, so for a
    ''' value type such as Integer the logged text is 0, not Null.
    ''' </summary>
    Public Sub TraceError(Of T)(astrID As String, aobjValueFunc As Func(Of T))
        Try
            If AppTraceSwitch.TraceError Then TraceError(astrID, If(aobjValueFunc Is Nothing, Nothing, aobjValueFunc.Invoke()))
        Catch ex As Exception

        End Try
    End Sub
    Public Sub TraceError(aobjEx As Exception)
        Try
            If AppTraceSwitch.TraceError Then TraceError(GetTraceMessage(aobjEx))
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Trace.TraceError sends the text to every listener in Trace.Listeners, not only the shared
    ''' file listener.
    ''' </summary>
    Public Sub TraceError(aobjMessage As StringBuilder)
        Try
            If AppTraceSwitch.TraceError Then System.Diagnostics.Trace.TraceError(IfNullUse(aobjMessage, String.Empty, Function(s) (s.ToString)))
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Maps each event type to its switch level; Error, Information and Warning go through Trace,
    ''' and every other type falls to the last branch.
    ''' </summary>
    Public Sub TraceEvent(aintTraceEventType As TraceEventType, aobjMessage As StringBuilder)
        Try
            Select Case aintTraceEventType
                Case TraceEventType.Error
                    If AppTraceSwitch.TraceError Then System.Diagnostics.Trace.TraceError(IfNullUse(aobjMessage, String.Empty, aobjMessage.ToString))
                Case TraceEventType.Information
                    If AppTraceSwitch.TraceInfo Then System.Diagnostics.Trace.TraceInformation(IfNullUse(aobjMessage, String.Empty, aobjMessage.ToString))
                Case TraceEventType.Warning
                    If AppTraceSwitch.TraceWarning Then System.Diagnostics.Trace.TraceWarning(IfNullUse(aobjMessage, String.Empty, aobjMessage.ToString))
                Case Else 'Verbose
                    ' This branch also takes Critical, Start, Stop and the other remaining types,
                    ' checks only the Verbose level, and writes to the shared listener alone with
                    ' AppName as the source and event id 0.
                    If AppTraceSwitch.TraceVerbose Then BratelinFileLogTraceListener.TraceEvent(New TraceEventCache, AppName, aintTraceEventType, 0, IfNullUse(aobjMessage, String.Empty, aobjMessage.ToString))
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Public Sub TraceInformation(Optional astrMessage As String = "")
        Try
            If AppTraceSwitch.TraceInfo Then TraceInformation(GetTraceMessage(astrMessage))
        Catch ex As Exception

        End Try
    End Sub
    Public Sub TraceInformation(astrID As String, aobjValue As Object)
        Try
            If AppTraceSwitch.TraceInfo Then TraceInformation(GetTraceMessage(astrID, aobjValue))
        Catch ex As Exception

        End Try
    End Sub
    Public Sub TraceInformation(Of T)(astrID As String, aobjValueFunc As Func(Of T))
        Try
            If AppTraceSwitch.TraceInfo Then TraceInformation(astrID, If(aobjValueFunc Is Nothing, Nothing, aobjValueFunc.Invoke()))
        Catch ex As Exception

        End Try
    End Sub
    Public Sub TraceInformation(aobjMessage As StringBuilder)
        Try
            If AppTraceSwitch.TraceInfo Then System.Diagnostics.Trace.TraceInformation(IfNullUse(aobjMessage, String.Empty, Function(s) s.ToString))
        Catch ex As Exception

        End Try
    End Sub

    Public Sub TraceVerbose(Optional astrMessage As String = "")
        Try
            If AppTraceSwitch.TraceVerbose Then TraceVerbose(GetTraceMessage(astrMessage))
        Catch ex As Exception

        End Try
    End Sub
    Public Sub TraceVerbose(astrID As String, aobjValue As Object)
        Try
            If AppTraceSwitch.TraceVerbose Then TraceVerbose(GetTraceMessage(astrID, aobjValue))
        Catch ex As Exception

        End Try
    End Sub
    Public Sub TraceVerbose(Of T)(astrID As String, aobjValueFunc As Func(Of T))
        Try
            If AppTraceSwitch.TraceVerbose Then TraceVerbose(astrID, If(aobjValueFunc Is Nothing, Nothing, aobjValueFunc.Invoke()))
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sends verbose text through TraceEvent, so it reaches the shared file and no other Trace
    ''' listener.
    ''' </summary>
    Public Sub TraceVerbose(aobjMessage As StringBuilder)
        Try
            If AppTraceSwitch.TraceVerbose Then TraceEvent(TraceEventType.Verbose, aobjMessage)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub TraceWarning(Optional astrMessage As String = "")
        Try
            If AppTraceSwitch.TraceWarning Then TraceWarning(GetTraceMessage(astrMessage))
        Catch ex As Exception

        End Try
    End Sub
    Public Sub TraceWarning(astrID As String, aobjValue As Object)
        Try
            If AppTraceSwitch.TraceWarning Then TraceWarning(GetTraceMessage(astrID, aobjValue))
        Catch ex As Exception

        End Try
    End Sub
    Public Sub TraceWarning(Of T)(astrID As String, aobjValueFunc As Func(Of T))
        Try
            If AppTraceSwitch.TraceWarning Then TraceWarning(astrID, If(aobjValueFunc Is Nothing, Nothing, aobjValueFunc.Invoke()))
        Catch ex As Exception

        End Try
    End Sub
    Public Sub TraceWarning(aobjMessage As StringBuilder)
        Try
            If AppTraceSwitch.TraceWarning Then System.Diagnostics.Trace.TraceWarning(IfNullUse(aobjMessage, String.Empty, Function(s) s.ToString))
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Private Methods supporting the public methods"
    ''' <summary>
    ''' Header layout: timestamp, tab, source column padded to its mode's width, then the message
    ''' when it is not blank; for example "Report.Run" in TypeNameWithMethod mode is padded to 75
    ''' characters.
    ''' </summary>
    Private Function GetTraceMessage(Optional astrMessage As String = "") As StringBuilder
        Dim sbMessage As New StringBuilder
        With sbMessage
            .Append(GetCurrentDateTime)
            .Append(Utils.Tab)
            .Append(GetSource(True))
            If Not String.IsNullOrWhiteSpace(astrMessage) Then
                .Append(astrMessage)
            End If
        End With
        Return sbMessage
    End Function

    ''' <summary>
    ''' For ID "Rows" and value 12, appends "Rows" followed by 46 spaces, the separator and "12"
    ''' after the header.
    ''' </summary>
    Private Function GetTraceMessage(astrID As String, aobjValue As Object) As StringBuilder
        Dim sbMessage As StringBuilder = GetTraceMessage()
        sbMessage.AppendFormat(IDValueFormat, astrID, Utils.Tab, GetValueText(aobjValue))
        Return sbMessage
    End Function

    ''' <summary>
    ''' The exception starts on its own line, and its ToString output includes its type, message,
    ''' inner exceptions and stack trace.
    ''' </summary>
    Private Function GetTraceMessage(aobjEx As Exception) As StringBuilder
        Dim sbMessage As StringBuilder = GetTraceMessage()
        sbMessage.AppendLine()
        sbMessage.Append(aobjEx.ToString)
        Return sbMessage
    End Function

    Private Function GetCurrentDateTime() As String
        ' A Nothing format is replaced with an empty string and stored back into DateFormat before
        ' formatting.
        If DateFormat Is Nothing Then DateFormat = String.Empty

        Return Date.Now.ToString(DateFormat)
    End Function
    ''' <summary>
    ''' In the WithMethod modes each call captures a new stack trace to find the caller's method
    ''' name; PadRight does not shorten longer text, and any exception, such as SourceType or the
    ''' calling method being Nothing, gives "Unknown" instead.
    ''' </summary>
    Private Shadows Function GetSource(Optional ablnIncludeRightPadding As Boolean = True) As String
        Dim result As String
        Try

            Select Case SourceMode
                Case SourceModes.FullTypeName
                    result = SourceTypeName.PadRight(SourcePadding.FullName)
                Case SourceModes.FullTypeNameWithMethod
                    result = String.Format(SourceMethodFormat, SourceTypeName, GetCallingMethod.Name).PadRight(SourcePadding.FullNameWithMethod)
                Case SourceModes.TypeName
                    result = SourceTypeName.PadRight(SourcePadding.Name)
                Case SourceModes.TypeNameWithMethod
                    result = String.Format(SourceMethodFormat, SourceTypeName, GetCallingMethod.Name).PadRight(SourcePadding.NameWithMethod)
                Case Else
                    result = SourceTypeName.PadRight(SourcePadding.Name)
            End Select

        Catch ex As Exception
            result = "Unknown"
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Nothing becomes NullText; anything else uses its own ToString.
    ''' </summary>
    Private Function GetValueText(aobjValue As Object) As String
        Dim strValueText As String
        If aobjValue Is Nothing Then
            strValueText = NullText
        Else
            strValueText = aobjValue.ToString
        End If
        Return strValueText
    End Function
#End Region

#End Region

    ''' <summary>
    ''' Chooses whether the source column uses the short or the namespace-qualified type name, and
    ''' whether the calling method name follows it.
    ''' </summary>
    Public Enum SourceModes
        TypeName
        FullTypeName
        TypeNameWithMethod
        FullTypeNameWithMethod
    End Enum

    ''' <summary>
    ''' Column widths used by GetSource, one for each SourceModes value.
    ''' </summary>
    Friend Class SourcePadding
        Public Const FullName As Integer = 75
        Public Const FullNameWithMethod As Integer = 130
        Public Const Name As Integer = 40
        Public Const NameWithMethod As Integer = 75
    End Class
End Class
