' Totals general-ledger entry headers from their detail rows, and pushes economic-impact and
' segmentation values read from worksheet cells. TotalEntry filters the detail table's shared
' default view to one header's rows, sums debits and credits into that header, and flags it "E"
' when the lines do not balance. UpdateMeetings walks the pending update rows and reads the cell
' each row names. It checks or trims that cell's value and makes at most one
' CallUpdateEconomicImpact call after the loop.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic

Imports System.Runtime.InteropServices.Marshal
Imports System.Windows.Forms.CheckBox

Imports BratelinDALStudio.BratelinWebServiceReference
Imports BratelinDALStudio.BratelinWebServiceReference2


Partial Public Class wdEventRun : Inherits USIExcelBaseForm

    ''' <summary>
    ''' Members start at 1, so a Mode variable left at its default of 0 matches none of them.
    ''' </summary>
    Private Enum Mode
		Run = 1
		Update = 2
        ListRetrievals = 3
    End Enum

    ''' <summary>
    ''' Positive amounts are added to the debit total and all others to the credit total, so the
    ''' difference is debit plus credit. For example, detail lines of 100, -60 and -40 give debit
    ''' 100, credit -100 and difference 0, while 100 and -70 give difference 30, which marks the
    ''' header "E".
    ''' </summary>
    Private Sub TotalEntry(ByVal arowGL100 As GL100_ENTRY_HDRRow, ByVal atblGL101 As GL101_ENTRY_DTLDataTable)

        Try
            Dim decDebit, decCredit, decAmount As Decimal
            Dim intCount As Integer
            Dim rowWork As GL100_ENTRY_HDRRow

            decDebit = 0
            decCredit = 0
            intCount = 0
            rowWork = arowGL100

            ' The filter matches the header on organisation, FYP, entry number and source, and
            ' compares every field as quoted text.
            atblGL101.DefaultView.RowFilter = "GL101_ORG_CODE = '" & rowWork.GL100_ORG_CODE & "' AND GL101_FYP = '" & rowWork.GL100_FYP & "' AND GL101_ENTRY_NBR = '" & rowWork.GL100_ENTRY_NBR & "' AND GL101_SOURCE = '" & rowWork.GL100_SOURCE & "'"
            For Each drvEntry As DataRowView In atblGL101.DefaultView
                decAmount = 0
                decAmount = CDec(drvEntry("GL101_AMT"))
                ' Zero amounts fall into the credit branch and add nothing, but they still count
                ' toward GL100_NBR_ENTRIES.
                If decAmount > 0 Then
                    decDebit += decAmount
                Else
                    decCredit += decAmount
                End If
                ' A detail row in status "E" makes the header "E", and nothing here sets the
                ' header back to another status.
                If CStr(drvEntry("GL101_ENTRY_STS")) = "E" Then rowWork.GL100_ENTRY_STS = "E"
                intCount += 1
            Next

            rowWork.GL100_ENTRY_CREDIT = decCredit
            rowWork.GL100_ENTRY_DEBIT = decDebit
            rowWork.GL100_DIFF = decDebit + decCredit
            rowWork.GL100_NBR_ENTRIES = intCount
            ' An unbalanced entry is marked "E" even when every detail row is clean.
            If rowWork.GL100_DIFF <> 0 Then rowWork.GL100_ENTRY_STS = "E"
            rowWork = Nothing
        Finally
            ' The filter is cleared even after a failure, so later users of the same default view
            ' see every row again.
            atblGL101.DefaultView.RowFilter = ""
        End Try

    End Sub

    Private Sub UpdateMeetings()

        Dim rowUpdate As DataRow
        Dim strDataSource As String
        Dim strID As String
        Dim rngCell As Excel.Range
        Dim decValue As Decimal
        Dim intMeeting As Integer
        Dim blnUpdateEconomicImpact, blnSegmentation As Boolean
        Dim strSegmentation As String
        Dim tlngTransaction As IDbTransaction
        Dim tcnActive As IDbConnection = Nothing
        Dim tcmTemp As IDbCommand = Nothing

        tlngTransaction = Nothing
        tcmTemp = Nothing
        strSegmentation = Nothing

        Try
            ' Deleted rows are skipped because reading their current values would throw.
            For Each rowUpdate In mtblUpdates.Rows
                objProgress.Increment(1)
                objProgress.Refresh()
                System.Windows.Forms.Application.DoEvents()

                With rowUpdate
                    If .RowState <> DataRowState.Deleted Then

                        strDataSource = StdFuncs.DenullString(rowUpdate("Source"))
                        ' The meeting number comes from the document info, not from the row, so
                        ' every row yields the same value.
                        intMeeting = StdFuncs.DenullInteger(mobjDocInfo("Meeting"))
                        strID = CStr(rowUpdate("ID"))
                        ' The row's ID is used directly as a worksheet range address.
                        rngCell = ThisApplication.Range(strID)

                        Select Case strDataSource
                            Case "MT330"
                                blnUpdateEconomicImpact = True
                                decValue = CDec(rngCell.Value)
                                ' When the user accepts an out-of-range value, it is clamped. For
                                ' example, 1,500,000,000 becomes 999,999,999 and -2,000,000,000
                                ' becomes -999,999,999. Answering No leaves the method before
                                ' anything is sent.
                                If decValue > 999999999 OrElse decValue < -999999999 Then
                                    If Utils.MsgBox(USIOffice.Phrases.LookUp(1328) & ": " & rngCell.Address(, , Microsoft.Office.Interop.Excel.XlReferenceStyle.xlA1).Replace("$", "") & ". " & USIOffice.Phrases.LookUp(1329), MessageBoxButtons.YesNo, USIOffice.Phrases.LookUp(1330)) = DialogResult.No Then
                                        blnUpdateEconomicImpact = False
                                        Exit Sub
                                    Else
                                        If decValue < 0 Then
                                            decValue = -999999999
                                        End If
                                        If decValue > 0 Then
                                            decValue = 999999999
                                        End If
                                    End If
                                End If

                                ' A negative value needs a second confirmation, and answering No
                                ' ends the method without any call.
                                If decValue < 0 Then
                                    If Utils.MsgBox(USIOffice.Phrases.LookUp(1334), MessageBoxButtons.YesNo, USIOffice.Phrases.LookUp(1333)) = DialogResult.No Then
                                        blnUpdateEconomicImpact = False
                                        Exit Sub
                                    End If
                                End If

                                Convert.ToInt32(decValue)

                            Case "MT335"
                                blnSegmentation = True
                                ' Only the first 30 characters are kept. An empty cell clears the
                                ' flag, and if several MT335 rows exist, the last one decides both
                                ' the flag and the text.
                                strSegmentation = StdFuncs.DenullString(rngCell.Value)
                                If strSegmentation.Length > 30 Then
                                    strSegmentation = strSegmentation.Substring(0, 30)
                                End If
                                If strSegmentation = String.Empty Then
                                    blnSegmentation = False
                                End If
                        End Select
                    End If

                End With
            Next

            ' Only one call is made, after the loop, and it uses the last MT330 value and the last
            ' MT335 text read.
            If blnUpdateEconomicImpact OrElse blnSegmentation Then
                CallUpdateEconomicImpact(mstrOrgCode, intMeeting, blnUpdateEconomicImpact, decValue, blnSegmentation, strSegmentation)
            End If
            Exit Sub

        Catch ex As InvalidCastException
            ' A non-numeric economic-impact cell fails in CDec and ends up here; it is logged
            ' and nothing is sent.
            ErrorHandler.LogException(ex, True)

            If Not tlngTransaction Is Nothing Then tlngTransaction.Rollback()
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)

            If Not tlngTransaction Is Nothing Then tlngTransaction.Rollback()
        Finally
            ' Cleanup runs on every exit path, including the early Exit Sub returns inside the
            ' loop.
            If Not tcmTemp Is Nothing Then tcmTemp.Dispose()
            tcmTemp = Nothing
            tlngTransaction = Nothing
            If Not tcnActive Is Nothing Then
                If tcnActive.State = System.Data.ConnectionState.Open Then
                    tcnActive.Close()
                End If
            End If
            tcnActive = Nothing
        End Try

    End Sub

    End Class
