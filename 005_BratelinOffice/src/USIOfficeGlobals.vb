' Holds process-wide shared state and fixed values for the Office add-ins: the hosting
' OfficeApplication, standard data folders resolved when the type initializes, per-company
' subfolders created on first read, and a build date taken from an add-in DLL's file timestamp.
' Each lazy property keeps its result in a private shared field, so only the first read touches
' the file system. USIConstants groups delimiter characters, document class and subject codes,
' parameter names and Y/N flags. Nothing here locks, so two threads reading a lazy property at the
' same time may both run its setup.
Imports AddIns
Imports Newtonsoft.Json
Imports System.Reflection
Imports System.Web.Services.Protocols
Public Class USIOfficeGlobals

    Public Shared Property OfficeApplication As OfficeApplication

    ''' <summary>
    ''' SpecialFolderOption.Create makes GetFolderPath create the folder when it is missing, so
    ''' these three paths name existing directories once the type has been initialized.
    ''' </summary>
    Public Shared ReadOnly LocalAppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData, Environment.SpecialFolderOption.Create)
    Public Shared ReadOnly RoamingAppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData, Environment.SpecialFolderOption.Create)
    Public Shared ReadOnly CommonAppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData, Environment.SpecialFolderOption.Create)

    Public Shared ReadOnly Property MinimumRequiredBratelinVersion As String
        Get
            Return mstrMinimumRequiredBratelinVersion
        End Get
    End Property

    Public Shared ReadOnly Property USILocalAppDataPath As String
        Get
            ' The first read builds LocalApplicationData\<company name> and caches it, and later
            ' reads return the cached string without checking the disk again. A folder deleted
            ' after that first read is therefore not recreated here.
            If mstrUSILocalAppDataPath.IsNullOrWhiteSpace() Then
                ' The field is assigned before the directory is created, so if CreateDirectory
                ' throws, the exception leaves the getter but the path stays cached and is
                ' returned as is on the next read.
                mstrUSILocalAppDataPath = IO.Path.Combine(LocalAppDataPath, My.Application.Info.CompanyName)
                If Not IO.Directory.Exists(mstrUSILocalAppDataPath) Then
                    ' CreateDirectory also creates any missing parent folders and does nothing if
                    ' the folder already exists, so the Exists test only skips a call.
                    IO.Directory.CreateDirectory(mstrUSILocalAppDataPath)
                End If
            End If
            Return mstrUSILocalAppDataPath
        End Get
    End Property

    Public Shared ReadOnly Property USIRoamingAppDataPath As String
        Get
            ' Same caching as the local path, but rooted in the roaming profile folder.
            If mstrUSIRoamingAppDataPath.IsNullOrWhiteSpace() Then
                mstrUSIRoamingAppDataPath = IO.Path.Combine(RoamingAppDataPath, My.Application.Info.CompanyName)
                If Not IO.Directory.Exists(mstrUSIRoamingAppDataPath) Then
                    IO.Directory.CreateDirectory(mstrUSIRoamingAppDataPath)
                End If
            End If
            Return mstrUSIRoamingAppDataPath
        End Get
    End Property

    Public Shared ReadOnly Property USICommonAppDataPath As String
        Get
            ' Rooted in the machine-wide data folder. Creating a folder there can need more rights
            ' than the per-user folders, and a failure surfaces as an exception from this getter.
            If mstrUSICommonAppDataPath.IsNullOrWhiteSpace() Then
                mstrUSICommonAppDataPath = IO.Path.Combine(CommonAppDataPath, My.Application.Info.CompanyName)
                If Not IO.Directory.Exists(mstrUSICommonAppDataPath) Then
                    IO.Directory.CreateDirectory(mstrUSICommonAppDataPath)
                End If
            End If
            Return mstrUSICommonAppDataPath
        End Get
    End Property

    Private Shared mstrMinimumRequiredBratelinVersion As String
    Private Shared mstrUSILocalAppDataPath As String
    Private Shared mstrUSIRoamingAppDataPath As String
    Private Shared mstrUSICommonAppDataPath As String

    ''' <summary>
    ''' Nullable, so "not yet computed" is kept apart from any real date, including the 1/1/1900
    ''' fallback.
    ''' </summary>
    Private Shared mdtBuildDate As Date?
    Public Shared ReadOnly Property BuildDate() As Date
        Get
            ' GetBuildDate catches its own exceptions and always returns a value, so Value below
            ' cannot fail after this assignment.
            If Not mdtBuildDate.HasValue Then
                mdtBuildDate = GetBuildDate()
            End If
            Return mdtBuildDate.Value
        End Get
    End Property

    ''' <summary>
    ''' Looks in the executing assembly's folder for the Outlook, Word and Excel add-in DLLs in that
    ''' order and takes the first file that exists. If none exists, it falls back to the executing
    ''' assembly itself. The result is that file's local last-write time, so copying or reinstalling
    ''' the file changes the reported date.
    ''' </summary>
    Private Shared Function GetBuildDate() As Date
        Try
            Dim strConstantDirectory As String

            strConstantDirectory = IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
            Dim fi As IO.FileInfo
            Dim strAssemblyFilePath As String = IO.Path.Combine(strConstantDirectory, "Bratelin Outlook Add-in.dll")
            If Not IO.File.Exists(strAssemblyFilePath) Then
                strAssemblyFilePath = IO.Path.Combine(strConstantDirectory, "Bratelin Word Add-in.dll")
            End If
            If Not IO.File.Exists(strAssemblyFilePath) Then
                strAssemblyFilePath = IO.Path.Combine(strConstantDirectory, "Bratelin Excel Add-in.dll")
            End If

            If Not IO.File.Exists(strAssemblyFilePath) Then
                strAssemblyFilePath = Assembly.GetExecutingAssembly().Location
            End If

            ' An empty path returns the same 1/1/1900 value used on error, which equals
            ' USIConstants.NullDate.
            If strAssemblyFilePath.IsNullOrWhiteSpace() Then
                Return New Date(1900, 1, 1)

            Else
                fi = New IO.FileInfo(strAssemblyFilePath)
                Return fi.LastWriteTime

            End If

        Catch ex As Exception
            ' Assigning to the function name sets the return value, and Debug.Write only runs in
            ' builds that define DEBUG.
            GetBuildDate = New Date(1900, 1, 1)
            Debug.Write(ex.ToString())

        End Try

    End Function

End Class

Public Class USIConstants
    ''' <summary>
    ''' The "u" standard format gives a sortable, culture-invariant layout ending in Z, but it does
    ''' not convert the value to UTC; callers must pass a UTC value for the Z to be true.
    ''' </summary>
    Public Const UniversalSortableDateTimeFormat = "u"

    ''' <summary>
    ''' Delimiter3 is the broken bar U+00A6, not the pipe in Delimiter, and it lies outside ASCII,
    ''' so the text encoding matters wherever it is written as bytes.
    ''' </summary>
    Public Const Delimiter As Char = "|"c
    Public Const Delimiter2 As Char = ";"c
    Public Const Delimiter3 As Char = "¦"c
    Public Const Delimiter4 As Char = ":"c
    Public Const Delimiter5 As Char = ","c
    Public Const Delimiter6 As Char = "_"c
    Public Const Delimiter7 As Char = "-"c
    Public Const Delimiter8 As Char = "#"c
    Public Const Delimiter9 As Char = "."c
    Public Const Backslash As Char = "\"c
    Public Const Forwardslash As Char = "/"c

    Public Const AuthenticationFailure = "AuthenticationFailure"

    ''' <summary>
    ''' Shared ReadOnly rather than Const, so other assemblies read the value at run time instead of
    ''' compiling in a copy.
    ''' </summary>
    Public Shared ReadOnly Bratelin As String = "Bratelin"

    ''' <summary>
    ''' NullTime is a time-only literal, which Visual Basic stores as midnight on 1/1/0001, the same
    ''' as Date.MinValue.
    ''' </summary>
    Public Const NullDate As Date = #1/1/1900#
    Public Const NullTime As Date = #12:00:00 AM#

    ''' <summary>
    ''' The codes differ in length, and some are prefixes of others ("I" and "IM", "O" and "ODG"),
    ''' so they must be compared as whole strings and never by leading characters.
    ''' </summary>
    Public Class DocumentClasses
        Public Const StockFolder As String = "1"
        Public Const SpaceFolder As String = "2"
        Public Const ImportEntry As String = "3"
        Public Const EventTemplateFolder As String = "4"
        Public Const ResourceFolder As String = "5"
        Public Const JobTemplateFolder As String = "6"
        Public Const EDIXMLDocument As String = "7"
        Public Const EBMSSpreadsheet As String = "8"
        Public Const MiscEmailAttachment As String = "9"
        Public Const CadFloorplan As String = "999"
        Public Const AutoCADLT As String = "A"
        Public Const Video As String = "B"
        Public Const AdobeAcrobatReader As String = "C"
        Public Const Bitmap As String = "D"
        Public Const MicrosoftExcel As String = "E"
        Public Const RealPlayer As String = "F"
        Public Const AdobePageMaker As String = "G"
        Public Const Heading As String = "H"
        Public Const Imaging As String = "I"
        Public Const ImportedEmailMessage As String = "IM"
        Public Const JPEG As String = "J"
        Public Const GIF As String = "K"
        Public Const MicrosoftPublisher As String = "L"
        Public Const Email As String = "M"
        Public Const MeetingMatrixRoomSetups As String = "N"
        Public Const MeetingMatrixRoom As String = "O"
        Public Const OpenOfficeDraw As String = "ODG"
        Public Const OpenOfficeImpress As String = "ODP"
        Public Const OpenOfficeCalc As String = "ODS"
        Public Const OpenOfficeWriter As String = "ODT"
        Public Const EBMSSpreadsheetLegacy As String = "P"
        Public Const PNG As String = "PNG"
        Public Const QuickTimeMovie As String = "Q"
        Public Const InfoMakerReport As String = "R"
        Public Const CrystalReport As String = "RPT"
        Public Const MicrosoftWord As String = "S"
        Public Const MicrosoftPowerPoint As String = "T"
        Public Const Text As String = "TXT"
        Public Const AutoCAD As String = "U"
        Public Const MicrosoftVisioTechnical As String = "V"
        Public Const WordPerfect As String = "W"
        Public Const EBMScad As String = "X"
        Public Const EBMScadForExhibitions As String = "Y"
        Public Const HTMLDocument As String = "Z"
    End Class


    ''' <summary>
    ''' "GL" is a prefix of "GLA" and "GLI", so a prefix match would file a financial template or
    ''' inquiry under the plain financial code.
    ''' </summary>
    Public Class DocumentSubjects
        Public Const AbstractCode As String = "ABD"
        Public Const AccountsCode As String = "ACD"
        Public Const ContractsCode As String = "CND"
        Public Const EventsCode As String = "EVD"
        Public Const FixedAssetCode As String = "FXD"
        Public Const JournalCode As String = "JED"
        Public Const PurchaseOrdersCode As String = "PUR"
        Public Const QuotesCode As String = "QT"
        Public Const RequisitionsCode As String = "REQ"
        Public Const AccountTemplate As String = "STK"
        Public Const EventTemplate As String = "STE"
        Public Const ProjectsCode As String = "CAM"
        Public Const OrderCode As String = "ORD"
        Public Const GLInquiryCode As String = "GLI"
        Public Const FinancialTemplate As String = "GLA"
        Public Const FinancialCode As String = "GL"
        Public Const ExhibitorCode As String = "EXH"
        Public Const InventoryItemsCode As String = "ITD"
        Public Const ResourceCode As String = "RSM"
        Public Const SpaceCode As String = "RES"
        Public Const Invoices As String = "INV"
        Public Const Vouchers As String = "APV"
        Public Const Block As String = "BLK"
        Public Const EventAnalysisTemplate As String = "STA"
        Public Const JobTemplate As String = "STJ"
        Public Const TaxReportTemplate As String = "TXA"
        Public Const Personal As String = "PRS"
        Public Const Group As String = "GRP"
        Public Const Organization As String = "ORG"
        Public Const EventSuites As String = "ESD"
    End Class


    ''' <summary>
    ''' Each value is the literal key text, identical to the constant's name, so renaming a constant
    ''' does not change the key it supplies.
    ''' </summary>
    Public Class Parameters
        Public Const UserID As String = "UserID"
        Public Const Password As String = "Password"
        Public Const StartDate As String = "StartDate"
        Public Const EndDate As String = "EndDate"
        Public Const OrgCode As String = "OrgCode"
        Public Const InvoiceNbr As String = "InvoiceNbr"
        Public Const SupplierAcctCode As String = "SupplierAcctCode"
        Public Const BillToAccount As String = "BillToAccount"
        Public Const EvtDesc As String = "EvtDesc"
    End Class

    ''' <summary>
    ''' A structure used only as a container for the Y and N flag strings, which are compared as
    ''' one-letter strings.
    ''' </summary>
    Public Structure YesNo
        Public Const Yes As String = "Y"
        Public Const No As String = "N"
    End Structure
End Class
