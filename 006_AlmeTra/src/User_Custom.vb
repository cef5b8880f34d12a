Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports Microsoft.Office.Interop
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math
Imports Microsoft.Office.Core
Imports Microsoft.VisualBasic
Imports System.Data.SqlTypes
Imports System.Windows.Forms.ToolStripButton
Imports System.Web.Services.Protocols
Imports System.Web.Services
Imports System.Web
Imports MicrosoftIntergrationDTOs
Imports Newtonsoft.Json
Imports Microsoft.Office.Tools.Excel
Imports Excel = Microsoft.Office.Interop.Excel

#Region "Form Methods"


#End Region

#Region "Grid Methods"


#End Region


#Region "ComboBox Methods"


#End Region

#Region "Window Methods"


#End Region


#Region "MISC Methods"


#End Region
