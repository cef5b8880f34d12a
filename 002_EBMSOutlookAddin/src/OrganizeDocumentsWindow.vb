' Collects how a batch of emails being added should be filed: a heading, a dependent subheading, a
' sensitivity code and a free-text sequence, with the lists filled from tables fetched through the
' service proxy. The Load handler fills the heading and sensitivity lists and clears the
' subheading list. A loading flag is held during that work so the heading combo's change event
' does not react while it is being filled. After load, each heading choice reloads the subheadings
' for that heading. OK copies the selections into the public properties and Cancel resets them,
' leaving them for the caller to read.
Imports AddIns
Imports Bratelin.Office

<System.CLSCompliant(False)>
Public Class OrganizeDocumentsWindow
    Private mstrCode As String
    Private mstrAddlColumnValue As String
    Private mstrDocSubject As String
    Private mstrAddlColumn As String

    Private mblnLoading As Boolean
    Public Property HeadingSequence As Integer
    Public Property SubHeadingSequence As Integer
    Public Property HeadingDesc As String
    Public Property SubheadingDesc As String
    Public Property Sensitivity As String
    Public Property Sequence As String
    Public Property EmailCount As Integer

    ''' <summary>
    ''' The headings offered are those of the document's subject; the header tells how many
    ''' documents are being added.
    ''' </summary>
    Public Sub New(aobjDocument As USIEmailDocument, aintCount As Integer)
        InitializeComponent()
        mstrDocSubject = aobjDocument.Subject
        EmailCount = aintCount
        ' The middle phrase switches to its singular form only when aintCount is 1, so adding 3
        ' emails uses the plural phrase.
        lblHeader.Text = $"{USIOutlook.Phrases.LookUp(Phrase.YouAreAdding)} {aintCount} {USIOutlook.Phrases.LookUp(If(aintCount = 1, Phrase.DocumentToBratelin, Phrase.DocumentsToBratelin))} {USIOutlook.Phrases.LookUp(Phrase.PleaseCategorize)}"
        lblHeading.Text = USIOutlook.Phrases.LookUp(Phrase.Heading)
        lblSensitivity.Text = USIOutlook.Phrases.LookUp(Phrase.Sensitivity)
        lblSequence.Text = USIOutlook.Phrases.LookUp(Phrase.Sequence)
        lblSubHeading.Text = USIOutlook.Phrases.LookUp(Phrase.SubHeading)
        Text = USIOutlook.Phrases.LookUp(Phrase.DocumentProperties)
    End Sub

#Region "Event Handlers"

    Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
        ' A cancelled window leaves zero sequences and single-space text rather than any earlier
        ' selection.
        HeadingSequence = 0
        SubHeadingSequence = 0
        Sensitivity = " "
        Sequence = " "
        OnCancel()
    End Sub

    Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click

        ' If the blank first row is left selected, the value read is its -1 placeholder, not zero.
        HeadingSequence = DenullInteger(cboHeading.SelectedValue)

        SubHeadingSequence = DenullInteger(cboSubHeading.SelectedValue)

        HeadingDesc = DenullString(cboHeading.Text)

        SubheadingDesc = DenullString(cboSubHeading.Text)

        ' Sensitivity takes the combo's Code column, not the displayed Value text.
        Sensitivity = DenullString(cboSensitivity.SelectedValue)

        Sequence = DenullString(txtSequence.Text)
        OnOkClose()
    End Sub

    Private Sub cboHeading_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboHeading.SelectedValueChanged
        ' Setting DataSource and SelectedValue during load raises this event; the flag stops a
        ' subheading fetch while the headings are still being bound.
        If mblnLoading Then Exit Sub

        LoadRelatedHeadingCombo(DenullInteger(cboHeading.SelectedValue))

    End Sub

    Private Sub OrganizeDocuments_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.UseWaitCursor = True

            mblnLoading = True

            LoadHeadingCombo()

            ' Passing -1 only clears the subheading list, since any sequence of zero or less
            ' returns right after the clear.
            LoadRelatedHeadingCombo(-1)

            LoadSensitivityCombo()


        Finally
            Me.UseWaitCursor = False
            ' Reset in Finally so a failed fetch still restores the cursor and lets later heading
            ' changes reload subheadings.
            mblnLoading = False
        End Try
    End Sub

    Private Sub LoadHeadingCombo()
        Dim dtHeading As DataTable = Nothing
        Dim dtRow As DataRow

        ' Without a validated connection the heading list is left unbound.
        If USIOutlook.IsConnectionValidated Then
            dtHeading = USIOutlook.ServiceProxy.GetHeadingsTable(USIOutlook.Settings.OrgCode, mstrCode, mstrDocSubject, mstrAddlColumn, mstrAddlColumnValue)

            ' A blank row with sequence -1 is put first so the user can choose no heading;
            ' AcceptChanges marks it unchanged, like the fetched rows.
            dtRow = dtHeading.NewRow
            dtRow.Item("MM442_HDG_SEQ") = -1
            dtRow.Item("MM442_HDG_DESC") = String.Empty

            dtHeading.Rows.InsertAt(dtRow, 0)
            dtHeading.AcceptChanges()

            cboHeading.DataSource = dtHeading
            cboHeading.ValueMember = "MM442_HDG_SEQ"
            cboHeading.DisplayMember = "MM442_HDG_DESC"
            cboHeading.SelectedValue = -1 'Empty
        End If

    End Sub

    Private Sub LoadRelatedHeadingCombo(ByVal aintHeadingSeq As Integer)
        Dim dtSubHeading As DataTable = Nothing
        Dim dtRow As DataRow

        ' Cleared first so that the subheadings of the previously chosen heading never remain when
        ' this returns early.
        cboSubHeading.DataSource = Nothing

        If USIOutlook.IsConnectionValidated = False Then Exit Sub
        If aintHeadingSeq <= 0 Then Exit Sub

        dtSubHeading = USIOutlook.ServiceProxy.GetRelatedSubHeadingsTable(USIOutlook.Settings.OrgCode, mstrCode, _
                                                                mstrDocSubject, aintHeadingSeq, _
                                                                mstrAddlColumn, mstrAddlColumnValue)

        ' An empty result leaves the subheading list unbound rather than showing only the blank
        ' row.
        If dtSubHeading.HasRows = False Then Exit Sub

        dtRow = dtSubHeading.NewRow
        dtRow.Item("MM442_HDG_SEQ") = -1
        dtRow.Item("MM442_HDG_DESC") = String.Empty

        dtSubHeading.Rows.InsertAt(dtRow, 0)
        dtSubHeading.AcceptChanges()

        cboSubHeading.DataSource = dtSubHeading
        cboSubHeading.ValueMember = "MM442_HDG_SEQ"
        cboSubHeading.DisplayMember = "MM442_HDG_DESC"
        cboSubHeading.SelectedValue = -1
        cboSubHeading.DisplayMember = "MM442_HDG_DESC"

    End Sub

    Private Sub LoadSensitivityCombo()
        Dim mdicSensitivity As Dictionary(Of String, String) = Nothing

        mdicSensitivity = USIOutlook.ServiceProxy.GetUSIDefinedDatamaps(USIOutlook.Settings.OrgCode, Constants.USIDefinedDatamaps.SensitivityDatamap)

        cboSensitivity.DataSource = mdicSensitivity.ToDataTable("Code", "Value")
        cboSensitivity.DisplayMember = "Value"
        cboSensitivity.ValueMember = "Code"
        cboSensitivity.SelectedValue = "7"

    End Sub


#End Region

End Class
