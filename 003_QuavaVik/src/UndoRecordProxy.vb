Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Bratelin.Office

<CLSCompliant(False)> Public Class UndoRecordProxy
    Implements IDisposable

#Region " Private Properties "

    Private WithEvents CurrentOwner As Object
    Private ReadOnly Property UndoRecord As Microsoft.Office.Interop.Word.UndoRecord
        Get
            Return mobjUndoRecord
        End Get
    End Property
    Private mobjUndoRecord As Microsoft.Office.Interop.Word.UndoRecord
    Private mblnIsUndoRecordAvailable As Boolean

#End Region ' Private Properties

#Region " Public Properties "

    Public ReadOnly Property IsUndoRecordAvailable As Boolean
        Get
            Return mblnIsUndoRecordAvailable
        End Get
    End Property

    Public ReadOnly Property IsRecordingCustomRecord As Boolean
        Get
            Return ClassModule.IsConstructed(UndoRecord) AndAlso UndoRecord.IsRecordingCustomRecord
        End Get
    End Property

#End Region ' Public Properties

#Region " Constructor "

    Public Sub New(ByVal aintOfficeVersion As AddIns.Constants.OfficeVersion)

        Try

            'To get proper application info on older versions of Word, the app may not be fully loaded when this is requested (e.g., using ThisApplication.Name)
            mblnIsUndoRecordAvailable = (CInt(aintOfficeVersion) >= 5)

            If (IsUndoRecordAvailable) Then

                ' The undo record is fetched only when the version passes the check. Otherwise it
                ' stays Nothing and every public method does nothing.
                mobjUndoRecord = Globals.ThisAddIn.Application.UndoRecord

            Else

                mobjUndoRecord = Nothing

            End If

        Catch ex As Exception
            'Handle exception
            Call GARSAZAOffice.LogException(ex)

        End Try

    End Sub

#End Region ' Constructor

#Region " Public Methods "

    Public Sub StartUndoRecord(ByVal astrCustomUndoRecordName As String)

        If CanPerformAction() Then

            Try
                Dim mobjOwner As MethodBase = GetCallingMethod(Me)

                Call StartUndoRecord(astrCustomUndoRecordName, mobjOwner)

            Catch ex As Exception
                'Handle exception
                Call GARSAZAOffice.LogException(ex)

            End Try

        End If

    End Sub

    Public Sub StartUndoRecord(ByVal astrCustomUndoRecordName As String, ByVal aobjOwner As Object)

        If CanPerformAction() Then

            Try

                ' A start while a custom record is already running is ignored and leaves the
                ' current owner in place, so nested starts cannot take over ending it.
                If Not UndoRecord.IsRecordingCustomRecord Then

                    'Force the name of the buffer and what operations take place within the buffer
                    UndoRecord.StartCustomRecord(astrCustomUndoRecordName)

                    'If another owner is making a request to end the undo record, it will not be honored
                    CurrentOwner = aobjOwner

                End If

            Catch ex As Exception
                'Handle exception
                Call GARSAZAOffice.LogException(ex)

            End Try

        End If

    End Sub

    Public Sub EndUndoRecord()

        If CanPerformAction() Then

            Try
                ' Ends the record only when this resolves to the same method object that
                ' StartUndoRecord stored as owner.
                Dim mobjOwner As MethodBase = GetCallingMethod(Me)

                Call EndUndoRecord(mobjOwner)

            Catch ex As Exception
                'Handle exception
                Call GARSAZAOffice.LogException(ex)

            Finally
                If Not UndoRecord.IsRecordingCustomRecord Then CurrentOwner = Nothing

            End Try

        End If

    End Sub

    Public Sub EndUndoRecord(ByVal aobjCaller As Object)

        If CanPerformAction() Then

            Try

                If UndoRecord IsNot Nothing AndAlso UndoRecord.IsRecordingCustomRecord Then

                    ' A null caller can end the record only when no owner was stored.
                    If aobjCaller IsNot Nothing OrElse CurrentOwner Is Nothing Then

                        ' The owner comparison is by reference. The record ends only for the
                        ' caller that started it, or for any non-null caller when no owner was
                        ' stored.
                        If aobjCaller Is CurrentOwner OrElse CurrentOwner Is Nothing Then

                            UndoRecord.EndCustomRecord()

                        End If

                    End If

                End If

            Catch ex As Exception
                Call GARSAZAOffice.LogException(ex)

            Finally
                ' The owner is cleared only once no record is running, so a rejected end keeps it.
                If Not UndoRecord.IsRecordingCustomRecord Then CurrentOwner = Nothing

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Returns False on older versions, or when the constructor failed and left the undo record
    ''' Nothing.
    ''' </summary>
    Private Function CanPerformAction() As Boolean

        If Not IsUndoRecordAvailable Then
            Return False
        ElseIf UndoRecord Is Nothing Then
            Return False
        End If

        Return True

    End Function

#End Region ' Public Methods

#Region " IDisposable Support "

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        ' The flag makes repeated calls release the COM object only once.
        If Not Me.disposedValue Then

            If disposing Then

                CurrentOwner = Nothing

            End If

            If Marshal.IsComObject(UndoRecord) Then Call Marshal.ReleaseComObject(UndoRecord)

        End If

        Me.disposedValue = True

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose

        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Call Me.Dispose(True)
        Call GC.SuppressFinalize(Me)

    End Sub

    Public Function GetCallingMethod(Of T As Class)(ByVal aobjClass As T) As MethodBase

        '  Use this function to find the user application's method that called a routine.
        '  Routine calling this function is in the StackFrame before the user application's class method

        'Find all Stack Frames between aobjClass and User Calling Method.
        'Unfortunately, Visual Basic wraps code with erroneous routines so
        'we have to wrap and test this code just for more odd cases
        Dim mmthBaseMethod As MethodBase = Nothing

        Try

            Dim mobjStack As New StackTrace()

            ' Skips every frame whose method belongs to this class, so the result is the first
            ' method outside it, the code that called Start or End, not this helper.
            Dim mobjStackFrame As StackFrame = (From lobjFrame As StackFrame In mobjStack.GetFrames Where lobjFrame.GetMethod().ReflectedType IsNot aobjClass.GetType).FirstOrDefault()

            If ClassModule.IsConstructed(mobjStackFrame) Then

                mmthBaseMethod = mobjStackFrame.GetMethod()

            End If

        Catch ex As Exception

        End Try

        'All else fails, return null
        Return mmthBaseMethod

    End Function

#End Region ' IDisposable Support

End Class
