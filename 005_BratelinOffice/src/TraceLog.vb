Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Text

Public Class TraceLog

    '*****************************************************************
    '       V A R I A B L E S     S T A T I C S   -   S H A R E D
    '*****************************************************************
    Public Shared Property AppDebugSwitch As New BooleanSwitch("AppDebugSwitch", "Turns Debug logging on/off", "True")
    ''' <summary>
    ''' Levels are cumulative: at Warning, TraceError and TraceWarning pass their checks while
    ''' TraceInformation and TraceVerbose return without writing. The default Off stops all of them
    ''' unless the configuration file sets this switch by name.
    ''' </summary>
    Public Shared Property AppTraceSwitch As New TraceSwitch("AppTraceSwitch", "Sets Trace logging level", "Off")
    ''' <summary>
    ''' Filled in on first read of AppName and kept for the life of the process.
    ''' </summary>
    Private Shared mstrAppName As String
    ''' <summary>
    ''' The one listener shared by every instance; the Include properties, TraceLogDelimiter and the
    ''' OfficeApp setter all change it in place, so a change made through one instance affects all
    ''' the others.
    ''' </summary>
    Private Shared BratelinFileLogTraceListener As Logging.FileLogTraceListener
    ''' <summary>
    ''' The placeholder takes the application value, set first in the shared constructor and again
    ''' on every OfficeApp assignment.
    ''' </summary>
    Private Shared ReadOnly BaseFileNameFormat As String = "USI_{0}_AddIn_Trace_Log"
    Private Shared ReadOnly SourceMethodFormat As String = "{0}.{1}"
    ''' <summary>
    ''' Left-aligns the ID in a 50-character column, then a tab, then the value text; an ID longer
    ''' than 50 characters is written in full with no padding.
    ''' </summary>
    Private Shared ReadOnly IDValueFormat As String = "{0,-50}{1}{2}"
    ''' <summary>
    ''' Written in place of a value, or a delegate result, that is Nothing.
    ''' </summary>
    Private Shared ReadOnly NullText As String = "Null"
    Private Shared ReadOnly SpacesSeparator As String = "   "

    Public Shared ReadOnly DebugFormat As String = "DEBUG   {0}   {1}{2}{3}"

    Private Shared ReadOnly Property AppName As String
        Get
            ' Computed once. Element 0 of the command-line arguments is the program path, so only
            ' its file name part is kept; TraceEvent uses it as the event source.
            If mstrAppName Is Nothing Then
                mstrAppName = Path.GetFileName(System.Environment.GetCommandLineArgs()(0))
            End If
            Return mstrAppName
        End Get
    End Property

    Public Shared ReadOnly Property TraceLogFilePath As String
        Get
            ' Reports the full path the shared listener gives for its current log file.
            Return BratelinFileLogTraceListener.FullLogFileName
        End Get
    End Property

    Public Shared Property IncludeCallStack As Boolean
        Get
            ' Tests the Callstack bit of the listener's TraceOutputOptions; that bit decides
            ' whether the listener appends the call stack to each entry.
            Return BitmaskModule.GetIsFlagSet(BratelinFileLogTraceListener.TraceOutputOptions, TraceOptions.Callstack)
        End Get
        Set(value As Boolean)

            ' Changes the options only when the requested value differs, and alters just this one
            ' bit through BitmaskModule.
            If Not (value = IncludeCallStack) Then
                If (value) Then
                    BratelinFileLogTraceListener.TraceOutputOptions = BitmaskModule.SetFlag(BratelinFileLogTraceListener.TraceOutputOptions, TraceOptions.Callstack)
                Else
                    BratelinFileLogTraceListener.TraceOutputOptions = BitmaskModule.UnSetFlag(BratelinFileLogTraceListener.TraceOutputOptions, TraceOptions.Callstack)
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets whether tracing should write the logical operation stack.
    ''' </summary>
    ''' <remarks>The default value is False.</remarks>
    Public Shared Property IncludeLogicalOperationStack As Boolean
        Get
            ' Same pattern as IncludeCallStack, applied to the LogicalOperationStack bit of the
            ' shared listener.
            Return BitmaskModule.GetIsFlagSet(BratelinFileLogTraceListener.TraceOutputOptions, TraceOptions.LogicalOperationStack)
        End Get
        Set(value As Boolean)

            If Not (value = IncludeLogicalOperationStack) Then
                If (value) Then
                    BratelinFileLogTraceListener.TraceOutputOptions = BitmaskModule.SetFlag(BratelinFileLogTraceListener.TraceOutputOptions, TraceOptions.LogicalOperationStack)
                Else
                    BratelinFileLogTraceListener.TraceOutputOptions = BitmaskModule.UnSetFlag(BratelinFileLogTraceListener.TraceOutputOptions, TraceOptions.LogicalOperationStack)
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets whether tracing should write the ProcessID.
    ''' </summary>
    ''' <remarks>The default value is False.</remarks>
    Public Shared Property IncludeProcessID As Boolean
        Get
            ' Same pattern again, on the ProcessId bit; turning it on affects entries from every
            ' instance.
            Return BitmaskModule.GetIsFlagSet(BratelinFileLogTraceListener.TraceOutputOptions, TraceOptions.ProcessId)
        End Get
        Set(value As Boolean)

            If Not (value = IncludeProcessID) Then
                If (value) Then
                    BratelinFileLogTraceListener.TraceOutputOptions = BitmaskModule.SetFlag(BratelinFileLogTraceListener.TraceOutputOptions, TraceOptions.ProcessId)
                Else
                    BratelinFileLogTraceListener.TraceOutputOptions = BitmaskModule.UnSetFlag(BratelinFileLogTraceListener.TraceOutputOptions, TraceOptions.ProcessId)
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets whether tracing should write the ThreadID.
    ''' </summary>
    ''' <remarks>The default value is False.</remarks>
    Public Shared Property IncludeThreadId As Boolean
        Get
            ' Same pattern on the ThreadId bit of the shared listener's options.
            Return BitmaskModule.GetIsFlagSet(BratelinFileLogTraceListener.TraceOutputOptions, TraceOptions.ThreadId)
        End Get
        Set(value As Boolean)

            If Not (value = IncludeThreadId) Then
                If (value) Then
                    BratelinFileLogTraceListener.TraceOutputOptions = BitmaskModule.SetFlag(BratelinFileLogTraceListener.TraceOutputOptions, TraceOptions.ThreadId)
                Else
                    BratelinFileLogTraceListener.TraceOutputOptions = BitmaskModule.UnSetFlag(BratelinFileLogTraceListener.TraceOutputOptions, TraceOptions.ThreadId)
                End If
            End If

        End Set
    End Property

    Public Shared Property TraceLogDelimiter As String
        Get
            ' Passes straight through to the listener, which places the delimiter between the
            ' fields of each entry it writes.
            Return BratelinFileLogTraceListener.Delimiter
        End Get
        Set(value As String)
            BratelinFileLogTraceListener.Delimiter = value
        End Set
    End Property

    ''' <summary>
    ''' Runs once, before the first use of TraceLog. Append False makes the listener overwrite an
    ''' existing file of the same name rather than add to it. AutoFlush puts each entry on disk at
    ''' once, and DiscardMessages drops entries instead of throwing when the disk is full. Any
    ''' failure here is swallowed, so the class still loads.
    ''' </summary>
    Shared Sub New()

        Try
            BratelinFileLogTraceListener = New Logging.FileLogTraceListener("BratelinTraceLog")
            With BratelinFileLogTraceListener
                .Append = False
                .AutoFlush = True
                .BaseFileName = String.Format(BaseFileNameFormat, "Office")
                .DiskSpaceExhaustedBehavior = Logging.DiskSpaceExhaustedOption.DiscardMessages
                .IncludeHostName = False
                .Location = Logging.LogFileLocation.Custom
                ' A new file is started for each day.
                .LogFileCreationSchedule = Logging.LogFileCreationScheduleOption.Daily
            End With

            ' Registering here is what lets the Trace.TraceError, TraceWarning and
            ' TraceInformation calls below reach this file, along with any other registered
            ' listener.
            Trace.Listeners.Add(BratelinFileLogTraceListener)
        Catch ex As Exception
            ' Do Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Creates a new instance of the TraceLog for the containing class name
    ''' </summary>
    ''' <remarks>
    ''' This should really only be used within the new constructor to establish 
    ''' the initial class instance of the trace logging object
    ''' </remarks>
    Public Shared Function GetCurrentClassInstance(aintOfficeApp As OfficeApplication) As TraceLog

        ' Stays Nothing when the calling method is not constructed; an exception instead yields
        ' Object as the source type.
        Dim lobjClassType As Type = Nothing
        Try
            ' Found by walking the stack, so the result is the method that called this function,
            ' normally a constructor of the class that keeps the returned instance.
            Dim lobjCallingMethod As MethodBase = GetCallingMethod()

            If lobjCallingMethod.IsConstructed Then
                ' ReflectedType is the class through which the method was reached; it becomes the
                ' source name printed with every message.
                lobjClassType = lobjCallingMethod.ReflectedType
            End If
        Catch ex As Exception
            lobjClassType = GetType(Object)
        End Try

        ' Assigning OfficeApp in the initializer also renames the shared log file for every
        ' instance.
        Return New TraceLog() With {.SourceType = lobjClassType, .OfficeApp = aintOfficeApp}

    End Function

    ''' <summary>
    ''' Gets the method that is calling the tracing methods
    ''' </summary>
    Private Shared Function GetCallingMethod() As MethodBase

        Dim lobjCallingMethod As MethodBase = Nothing
        Try
            ' Captured before the Where filter runs, so the filter's own lambda frames are not
            ' part of the trace.
            Dim lobjStackTrace As StackTrace = New StackTrace()
            ' Frames run innermost first. Every frame whose method belongs to TraceLog or to
            ' Logging.Log is skipped, so the first frame left is the nearest caller outside the
            ' logging code.
            Dim lobjStackFrame As StackFrame = lobjStackTrace.GetFrames().Where(Function(frame) Not frame.GetMethod().ReflectedType Is GetType(TraceLog) AndAlso Not frame.GetMethod().ReflectedType Is GetType(Logging.Log)).FirstOrDefault()
            If lobjStackFrame.IsConstructed Then
                lobjCallingMethod = lobjStackFrame.GetMethod()
            End If
        Catch ex As Exception
            'Do Nothing
        End Try

        ' Nothing when the frame check fails or anything throws; GetSource then reaches its catch
        ' and prints Unknown as the source.
        Return lobjCallingMethod

    End Function

    '*****************************************************************
    '  P R I V A T E     &      P U B L I C    -   V A R I A B L E S
    '*****************************************************************
    Private mintOfficeApp As OfficeApplication
    Private mstrSourceTypeName As String
    ''' <summary>
    ''' Any DateTime format string; ffff gives four digits of fractional seconds, so close entries
    ''' can still be ordered.
    ''' </summary>
    Public Property DateFormat As String = "yyyy-MM-dd HH:mm:ss.ffff"
    Public Property OfficeApp As OfficeApplication
        Get
            Return mintOfficeApp
        End Get

        Set(value As OfficeApplication)
            mintOfficeApp = value

            ' Every assignment renames the shared listener's base file name, so the last instance
            ' to set OfficeApp decides the file for all.
            BratelinFileLogTraceListener.BaseFileName = String.Format(BaseFileNameFormat, mintOfficeApp.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Used to indicate the logged on user
    ''' </summary>
    ''' <remarks>
    ''' When user logon is not known or not yet authenticated, 
    ''' this value should be false.
    ''' </remarks>
    Public Property ShowLoggedOn As Boolean = True

    ''' <summary>
    ''' The default prints the short type name, a dot and the calling method, as in Foo.Bar.
    ''' </summary>
    Public Property SourceMode As SourceModes = SourceModes.TypeNameWithMethod

    Public Property SourceType As Type

    Private ReadOnly Property SourceTypeName As String
        Get
            ' Cached on first use, so a later change to SourceMode or SourceType does not change
            ' which name is printed. A Nothing SourceType throws here, and GetSource turns that
            ' into Unknown.
            If mstrSourceTypeName.IsNullOrWhiteSpace Then
                Select Case Me.SourceMode
                    Case SourceModes.FullTypeName, SourceModes.FullTypeNameWithMethod
                        mstrSourceTypeName = Me.SourceType.FullName
                    Case Else 'SourceModes.TypeNameWithMethod
                        mstrSourceTypeName = Me.SourceType.Name
                End Select
            End If

            Return mstrSourceTypeName
        End Get
    End Property

    '*****************************************************************
    '           T R A C I N G     -    E R R O R
    '*****************************************************************
    Public Sub TraceError(Optional astrMessage As String = "")

        Try

            ' The StringBuilder overload this resolves to checks the switch again; this first
            ' check spares the cost of building the message when the level is off.
            If Me.AppTraceSwitch.TraceError Then
                TraceError(GetTraceMessage(astrMessage))
            End If

        Catch err As Exception
            ' Failures while logging go only to the debug output and never reach the caller.
            Debug.Write(err.ToString)
        End Try

    End Sub

    Public Sub TraceError(astrID As String, aobjValue As Object)

        Try

            If Me.AppTraceSwitch.TraceError Then
                TraceError(GetTraceMessage(astrID, aobjValue))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Public Sub TraceError(Of T)(astrID As String, aobjValueFunc As Func(Of T))

        Try

            If Me.AppTraceSwitch.TraceError Then
                ' The delegate runs only after the level check passes, so a costly value is never
                ' computed when error tracing is off.
                TraceError(astrID, GetDelegateValue(aobjValueFunc))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Public Sub TraceError(aobjEx As Exception)

        Try

            If Me.AppTraceSwitch.TraceError Then
                ' The exception's full text, stack trace included, follows the header on its own
                ' line.
                TraceError(GetTraceMessage(aobjEx))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Public Sub TraceError(aobjMessage As StringBuilder)

        Try

            If Me.AppTraceSwitch.TraceError Then
                ' Trace.TraceError writes the finished text to every registered listener, the
                ' shared file listener among them.
                Trace.TraceError(aobjMessage.IfNullUse(String.Empty, Function(s) s.ToString))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Private Sub TraceError(astrFormat As String, ParamArray aobjValues() As Object)

        Try

            If Me.AppTraceSwitch.TraceError Then
                ' The values are merged into the format string by the Trace call with
                ' String.Format rules.
                Trace.TraceError(astrFormat, aobjValues)
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    '*****************************************************************
    '           T R A C I N G     -    E V E N T
    '*****************************************************************
    Public Sub TraceEvent(aintTraceEventType As TraceEventType, aobjMessage As StringBuilder)

        Try

            ' Error, Information and Warning go through the Trace class to all listeners. Every
            ' other event type, such as Verbose or Critical, needs the Verbose level and goes only
            ' to the shared file listener, with AppName as source and event ID 0.
            Select Case aintTraceEventType
                Case TraceEventType.Error

                    If Me.AppTraceSwitch.TraceError Then
                        Trace.TraceError(aobjMessage.IfIsConstructed(aobjMessage.ToString, String.Empty))
                    End If

                Case TraceEventType.Information

                    If Me.AppTraceSwitch.TraceInfo Then
                        Trace.TraceInformation(aobjMessage.IfIsConstructed(aobjMessage.ToString, String.Empty))
                    End If

                Case TraceEventType.Warning

                    If Me.AppTraceSwitch.TraceWarning Then
                        Trace.TraceWarning(aobjMessage.IfIsConstructed(aobjMessage.ToString, String.Empty))
                    End If

                Case Else

                    If Me.AppTraceSwitch.TraceVerbose Then
                        BratelinFileLogTraceListener.TraceEvent(New TraceEventCache(), AppName, aintTraceEventType, 0, aobjMessage.IfIsConstructed(aobjMessage.ToString, String.Empty))
                    End If

            End Select

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Same routing as the StringBuilder overload, but the formatting of the values is left to the
    ''' Trace call or the listener.
    ''' </summary>
    Private Sub TraceEvent(aintTraceEventType As TraceEventType, astrFormat As String, ParamArray aobjValues() As Object)

        Try

            Select Case aintTraceEventType
                Case TraceEventType.Error

                    If Me.AppTraceSwitch.TraceError Then
                        Trace.TraceError(astrFormat, aobjValues)
                    End If

                Case TraceEventType.Information

                    If Me.AppTraceSwitch.TraceInfo Then
                        Trace.TraceInformation(astrFormat, aobjValues)
                    End If

                Case TraceEventType.Warning

                    If Me.AppTraceSwitch.TraceWarning Then
                        Trace.TraceWarning(astrFormat, aobjValues)
                    End If

                Case Else

                    If Me.AppTraceSwitch.TraceVerbose Then
                        BratelinFileLogTraceListener.TraceEvent(New TraceEventCache(), AppName, aintTraceEventType, 0, astrFormat, aobjValues)
                    End If

            End Select

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    '*****************************************************************
    '        T R A C I N G     -    I N F O R M A T I O N
    '*****************************************************************
    Public Sub TraceInformation(Optional astrMessage As String = "")

        Try

            If Me.AppTraceSwitch.TraceInfo Then
                ' Resolves to the StringBuilder overload, which repeats the level check before
                ' writing.
                TraceInformation(GetTraceMessage(astrMessage))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Public Sub TraceInformation(astrID As String, aobjValue As Object)

        Try

            If Me.AppTraceSwitch.TraceInfo Then
                TraceInformation(GetTraceMessage(astrID, aobjValue))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Public Sub TraceInformation(Of T)(astrID As String, aobjValueFunc As Func(Of T))

        Try

            If Me.AppTraceSwitch.TraceInfo Then
                ' The delegate is invoked only when information tracing is on.
                TraceInformation(astrID, GetDelegateValue(aobjValueFunc))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Public Sub TraceInformation(aobjMessage As StringBuilder)

        Try

            If Me.AppTraceSwitch.TraceInfo Then
                Trace.TraceInformation(aobjMessage.IfNullUse(String.Empty, Function(s) s.ToString))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Private Sub TraceInformation(astrFormat As String, ParamArray aobjValues() As Object)

        Try

            If Me.AppTraceSwitch.TraceInfo Then
                Trace.TraceInformation(astrFormat, aobjValues)
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    '*****************************************************************
    '           T R A C I N G     -    V E R B O S E
    '*****************************************************************
    Public Sub TraceVerbose(Optional astrMessage As String = "")

        Try

            If Me.AppTraceSwitch.TraceVerbose Then
                TraceVerbose(GetTraceMessage(astrMessage))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Public Sub TraceVerbose(astrID As String, aobjValue As Object)

        Try

            If Me.AppTraceSwitch.TraceVerbose Then
                TraceVerbose(GetTraceMessage(astrID, aobjValue))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Public Sub TraceVerbose(Of T)(astrID As String, aobjValueFunc As Func(Of T))

        Try

            If Me.AppTraceSwitch.TraceVerbose Then
                TraceVerbose(astrID, GetDelegateValue(aobjValueFunc))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Public Sub TraceVerbose(aobjMessage As StringBuilder)

        Try

            If Me.AppTraceSwitch.TraceVerbose Then
                ' Verbose text bypasses Trace.Listeners and reaches only the file, through the
                ' Else branch of TraceEvent.
                TraceEvent(TraceEventType.Verbose, aobjMessage)
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Private Sub TraceVerbose(astrFormat As String, ParamArray aobjValues() As Object)

        Try

            If Me.AppTraceSwitch.TraceVerbose Then
                ' Also ends in TraceEvent's Else branch, so formatted verbose text goes only to
                ' the shared file listener.
                TraceEvent(TraceEventType.Verbose, astrFormat, aobjValues)
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    '*****************************************************************
    '           T R A C I N G     -    W A R N I N G
    '*****************************************************************
    Public Sub TraceWarning(Optional astrMessage As String = "")

        Try

            If Me.AppTraceSwitch.TraceWarning Then
                TraceWarning(GetTraceMessage(astrMessage))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Public Sub TraceWarning(astrID As String, aobjValue As Object)

        Try

            If Me.AppTraceSwitch.TraceWarning Then
                TraceWarning(GetTraceMessage(astrID, aobjValue))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Public Sub TraceWarning(Of T)(astrID As String, aobjValueFunc As Func(Of T))

        Try

            If Me.AppTraceSwitch.TraceWarning Then
                ' The delegate is invoked only when warning tracing is on.
                TraceWarning(astrID, GetDelegateValue(aobjValueFunc))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Public Sub TraceWarning(aobjMessage As StringBuilder)

        Try

            If Me.AppTraceSwitch.TraceWarning Then
                Trace.TraceWarning(aobjMessage.IfNullUse(String.Empty, Function(s) s.ToString))
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    Private Sub TraceWarning(astrFormat As String, ParamArray aobjValues() As Object)

        Try

            If Me.AppTraceSwitch.TraceWarning Then
                Trace.TraceWarning(astrFormat, aobjValues)
            End If

        Catch err As Exception
            Debug.Write(err.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the common header: timestamp, a tab, then the padded source. No separator follows the
    ''' source, so its right padding is what keeps messages lined up; a source longer than its
    ''' padding width runs straight into the message. A blank or whitespace-only message adds
    ''' nothing.
    ''' </summary>
    Private Function GetTraceMessage(Optional astrMessage As String = "") As StringBuilder

        Dim lobjTraceMessage As New StringBuilder
        With lobjTraceMessage

            ' Always write the datetime
            .Append(GetCurrentDateTime())

            ' Always write the source
            .Append(ControlChars.Tab)
            .Append(GetSource())

            If astrMessage.IsNotNullOrWhitespace Then
                .Append(astrMessage)
            End If

        End With

        Return lobjTraceMessage

    End Function

    Private Function GetTraceMessage(astrID As String, aobjValue As Object) As StringBuilder

        ' Always format ID and separator
        Dim lobjTraceMessage As StringBuilder = GetTraceMessage()
        ' With ID Count and value 3, this appends Count, 45 spaces, a tab and 3 after the header.
        lobjTraceMessage.AppendFormat(IDValueFormat, astrID, ControlChars.Tab, GetValueText(aobjValue))

        Return lobjTraceMessage

    End Function

    Private Function GetTraceMessage(aobjEx As Exception) As StringBuilder

        Dim lobjTraceMessage As StringBuilder = GetTraceMessage()
        ' Puts the exception text below the header, so the first line keeps the same layout as
        ' other entries.
        lobjTraceMessage.AppendLine()
        lobjTraceMessage.Append(aobjEx.ToString())

        Return lobjTraceMessage

    End Function

    Private Function GetCurrentDateTime() As String

        ' A Nothing format becomes empty, and DateTime.ToString treats an empty format like the
        ' general G format, so a timestamp is always written.
        If Me.DateFormat Is Nothing Then
            Me.DateFormat = String.Empty
        End If

        Return DateTime.Now.ToString(Me.DateFormat)

    End Function

    Private Function GetSource(Optional ByVal ablnIncludeRightPadding As Boolean = True) As String

        Dim lstrSource As String

        Try

            ' Example: with TypeNameWithMethod, type Foo and calling method Bar, the source is
            ' Foo.Bar padded with spaces to 75 characters.
            Select Case Me.SourceMode
                Case SourceModes.FullTypeName
                    lstrSource = Me.SourceTypeName.PadRight(SourcePadding.FullName)

                Case SourceModes.FullTypeNameWithMethod
                    ' GetCallingMethod runs for each message, so the method name is that of the
                    ' caller of the trace method for this entry, not the constructor seen when the
                    ' instance was made.
                    lstrSource = String.Format(SourceMethodFormat, Me.SourceTypeName, GetCallingMethod().Name).PadRight(SourcePadding.FullNameWithMethod)

                Case SourceModes.TypeName
                    lstrSource = Me.SourceTypeName.PadRight(SourcePadding.Name)

                Case SourceModes.TypeNameWithMethod
                    lstrSource = String.Format(SourceMethodFormat, Me.SourceTypeName, GetCallingMethod().Name).PadRight(SourcePadding.NameWithMethod)

                Case Else
                    lstrSource = Me.SourceTypeName.PadRight(SourcePadding.Name)

            End Select

        Catch ex As Exception
            Debug.Write(ex.ToString)
            ' Any failure, such as a missing SourceType or no calling method, still gives a usable
            ' entry with Unknown as its source.
            lstrSource = "Unknown"
        End Try

        Return lstrSource

    End Function

    Private Function GetValueText(aobjValue As Object) As String

        If aobjValue Is Nothing Then
            Return NullText
        Else
            Return aobjValue.ToString
        End If

    End Function

    Private Function GetDelegateValue(Of T)(aobjValueFunc As Func(Of T)) As Object

        ' Invoked only when present; otherwise Nothing comes back, which GetValueText prints as
        ' Null.
        If aobjValueFunc.IsConstructed() Then
            Return aobjValueFunc.Invoke()
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Selects the source text: the short or namespace-qualified type name, each with or without a
    ''' dot and the calling method's name.
    ''' </summary>
    Public Enum SourceModes
        TypeName
        FullTypeName
        TypeNameWithMethod
        FullTypeNameWithMethod
    End Enum

    ''' <summary>
    ''' Widths GetSource pads each SourceModes choice to; PadRight never truncates, so a longer name
    ''' simply widens that entry.
    ''' </summary>
    Friend Class SourcePadding
        Public Const FullName As Integer = 75
        Public Const FullNameWithMethod As Integer = 130
        Public Const Name As Integer = 40
        Public Const NameWithMethod As Integer = 75
    End Class

End Class
