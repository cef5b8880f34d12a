' Reports add-in errors to the user: web service faults show their client-facing message, and
' general exceptions open a new Outlook mail holding the exception text plus one screenshot per
' monitor. The shared App reference must be assigned before HandleException runs, since the mail
' is created through it. LogException passes to HandleException only when a debugger is attached,
' and HandleUnhandledException shows a message box instead of a mail.
Imports System.Web.Services.Protocols
Imports AddIns

Public Class OutlookErrorHandler

#Region "Public Properties"

#Region "App"
  ''' <summary>
  ''' Stores a reference to the Outlook.Application object
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Property App As Microsoft.Office.Interop.Outlook.Application

#End Region

#End Region

#Region "HandleException"

  Public Shared Sub LogException(ex As Exception)
    If Debugger.IsAttached Then
      HandleException(ex)
    End If
  End Sub

  ''' <summary>
  ''' Looks at the Detail property of the SoapException to see if any text was sent across from the Web Service and,
  ''' if so, displays it in a message box
  ''' </summary>
  ''' <param name="aobjException"></param>
  ''' <remarks></remarks>
  Public Shared Sub DisplayWebServiceErrorDetails(aobjException As SoapException)
    Dim objNode As System.Xml.XmlNode
    Dim strDetail As String
    Dim strTitle As String

    ' Nothing is shown unless the fault detail carries a ClientErrorMessage node; a missing title
    ' node leaves the caption empty.
    If aobjException.Detail.SelectSingleNode("ClientErrorMessage").IsConstructed Then
      objNode = aobjException.Detail.SelectSingleNode("ClientErrorMessage")
      strDetail = objNode.InnerText

      objNode = aobjException.Detail.SelectSingleNode("ClientErrorMessageTitle")
      strTitle = String.Empty
      If objNode.IsConstructed Then
        strTitle = objNode.InnerText
      End If
      MessageBox.Show(strDetail, strTitle)

    End If

  End Sub

#Region "HandleException"
  ''' <summary>
  ''' Creates a new MailItem with the exception information
  ''' </summary>
  ''' <param name="aobjEx"></param>
  ''' <remarks></remarks>
  Public Shared Sub HandleException(aobjEx As Exception)
    ' Any failure while building or showing the mail, including an unassigned App, is swallowed,
    ' so no mail appears and nothing is rethrown.
    Try
      Dim objMailItem As Microsoft.Office.Interop.Outlook.MailItem
      objMailItem = DirectCast(App.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem), Microsoft.Office.Interop.Outlook.MailItem)

      objMailItem.Subject = USIOutlook.Phrases.LookUp(289)
      objMailItem.Body = USIOutlook.Phrases.LookUp(290) & " " & vbCrLf & vbCrLf & aobjEx.ToString()

      AddScreenShots(objMailItem)

      ' Display(True) opens the mail modally for the user to review and send.
      objMailItem.Display(True)
    Catch ex As Exception

    End Try

  End Sub

  Private Shared Function GetDefaultErrorMessageTitle() As String
    Return USIOutlook.Phrases.LookUp(289)
  End Function

#End Region

  Public Shared Sub HandleUnhandledException(ex As Exception)

    ' The message is shown only when the add-in's Globals.ThisAddIn is constructed; otherwise the
    ' exception is dropped without notice.
    If Globals.ThisAddIn.IsConstructed Then
      USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(290) & vbCrLf & vbCrLf & ex.ToString(), GetDefaultErrorMessageTitle,
                             MessageBoxIcon.Error)
    End If

  End Sub

#Region "AddScreenShots"
  Private Shared Sub AddScreenShots(aobjMailItem As Microsoft.Office.Interop.Outlook.MailItem)
    Dim strImagePath As String
    Dim intCount As Integer
    Dim objUtil As ScreenShotUtil
    Dim objScreen As Screen

    intCount = 1
    objUtil = New ScreenShotUtil

    ' Screenshots are numbered from 1 in the order Screen.AllScreens lists the monitors, and each
    ' file is attached by value, copying it into the mail.
    For Each objScreen In Screen.AllScreens
      strImagePath = objUtil.GetScreenShot(intCount, objScreen)
      aobjMailItem.Attachments.Add(strImagePath, Microsoft.Office.Interop.Outlook.OlAttachmentType.olByValue)
      intCount += 1
    Next

    objUtil.Dispose()

  End Sub

#End Region

#End Region

End Class
