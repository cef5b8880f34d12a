' Provides a shared check that reports whether the GL security codes value loaded through
' AddInManager is exactly "ANY".
Imports AddIns
Imports System
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Web.Services
Imports System.Web
Imports Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations
Imports SharedConstants = Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants
Imports Bratelin_Business.BusinessConstants
Imports Bratelin_DTO
Imports Bratelin_Business
Imports Microsoft.Office.Tools.Excel
Imports Excel = Microsoft.Office.Interop.Excel

Public Class ExcelReportingIntegrations


#Region "Public Shared Components"
    ''' <summary>
    ''' Both arguments are unused: the result depends only on the loaded GLSecurityCodes value, so
    ''' every organisation code and security code gives the same answer.
    ''' </summary>
    Public Shared Function GLSecurityIsUnion(ByVal astrOrgCode As String, Optional ByVal astrSecurityCode As String = "") As Boolean
        Return (AddInManager.GetLoadedValue(SharedConstants.LoadedValues.GLSecurityCodes) = "ANY")
    End Function

#End Region


End Class
