' Maps an Office version string to the OfficeVersion enum by its major number. It logs the result
' through a shared trace logger created once from the global Office application.
Option Infer Off
Option Explicit On

Imports System.Windows.Forms
Imports AddInHelper
Imports AddIns

Public Class OfficeHelpers

    Private Shared ReadOnly TraceLogger As TraceLog = TraceLog.GetCurrentClassInstance(USIOfficeGlobals.OfficeApplication)

    Public Shared Function GetOfficeVersion(ByVal astrOfficeVersion As String) As OfficeVersion
        Dim lintVersion As Integer
        Dim lOfficeVersion As OfficeVersion = OfficeVersion.Unknown

        If astrOfficeVersion.IsNotNullOrWhitespace Then
            ' Only the text before the first dot counts, e.g. "15.0" gives 15; blank or unparsable
            ' text leaves 0, and 0, like any unlisted number, ends as Unknown.
            Integer.TryParse(astrOfficeVersion.Split("."c)(0), lintVersion)
        End If

        Select Case lintVersion
            Case 12
                lOfficeVersion = OfficeVersion.Office2007
            Case 14
                lOfficeVersion = OfficeVersion.Office2010
            Case 15
                lOfficeVersion = OfficeVersion.Office2013
            Case 16
                lOfficeVersion = OfficeVersion.Office2016
            Case Else
                lOfficeVersion = OfficeVersion.Unknown
        End Select

        TraceLogger.TraceVerbose("Office Version", lOfficeVersion)
        Return lOfficeVersion


    End Function

End Class
