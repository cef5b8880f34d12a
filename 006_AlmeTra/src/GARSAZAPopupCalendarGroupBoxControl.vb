' Wraps a date mask (dmkPopup) and a popup button (btnPopup) in one control and raises DateChanged
' or DateNulled only when the committed value really changes. Enter takes a snapshot of the mask's
' date in mdatCurrent. Enter on the mask, leaving the mask and leaving the whole control each
' compare the mask against that snapshot and raise an event only on a difference, then update the
' snapshot. The "T", "+" and "-" keys on the button edit the date directly. Back colour comes from
' the Enabled, Delete and Required flags together.
Option Strict On
Option Explicit On

Imports System.ComponentModel


<Designer(GetType(GarsazaPopupCalendarControlDesigner))> _
Partial Public Class GARSAZAPopupCalendar
  Inherits GARSAZAUserControl
  Implements ILayoutable
#Region "Variables"
  
  ''' <summary>
  ''' While set and enabled, the mask is painted yellow, which takes precedence over the required
  ''' colour.
  ''' </summary>
  Private mblnDelete As Boolean
  Private mblnRequired As Boolean
  Private mblnTwoDigitYear As Boolean
  Private mblnEnabled As Boolean
  Private mstrDefaultValue As String
  Private mstrDoSearch As String
  Private mstrDefaultPrev As String
  Private mstrDefaultEnteredUser As String

  ''' <summary>
  ''' Mirrors the mask's Anchor setting; Left is both the field default and the designer default.
  ''' </summary>
  Private mintMaskAnchoring As MaskAnchoringEnum = MaskAnchoringEnum.Left
  Public Enum MaskAnchoringEnum
    Left
    Stretch
  End Enum

  ''' <summary>
  ''' Date committed when the last event fired, compared against the mask to suppress repeat events.
  ''' Assigning Nothing makes it Date.MinValue, so any valid date then counts as a change.
  ''' </summary>
  Private mdatCurrent As Date

  ''' <summary>
  ''' Starts as Today from the constructor and is only stored by DefaultDate; nothing here writes it
  ''' to the mask.
  ''' </summary>
  Private mdatDefault As Date

  Private mobjForm As GARSAZAExcelBaseForm

#End Region
#Region "Constructor"
  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    If Not DesignMode Then
      ' The user font is applied only at run time and only when both a family and a positive size
      ' exist; otherwise the mask keeps its designer font.
      If DenullString(UserFontFamily) <> String.Empty AndAlso DenullInteger(UserFontSize) > 0 Then
        dmkPopup.Font = New Font(UserFontFamily, UserFontSize, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
      End If
    End If
    mdatDefault = Today
    mblnEnabled = True
    mblnTwoDigitYear = True
  End Sub
#End Region
#Region "Properties"
  <DefaultValue(False)> Public Property Required() As Boolean Implements ILayoutable.Required
    Set(ByVal Value As Boolean)
      mblnRequired = Value
      ' Writes the colour directly, without checking Delete or Enabled, so setting Required
      ' replaces a yellow delete colour until Delete or Enabled is set again.
      If mblnRequired Then
        SetBackColor(RequiredFieldColor)
      Else
        SetBackColor(SystemColors.Window)
      End If
    End Set
    Get
      Return mblnRequired
    End Get
  End Property
  ''' <summary>
  ''' Enabling restores the colour. Delete's yellow outranks the required colour. When neither
  ''' applies, the window colour is restored.
  ''' </summary>
  <Category("GARSAZA"), DefaultValue(True), RefreshProperties(RefreshProperties.All)> Public Overloads Property Enabled() As Boolean Implements ILayoutable.Enabled
    Get
      Return mblnEnabled
    End Get
    Set(ByVal value As Boolean)
      mblnEnabled = value
      btnPopup.Enabled = value
      If value Then
        dmkPopup.Enabled = True
        If mblnDelete Then
          dmkPopup.BackColor = Color.Yellow
        ElseIf mblnRequired Then
          dmkPopup.BackColor = RequiredFieldColor
        Else
          dmkPopup.BackColor = SystemColors.Window
        End If
      Else
        ' Disabling leaves the current back colour as it is; re-enabling recomputes it from
        ' mblnDelete and mblnRequired.
        dmkPopup.Enabled = False
        Refresh()
      End If
    End Set
  End Property
  Public Property DefaultValue() As String Implements ILayoutable.DefaultValue
    Set(ByVal Value As String)
      mstrDefaultValue = Value
      ' An empty or Nothing value is stored but leaves the mask untouched. Otherwise the string is
      ' parsed with the current culture and an unparsable value throws FormatException from the
      ' parse call. The branch chosen depends on TwoDigitYear as it stands at assignment time.
      If (Not mstrDefaultValue Is Nothing) AndAlso (mstrDefaultValue <> String.Empty) Then
        If mblnTwoDigitYear Then
          SetDate(Convert.ToDateTime(mstrDefaultValue))
        Else
          SetDate(DateTime.Parse(mstrDefaultValue))
        End If
      End If
    End Set
    Get
      Return mstrDefaultValue
    End Get
  End Property
  Public Property DoSearch() As String Implements ILayoutable.DoSearch
    Set(ByVal Value As String)
      mstrDoSearch = Value
    End Set
    Get
      Return mstrDoSearch
    End Get
  End Property
  Public Property DefaultPrev() As String Implements ILayoutable.DefaultPrev
    Set(ByVal Value As String)
      mstrDefaultPrev = Value
    End Set
    Get
      Return mstrDefaultPrev
    End Get
  End Property
  Public Property DefaultEnteredUser() As String Implements ILayoutable.DefaultEnteredUser
    Set(ByVal Value As String)
      mstrDefaultEnteredUser = Value
    End Set
    Get
      Return mstrDefaultEnteredUser
    End Get
  End Property
  <Browsable(False), DefaultValue(False)> Public Property [Delete]() As Boolean
    Set(ByVal Value As Boolean)
      mblnDelete = Value
      ' While disabled, only the flag is stored; the colour is applied when Enabled is next set to
      ' True.
      If mblnEnabled Then
        If mblnDelete Then
          dmkPopup.BackColor = Color.Yellow
        ElseIf mblnRequired Then
          dmkPopup.BackColor = RequiredFieldColor
        Else
          dmkPopup.BackColor = SystemColors.Window
        End If
      End If
    End Set
    Get
      Return mblnDelete
    End Get
  End Property

  <Category("GARSAZA"), DefaultValue(MaskAnchoringEnum.Left), RefreshProperties(RefreshProperties.All)> Public Property MaskAnchoring() As MaskAnchoringEnum
    Set(ByVal Value As MaskAnchoringEnum)
      mintMaskAnchoring = Value
      Select Case mintMaskAnchoring
        Case MaskAnchoringEnum.Left
          dmkPopup.Anchor = CType(AnchorStyles.Left Or AnchorStyles.Top, AnchorStyles)
        Case MaskAnchoringEnum.Stretch
          ' Adding Right makes the mask widen and narrow with the control, while Left keeps the
          ' mask at its designed width.
          dmkPopup.Anchor = CType(AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right, AnchorStyles)
      End Select
    End Set
    Get
      Return mintMaskAnchoring
    End Get
  End Property
  <Category("GARSAZA"), DefaultValue(True), Description("Determines if Mask displays a two or four digit year.")> Public Property TwoDigitYear() As Boolean
    Set(ByVal Value As Boolean)
      mblnTwoDigitYear = Value
      ' Pushed through to the mask, which formats the displayed year.
      dmkPopup.TwoDigitYear = mblnTwoDigitYear
    End Set
    Get
      Return mblnTwoDigitYear
    End Get
  End Property
  ''' <summary>
  ''' Hidden from designer serialization, so the Today value from the constructor is not frozen into
  ''' generated designer code.
  ''' </summary>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property DefaultDate() As Date
    Get
      Return mdatDefault
    End Get
    Set(ByVal Value As Date)
      mdatDefault = Value
    End Set
  End Property

#End Region
#Region "External Event Declarations"
  Public Event DateChanged As USIEventHandler
  Public Event DateNulled As USIEventHandler
  ''' <summary>
  ''' Shadows the base events so that consumers receive keys and text changes forwarded from the
  ''' inner controls. Keys from the button are raised with btnPopup as sender, and keys from the
  ''' mask with Me.
  ''' </summary>
  Public Shadows Event KeyDown As KeyEventHandler
  Public Shadows Event TextChanged As EventHandler
#End Region
#Region "Public Methods"
  Public Function GetDate() As Date
    Return dmkPopup.GetDate
  End Function
  Public Function GetDateAsInteger() As Integer
    Return dmkPopup.GetDateAsInteger
  End Function
  Public Function GetText() As String
    Return dmkPopup.Text
  End Function
  Public Function IsValidDate() As Boolean
    Return dmkPopup.IsValidDate
  End Function
  Public Function IsNull() As Boolean
    Return dmkPopup.IsNull
  End Function
  Public Function SetDate(ByVal aobjDate As Date, _
                          Optional ByVal ablnBlankOut As Boolean = False) As Date
    dmkPopup.SetDate(aobjDate, ablnBlankOut)
  End Function
  Public Function SetDate(ByVal aintDate As Integer, _
                          Optional ByVal ablnBlankOut As Boolean = False) As Date
    dmkPopup.SetDate(aintDate, ablnBlankOut)
  End Function
  Public Overloads Sub SetBackColor(ByVal aobjColor As Color)
    dmkPopup.BackColor = aobjColor
  End Sub
#End Region
#Region "Private Methods"
  Private Sub AdjustPosition(ByVal aobjForm As GARSAZAExcelBaseForm)
    Dim X As Integer
    Dim Y As Integer
    Dim intWidth As Integer
    Dim intHeight As Integer
    Dim objP As Point = PointToScreen(btnPopup.Location)
    X = objP.X
    Y = objP.Y
    intWidth = aobjForm.Width
    intHeight = aobjForm.Height
    If Y + btnPopup.Height + intHeight + 2 <= SystemInformation.PrimaryMonitorSize.Height Then
      Y += btnPopup.Height + 2
    Else
      Y -= intHeight
      Y -= 2
    End If
    If X + intWidth > SystemInformation.PrimaryMonitorSize.Width Then
      X = X - intWidth + btnPopup.Width
    End If
    objP = New Point(X, Y)
    aobjForm.Location = objP
  End Sub
  Private Sub OpenCalendar() 
  End Sub
  Private Sub btnPopup_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles btnPopup.Click
    OpenCalendar()
  End Sub
  Private Sub btnPopup_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles btnPopup.KeyDown
    Dim objE As GARSAZAEventArgs
    Select Case e.KeyCode
      Case Keys.Enter
        e.Handled = True
        OpenCalendar()
      Case Keys.T
        ' 'Today'
        e.Handled = True
        dmkPopup.SetDate(Today)
        mdatCurrent = dmkPopup.GetDate
        objE = New GARSAZAEventArgs
        objE.mobjData = mdatCurrent
        RaiseEvent DateChanged(Me, objE)
    End Select

    ' Keys the switch did not consume are passed on through the shadowed KeyDown event.
    If Not e.Handled Then
      RaiseEvent KeyDown(btnPopup, e)
    End If
  End Sub
  Private Sub btnPopup_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) _
    Handles btnPopup.KeyPress

    ' A read-only mask ignores "+" and "-" entirely, and these keys are not marked handled.
    If dmkPopup.ReadOnly Then Exit Sub
    Dim objE As GARSAZAEventArgs

    Select Case e.KeyChar.ToString.ToUpper
      Case "-"
        e.Handled = True
        ' Steps only from a non-null, valid date. AddDays rolls across month and year boundaries,
        ' so "+" on 31 Dec gives 1 Jan of the next year.
        If Not dmkPopup.IsNull AndAlso dmkPopup.IsValidDate Then
          dmkPopup.SetDate(dmkPopup.GetDate.AddDays(-1))
          mdatCurrent = dmkPopup.GetDate
          objE = New GARSAZAEventArgs
          objE.mobjData = mdatCurrent
          RaiseEvent DateChanged(Me, objE)
        End If
      Case "+"
        e.Handled = True
        If Not dmkPopup.IsNull AndAlso dmkPopup.IsValidDate Then
          dmkPopup.SetDate(dmkPopup.GetDate.AddDays(1))
          mdatCurrent = dmkPopup.GetDate
          objE = New GARSAZAEventArgs
          objE.mobjData = mdatCurrent
          RaiseEvent DateChanged(Me, objE)
        End If
    End Select
  End Sub
  Private Sub DateSelected(ByVal sender As Object, ByVal e As GARSAZAEventArgs)
    Dim objE As GARSAZAEventArgs
    dmkPopup.Focus()
    dmkPopup.SetDate(CType(e.mobjData, Date))
    If dmkPopup.GetDate <> mdatCurrent Then
      mdatCurrent = dmkPopup.GetDate
      objE = New GARSAZAEventArgs
      objE.mobjData = mdatCurrent
      RaiseEvent DateChanged(Me, objE)
    End If
  End Sub
  Private Sub dmkPopup_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles dmkPopup.KeyDown
    Dim objE As GARSAZAEventArgs
    ' A disabled control neither commits nor forwards any key.
    If Not Enabled Then Exit Sub
    Select Case e.KeyCode
      Case Keys.Enter
        dmkPopup.Focus()
        ' Enter commits only a valid date that differs from the snapshot. A null mask raises
        ' DateNulled instead. An invalid non-null entry raises nothing. Enter is not marked
        ' handled, so it is also forwarded.
        If dmkPopup.IsValidDate AndAlso mdatCurrent <> dmkPopup.GetDate Then
          mdatCurrent = dmkPopup.GetDate
          objE = New GARSAZAEventArgs
          objE.mobjData = mdatCurrent
          RaiseEvent DateChanged(Me, objE)
        ElseIf dmkPopup.IsNull Then
          RaiseEvent DateNulled(Me, New GARSAZAEventArgs)
        End If
      Case Keys.F4
        ' Alt+F4 is left unhandled so it still reaches the form.
        If Not e.Alt Then
          e.Handled = True
          OpenCalendar()
        End If
    End Select
    If Not e.Handled Then
      RaiseEvent KeyDown(Me, e)
    End If
  End Sub

  Private Sub dmkPopup_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles dmkPopup.Leave
    Dim objE As GARSAZAEventArgs

    ' The Disposing check keeps events from firing during teardown. Because the snapshot is
    ' updated here, the control-level Leave that can follow sees equal dates and does not repeat
    ' DateChanged.
    If Not Disposing AndAlso dmkPopup.IsValidDate AndAlso mdatCurrent <> dmkPopup.GetDate Then
      mdatCurrent = dmkPopup.GetDate
      objE = New GARSAZAEventArgs
      objE.mobjData = mdatCurrent
      RaiseEvent DateChanged(Me, objE)
    ElseIf Not Disposing AndAlso dmkPopup.IsNull Then
      RaiseEvent DateNulled(Me, New GARSAZAEventArgs)
    End If
  End Sub
  ' Removes the handlers added to
  ' the underlying form when the form is opened.
  ' Important when forms are reused in the application.
  Private Sub RemoveHandlers()
    RemoveEventHandler(mobjForm.WindowKey, "DateSelected")
    RemoveEventHandler(mobjForm.WindowKey, "SelectButton")
    RemoveEventHandler(mobjForm.WindowKey, "SelectMask")
  End Sub
  Private Sub SelectMask(ByVal sender As Object, ByVal e As GARSAZAEventArgs)
    RemoveHandlers()
    dmkPopup.Focus()
  End Sub
  Private Sub SelectButton(ByVal sender As Object, ByVal e As GARSAZAEventArgs)
    RemoveHandlers()
    btnPopup.Focus()
  End Sub
  Private Sub GARSAZAPopupCalendar_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
    ' store date at the time of focus
    If dmkPopup.IsValidDate Then
      ' Snapshot of the date at focus time, used by Enter and both Leave handlers to decide
      ' whether anything changed.
      mdatCurrent = dmkPopup.GetDate
    Else
      mdatCurrent = Nothing
    End If
  End Sub
  Private Sub GARSAZAPopupCalendar_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Leave
    Dim objE As GARSAZAEventArgs
    ' Same commit rule as leaving the mask, covering focus that leaves from the button instead.
    If Not Disposing AndAlso dmkPopup.IsValidDate AndAlso mdatCurrent <> dmkPopup.GetDate Then
      mdatCurrent = dmkPopup.GetDate
      objE = New GARSAZAEventArgs
      objE.mobjData = mdatCurrent
      RaiseEvent DateChanged(Me, objE)
    ElseIf Not Disposing AndAlso dmkPopup.IsNull Then
      RaiseEvent DateNulled(Me, New GARSAZAEventArgs)
    End If
  End Sub
  Private Sub dmkPopup_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dmkPopup.TextChanged
    RaiseEvent TextChanged(Me, e)
  End Sub
#End Region

End Class
