''' <summary>
''' All Excel access goes through Object and CreateObject, so no interop assembly for a particular
''' Excel version is referenced.
''' </summary>
Public Class LateBindingFunctions

    'Here is the dilemma, Excel Interop support files are for build versions up to 14, however, Version 15 and up are cumbersome to deploy. 
    'SO with that fact at hand, we will do late binding inside here ONLY. This is the only manner I could fix a recurring problem 
    'with attempting to run this at a site with a different version of Excel Installed, 2019 installed at a machine using the 2007
    'Interop files caused an issue. So at all other sites, we will use EXACTLY the same version as they have, whatever that is.

    Public Shared Sub OpenExcel(ByVal astrExportFile As String, _
                                ByVal ablnExportIncludeFormatting As Boolean, _
                                ByVal aobjColumns As Xml.XmlElement, _
                                ByVal astrExportSubheading As String, _
                                ByVal astrExportHeading As String, _
                                ByVal astrMsgOpenFileError As String, _
                                Optional ByVal aobjPivotPageFields As ArrayList = Nothing, _
                                Optional ByVal aobjPivotRowFields As ArrayList = Nothing, _
                                Optional ByVal aobjPivotColumnFields As ArrayList = Nothing, _
                                Optional ByVal aobjPivotDataFields As ArrayList = Nothing, _
                                Optional ByVal aintPivotChartType As Integer = 0, _
                                Optional ByVal astrXSLXtempFile As String = "")

        Dim myCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            WorkWithExcel(astrExportFile, ablnExportIncludeFormatting, aobjColumns, astrExportSubheading, astrExportHeading, _
                          astrMsgOpenFileError, aobjPivotPageFields, aobjPivotRowFields, aobjPivotColumnFields, aobjPivotDataFields, _
                          aintPivotChartType, astrXSLXtempFile)

        Catch Ex As System.Runtime.InteropServices.COMException

            'Localization issues with named exports from Excel, if the first attempt errors out we try again using the en-US culture, 
            'some install have difficulty and addins just don't like it for whatever reason, 
            'so this addresses those issues.
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            ' The retry repeats the whole export from scratch under en-US. An exception from this
            ' second attempt is not caught here and reaches the caller.
            WorkWithExcel(astrExportFile, ablnExportIncludeFormatting, aobjColumns, astrExportSubheading, astrExportHeading, _
                          astrMsgOpenFileError, aobjPivotPageFields, aobjPivotRowFields, aobjPivotColumnFields, aobjPivotDataFields, _
                          aintPivotChartType, astrXSLXtempFile)

        Catch Ex As Exception
            Throw
        Finally
            ' The Finally block always restores the caller's culture, whether the first attempt
            ' succeeded, the en-US retry ran, or either of them threw.
            System.Threading.Thread.CurrentThread.CurrentCulture = myCulture
        End Try

    End Sub

    ''' <summary>
    ''' Returns the major version of the installed Excel, read with the en-US culture.
    ''' </summary>
    Public Shared Function GetExcelVersion() As Integer
        'create excel instance
        Dim strCurCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        ' en-US makes the dot in the version string read as a decimal separator, so "16.0" gives
        ' 16.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Dim appExcel As Object = CreateObject("Excel.Application")

        GetExcelVersion = CInt(appExcel.Version)
        appExcel.Quit()
        ReleaseCom(appExcel)

        System.Threading.Thread.CurrentThread.CurrentCulture = strCurCulture
    End Function

    ''' <summary>
    ''' Converts the temp workbook to xlsx at the final path when Excel is version 12 or later.
    ''' </summary>
    Public Shared Sub SaveAsXLSThenXLSX(ByVal astrTempFileName As String, ByVal astrFinalFileName As String)
        Dim appExcel As Object = Nothing
        Dim objWorkbooks As Object = Nothing
        Dim objTempExcel As Object = Nothing

        Try

            appExcel = CreateObject("Excel.Application")

            'Don't display errors
            appExcel.Visible = False

            'Don't display errors
            appExcel.ScreenUpdating = False

            'Open new workbook
            objWorkbooks = appExcel.Workbooks
            objTempExcel = objWorkbooks.Open(astrTempFileName)

            'Save in xlsx format
            If GetExcelVersion() >= 12 Then
                ' 51 is the xlsx workbook format, and version 12 is the first Excel that writes
                ' it. After SaveAs the workbook is bound to the final file, so the temp file can
                ' be deleted.
                objTempExcel.SaveAs(astrFinalFileName, 51)
                System.IO.File.Delete(astrTempFileName)
            Else
                objTempExcel.SaveAs(astrFinalFileName)
            End If

            'Save in xls
            objTempExcel.Save()

            If Not objTempExcel Is Nothing Then
                objTempExcel.Close()
                ReleaseCom(objTempExcel)
                objTempExcel = Nothing
            End If


            ' need to reopen XLSX version to save otherwise it complains that file has not been saved before...Excel COM ojb is quirky
            objTempExcel = objWorkbooks.Open(astrFinalFileName)
            objTempExcel.Save()


            'display errors
            appExcel.ScreenUpdating = True

            'display errors
            appExcel.Visible = True

        Catch Ex As System.Exception
            'OK if close and quit fails, we have no more objects to use anyway
            If Not objTempExcel Is Nothing Then
                objTempExcel.Close()
                ReleaseCom(objTempExcel)
                objTempExcel = Nothing
            End If

            If Not objWorkbooks Is Nothing Then
                ' Closing the Workbooks collection closes every workbook in this hidden instance
                ' before Quit.
                objWorkbooks.Close()
                ReleaseCom(objWorkbooks)
                objWorkbooks = Nothing
            End If

            If Not appExcel Is Nothing Then
                appExcel.Quit()
                ReleaseCom(appExcel)
                appExcel = Nothing
            End If

            Throw

        End Try

    End Sub
    ''' <summary>
    ''' Opens the export in a hidden Excel instance and optionally adds titles and a pivot table. On
    ''' failure it closes the workbooks, quits Excel and rethrows.
    ''' </summary>
    Private Shared Sub WorkWithExcel(ByVal astrExportFile As String, _
                                     ByVal ablnExportIncludeFormatting As Boolean, _
                                     ByVal aobjColumns As Xml.XmlElement, _
                                     ByVal astrExportSubheading As String, _
                                     ByVal astrExportHeading As String, _
                                     ByVal astrMsgOpenFileError As String, _
                                     Optional ByVal aobjPivotPageFields As ArrayList = Nothing, _
                                     Optional ByVal aobjPivotRowFields As ArrayList = Nothing, _
                                     Optional ByVal aobjPivotColumnFields As ArrayList = Nothing, _
                                     Optional ByVal aobjPivotDataFields As ArrayList = Nothing, _
                                     Optional ByVal aintPivotChartType As Integer = 0, _
                                     Optional ByVal astrXSLXtempFile As String = "")


        Dim appExcel As Object = Nothing
        Dim objWorkbooks As Object = Nothing
        Dim objActiveWorkbook As Object = Nothing
        Dim objActiveSheet As Object = Nothing
        Dim strLastCell As String = Nothing
        Dim strLastCellAddress As String = Nothing
        Dim objUsedRange As Object = Nothing

        Try

            'create excel instance
            appExcel = CreateObject("Excel.Application")

            'Don't display errors
            appExcel.Visible = False

            'Don't display errors
            appExcel.ScreenUpdating = False

            'Open new workbook
            objWorkbooks = appExcel.Workbooks

            ' A downloaded older-format temp file is opened when one is given. The export file
            ' name is then only the target for the converted save.
            If astrXSLXtempFile <> "" Then
                objActiveWorkbook = objWorkbooks.Open(astrXSLXtempFile)
            Else
                objActiveWorkbook = objWorkbooks.Open(astrExportFile)
            End If

            objActiveSheet = objActiveWorkbook.ActiveSheet

            If ablnExportIncludeFormatting Then
                'get the last col for later use
                strLastCell = objActiveSheet.Cells.Item(1, aobjColumns.ChildNodes.Count).Address

                'get the used range
                objUsedRange = objActiveSheet.UsedRange
                'limit the used range to the exported columns
                objUsedRange = objUsedRange.Resize(objUsedRange.Rows.Count, aobjColumns.ChildNodes.Count)

                'autofit rows in used range
                objUsedRange.EntireRow.AutoFit()

                'add title and export date row
                AddSheetTitles(objActiveSheet, strLastCell, astrExportHeading, astrExportSubheading)

                'get the used range address with autofit
                strLastCellAddress = objUsedRange.Address()

            Else
                ' With the headings cleared, the pivot sheet gets no title rows and the chart
                ' title is only a line feed.
                astrExportHeading = String.Empty
                astrExportSubheading = String.Empty

                strLastCellAddress = objActiveSheet.UsedRange.Address()

            End If

            ' A pivot is built only when all four lists are given. Empty lists still count as
            ' given.
            If Not aobjPivotPageFields Is Nothing AndAlso _
               Not aobjPivotRowFields Is Nothing AndAlso _
               Not aobjPivotColumnFields Is Nothing AndAlso _
               Not aobjPivotDataFields Is Nothing Then

                AddPivotTable(objActiveWorkbook, aobjPivotPageFields, aobjPivotRowFields, aobjPivotColumnFields, aobjPivotDataFields, _
                                aintPivotChartType, strLastCellAddress, astrExportHeading, astrExportSubheading)

            End If

            'Save in xlsx format but only if we downloaded an XLS file, aka we could not get it in XLSX naturally first
            If GetExcelVersion() >= 12 AndAlso astrXSLXtempFile <> "" Then
                objActiveWorkbook.SaveAs(astrExportFile, 51)
                System.IO.File.Delete(astrXSLXtempFile)
            End If
            objActiveWorkbook.Save()

            'display errors
            appExcel.ScreenUpdating = True

            'display errors
            appExcel.Visible = True

        Catch Ex As Exception

            'OK if close and quit fails, we have no more objects to use anyway
            If Not objActiveWorkbook Is Nothing Then
                objActiveWorkbook.Close()
                ReleaseCom(objActiveWorkbook)
                objActiveWorkbook = Nothing
            End If

            If Not objWorkbooks Is Nothing Then
                objWorkbooks.Close()
                ReleaseCom(objWorkbooks)
                objWorkbooks = Nothing
            End If

            If Not appExcel Is Nothing Then
                appExcel.Quit()
                ReleaseCom(appExcel)
                appExcel = Nothing
            End If

            Throw

        End Try

    End Sub
    Private Shared Sub AddPivotTable(ByRef aobjActiveWorkbook As Object, _
                                ByVal aobjPivotPageFields As ArrayList, _
                                ByVal aobjPivotRowFields As ArrayList, _
                                ByVal aobjPivotColumnFields As ArrayList, _
                                ByVal aobjPivotDataFields As ArrayList, _
                                ByVal aintPivotChartType As Integer, _
                                ByVal astrDataRangeAddress As String, _
                                ByVal astrHeading As String, _
                                ByVal astrSubHeading As String)

        Dim objActiveSheet As Object
        Dim objChartType As Object

        Try

            With aobjActiveWorkbook
                ' The name "PivotTable1" must match the lookups at 328-331.
                .PivotCaches.Add(1, SourceData:=astrDataRangeAddress).CreatePivotTable("", "PivotTable1")
                'put the pivot table on the active worksheet
                objActiveSheet = .ActiveSheet
                ' This places the pivot table starting at row 3.
                objActiveSheet.PivotTableWizard(TableDestination:=objActiveSheet.Cells(3, 1))
                objActiveSheet.Cells(3, 1).Select()

                'Add Pivot Chart
                If aintPivotChartType <> Nothing Then
                    ' The enum numbers are this add-in's own codes, not Excel chart constants. For
                    ' example, xlPie = 9 is sent to Excel as 5.
                    Select Case CType(aintPivotChartType, ExcelChartType)
                        Case ExcelChartType.xl3DArea
                            objChartType = -4098
                        Case ExcelChartType.xl3DBarStacked
                            objChartType = 61
                        Case ExcelChartType.xl3DColumn
                            objChartType = -4100
                        Case ExcelChartType.xl3DLine
                            objChartType = -4101
                        Case ExcelChartType.xl3DPie
                            objChartType = -4102
                        Case ExcelChartType.xlArea
                            objChartType = 1
                        Case ExcelChartType.xlBarStacked
                            objChartType = 58
                        Case ExcelChartType.xlColumnStacked
                            objChartType = 52
                        Case ExcelChartType.xlLine
                            objChartType = 4
                        Case ExcelChartType.xlPie
                            objChartType = 5
                    End Select

                    'add the chart
                    .Charts.Add()
                    .ActiveChart.Location(Where:=1)  'where value may have to be changed by what needs to be shown...is not the actual location in excel
                    .ActiveChart.ChartType = objChartType
                    .ActiveChart.HasPivotFields = False

                    'Chart Options
                    .ActiveChart.HasTitle = True

                    'chart size
                    .ActiveChart.Application.ActiveWindow.Zoom = 95

                    'chart Title
                    With .ActiveChart.ChartTitle
                        .Characters.Text = astrHeading & ControlChars.Lf & astrSubHeading
                        .Font.Size = 14
                        .Font.Bold = True
                        .Font.Name = objActiveSheet.Range("$A$1").Font.Name
                    End With

                    'Add Axes Titles, not 4 since slightly different format
                    AddChartAxisTitle(.ActiveChart, 1, aobjPivotRowFields)
                    AddChartAxisTitle(.ActiveChart, 2, aobjPivotDataFields)
                    AddChartAxisTitle(.ActiveChart, 3, aobjPivotColumnFields)

                End If
            End With

            With objActiveSheet
                'Set Pivot Fields (row, column, page, data)
                SetPivotFields(.PivotTables("PivotTable1"), aobjPivotRowFields, 1)
                SetPivotFields(.PivotTables("PivotTable1"), aobjPivotColumnFields, 2)
                SetPivotFields(.PivotTables("PivotTable1"), aobjPivotPageFields, 3)
                ' Orientation 1 is row, 2 is column, 3 is page and 4 is data. The row, column and
                ' page fields must be placed before the data fields are added.
                SetPivotFields(.PivotTables("PivotTable1"), aobjPivotDataFields, 4)

                'Add Sheet Title
                AddSheetTitles(objActiveSheet, .Cells(1, .UsedRange.Columns.Count).address, astrHeading, astrSubHeading)
            End With

        Catch Ex As Exception
            ' Pivot errors are shown and swallowed, so WorkWithExcel still saves the workbook.
            MsgBox(Ex.ToString)
        End Try

    End Sub
    Private Shared Sub AddChartAxisTitle(ByVal aobjActiveChart As Object, _
                                         ByVal aobjAxisIndex As Integer, _
                                         ByVal aobjFields As ArrayList)

        Dim strAxisTitle As String
        Dim strFieldText As String
        Dim blnScaleAxisAddTitle As Boolean

        Try

            'put lables into text
            For Each strFieldText In aobjFields
                ' For example, {"Region", "Year"} builds "Region, Year, ", and the trailing ", "
                ' is removed at 373.
                strAxisTitle = strAxisTitle & strFieldText & ", "
            Next

            ' An empty field list adds no axis title.
            If strAxisTitle Is Nothing OrElse strAxisTitle.Trim = String.Empty Then Exit Sub

            'Add Axis Titles, but only on certain chart types
            blnScaleAxisAddTitle = True
            ' This compares against the Excel constant set at 301. Pie charts get no axis titles,
            ' and the listed types get none on axis 3.
            Select Case aobjActiveChart.ChartType
                Case -4102, 5   '3d and 2d pie charts
                    blnScaleAxisAddTitle = False
                Case 58, 61, 1, 52, 55, 65  '3d and 2d bar charts, area, AND stacked bar charts
                    If aobjAxisIndex = 3 Then
                        blnScaleAxisAddTitle = False
                    End If
            End Select

            'Add Label for chart
            If blnScaleAxisAddTitle Then
                aobjActiveChart.Axes(aobjAxisIndex).HasTitle = True
                aobjActiveChart.Axes(aobjAxisIndex).AxisTitle.Characters.Text = strAxisTitle.TrimEnd.TrimEnd(","c)
            End If

        Catch Ex As Exception
            MsgBox(Ex.ToString)
        End Try

    End Sub

    Private Shared Sub SetPivotFields(ByVal aobjPivotTable As Object, _
                                ByVal aobjFields As ArrayList, _
                                ByVal aintOrientation As Integer)

        Dim intPosition As Integer = 1

        For Each strFieldText As String In aobjFields
            'catch the caption from the Fields collection and set its orientation in the pivot table
            aobjPivotTable.PivotFields(strFieldText).Orientation = aintOrientation
            If aintOrientation <> 4 Then
                ' Positions run 1, 2, 3 in list order within each orientation. Data fields keep
                ' the order in which Excel adds them.
                aobjPivotTable.PivotFields(strFieldText).Position = intPosition
                intPosition = intPosition + 1
            End If
        Next

    End Sub

    Private Shared Sub AddSheetTitles(ByVal aobjActiveSheet As Object, _
                                ByVal astrLastCellAddress As String, _
                                ByVal astrHeading As String, _
                                ByVal astrSubHeading As String)

        'NOTE if this changes to not use a sheet object in the future, please update the AddPivotTable()
        'it calls this with the active sheet too,
        'meaning BOTH AddPivotTable and here need attention...

        If astrSubHeading <> String.Empty AndAlso astrHeading <> String.Empty Then
            'Add Insert Row One
            aobjActiveSheet.Range("$1:$1").Insert()
        End If

        If astrSubHeading <> String.Empty Then
            'Add Sub Title row
            aobjActiveSheet.Range("$1:$1").Insert()
            With aobjActiveSheet.Range("$A$1")
                .Value = astrSubHeading
                .Font.Size = 9
                .Font.Bold = True
                .HorizontalAlignment = -4108 'center
                .EntireRow.AutoFit()
            End With

            'Create the Merge Cell Range Heading
            aobjActiveSheet.Range("$A$1:" & astrLastCellAddress).Merge()

        End If

        If astrHeading <> String.Empty Then
            'Add Heading
            aobjActiveSheet.Range("$1:$1").Insert()
            With aobjActiveSheet.Range("$A$1")
                .Value = astrHeading
                .Font.Size = 14
                .Font.Bold = True
                .HorizontalAlignment = -4108 'center
                .EntireRow.AutoFit()
            End With

            'Create the Merge Cell Range Heading
            aobjActiveSheet.Range("$A$1:" & astrLastCellAddress).Merge()

        End If


    End Sub

    ''' <summary>
    ''' ByRef lets this method clear the caller's reference.
    ''' </summary>
    Private Shared Sub ReleaseCom(ByRef aobj As Object)
        Try
            If Not aobj Is Nothing Then
                Runtime.InteropServices.Marshal.ReleaseComObject(aobj)
            End If
        Finally
            ' The caller's variable is cleared even if ReleaseComObject throws.
            aobj = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' 0 means no chart. The other values are translated to Excel constants at 275.
    ''' </summary>
    Public Enum ExcelChartType As Integer
        xlNoChart = 0
        xlBarStacked = 1
        xl3DBarStacked = 2
        xlArea = 3
        xl3DArea = 4
        xlColumnStacked = 5
        xl3DColumn = 6
        xlLine = 7
        xl3DLine = 8
        xlPie = 9
        xl3DPie = 10
    End Enum
End Class
