' Logs exceptions and shows them to the user. Every logging path sends the exception to
' USIOffice.LogException, can show a MessageBox, and writes to a shared trace logger bound to
' Excel. The private handlers and HandleSaveSettingsFailure build texts for
' USIOffice.ShowMessageWindow from looked-up phrases plus exception text, with phrase 137 as the
' title. They open that window only when IsConstructed accepts Globals.ThisAddIn.
Imports System.Web.Services.Protocols
Imports AddInManager

Public Class ErrorHandler
    ''' <summary>
    ''' Shared by every method and created once, when the class is first used.
    ''' </summary>
    Private Shared ReadOnly TraceLogger As TraceLog = TraceLog.GetCurrentClassInstance(OfficeApplication.Excel)

    Public Shared Sub LogException(ex As Exception, Optional ablnShowMessage As Boolean = True)
        USIOffice.LogException(ex)
        If ablnShowMessage Then
            MessageBox.Show(ex.ToString)
        End If
        TraceLogger.TraceError(ex)
    End Sub

    ''' <summary>
    ''' Wraps ex as the inner exception of a new Exception carrying strMessage, so the USIOffice log
    ''' records both. The trace log receives only the original ex.
    ''' </summary>
    Public Shared Sub LogEBMSException(ex As Exception, strMessage As String, Optional ablnShowMessage As Boolean = True)
        USIOffice.LogException(New Exception(strMessage, ex))
        If ablnShowMessage Then
            MessageBox.Show(strMessage + vbCrLf + vbCrLf + ex.ToString)
        End If
        TraceLogger.TraceError(ex)
    End Sub

#Region "private methods"
    Private Shared Sub HandleSoapException(ex As SoapException)
        Dim strMessage As String
        Dim strTitle As String

        ' The shown text is phrase 138, a blank line, then the fault sub-title and the message
        ' built by GetSoapExceptionMessage.
        strMessage = GetSoapExceptionMessage(ex)
        strTitle = GetDefaultErrorMessageTitle()
        USIOffice.ShowMessageWindow(
                           USIOffice.Phrases.LookUp(138) + vbCrLf + vbCrLf +
                           strMessage,
                           strTitle, AddIns.Windows.MessageWindowStatus.Error)
    End Sub

    Private Shared Sub HandleUnhandledException(ex As Exception)
        If IsConstructed(Globals.ThisAddIn) Then
            USIOffice.ShowMessageWindow(
                                USIOffice.Phrases.LookUp(138) + vbCrLf + vbCrLf +
                                ex.ToString(),
                                GetDefaultErrorMessageTitle(), AddIns.Windows.MessageWindowStatus.Error)
        End If

    End Sub

    Private Shared Function GetSoapExceptionMessage(ex As SoapException) As String
        Dim strSubTitle As String
        Dim strMessage As String
        ' ex.Code is an XmlQualifiedName; Select Case compares it by name and namespace against
        ' the standard SOAP fault codes. For example, ServerFaultCode with message "timeout"
        ' yields "(Server Fault)" + vbCrLf + "timeout".
        If ex.Code.IsEmpty Then
            strSubTitle = "(Unknown Fault)"
        Else
            Select Case ex.Code
                Case SoapException.ClientFaultCode
                    strSubTitle = "(Client Fault)"
                Case SoapException.MustUnderstandFaultCode
                    strSubTitle = "(Must Understand Fault)"
                Case SoapException.ServerFaultCode
                    strSubTitle = "(Server Fault)"
                Case SoapException.VersionMismatchFaultCode
                    strSubTitle = "(Version Mismatch Fault)"
                Case Else
                    strSubTitle = "(Unknown Fault)"
            End Select
        End If

        strMessage = ex.Message

        Return strSubTitle + vbCrLf + strMessage
    End Function

#End Region

#Region "handle save settings failure"

    Public Shared Sub HandleSaveSettingsFailure(ex As Exception)
        ' Passing True shows a MessageBox first, so the user can see that box and then the message
        ' window that combines phrases 199 and 138 with the full exception text.
        ErrorHandler.LogException(ex, True)
        If IsConstructed(Globals.ThisAddIn) Then
            USIOffice.ShowMessageWindow(
                                  USIOffice.Phrases.LookUp(199) + vbCrLf + vbCrLf +
                                  USIOffice.Phrases.LookUp(138) + vbCrLf + vbCrLf +
                                  ex.ToString(),
                                  GetDefaultErrorMessageTitle(), AddIns.Windows.MessageWindowStatus.Error)
        End If
    End Sub
#End Region

    Private Shared Function GetDefaultErrorMessageTitle() As String
        Return USIOffice.Phrases.LookUp(137)
    End Function

End Class
