Partial Public Class USIWorkbook2

    ''' <summary>
    ''' Tags of the context menu items (ThisAddIn's popup fields carry the same names).
    ''' </summary>
    Public NotInheritable Class PopupMenuItemNames
        ''' <summary>
        ''' Each value spells its own constant name. Renaming a constant without its value, or the
        ''' reverse, breaks the match with the ThisAddIn field of that name.
        ''' </summary>
        Public Const popupUSICellUpdate As String = "popupUSICellUpdate"
        Public Const popupUSIColumnCopy As String = "popupUSIColumnCopy"
        Public Const popupUSIColumnDefinitions As String = "popupUSIColumnDefinitions"
        Public Const popupUSIColumnPaste As String = "popupUSIColumnPaste"
        Public Const popupUSIColumnRetrievals As String = "popupUSIColumnRetrievals"
        Public Const popupUSICellCopy As String = "popupUSICellCopy"
        Public Const popupUSICellDefinitions As String = "popupUSICellDefinitions"
        Public Const popupUSICellPaste As String = "popupUSICellPaste"
        Public Const popupUSICellRetrievals As String = "popupUSICellRetrievals"
        Public Const popupUSIRowCopy As String = "popupUSIRowCopy"
        Public Const popupUSIRowDefinitions As String = "popupUSIRowDefinitions"
        Public Const popupUSIRowPaste As String = "popupUSIRowPaste"
        Public Const popupUSIRowRetrievals As String = "popupUSIRowRetrievals"
        Public Const popupUSITableDefinitions As String = "popupUSITableDefinitions"
        Public Const popupUSIWorkbookDefinitions As String = "popupUSIWorkbookDefinitions"
        Public Const popupUSIWorksheetDefinitions As String = "popupUSIWorksheetDefinitions"
        Public Const popupUSIRun As String = "popupUSIRun"
    End Class

    ''' <summary>
    ''' An EBMS spreadsheet is stored under a document name of class 8 (8 + seven digits).
    ''' </summary>
    Private Shared Function IsPossibleEBMSSpreadsheetFileName(ByVal astrName As String) As Boolean
        ' Filled by TryParseDocumentName with the parsed class. It stays Nothing when parsing
        ' fails.
        Dim lstrClass As String = Nothing
        ' AndAlso compares the class only after a successful parse. A name like the tests'
        ' 80000103 yields class "8" and True; any other class, or an unparsable name, gives False.
        Return AddIns.Util.DocumentUtil.TryParseDocumentName(astrName, lstrClass, 0) AndAlso lstrClass = "8"
    End Function

End Class
