''' <summary>
''' Edits an order's two condition groups, the conditions that activate it and the conditions that
''' cancel it, as stacked rows of combo boxes placed straight into this control's Controls. fInit
''' builds both groups on Load from the stored condition collections, and fInsertRow and fDelRow
''' later move every control below a changed row by the row height plus 3 pixels. They also rename
''' each moved control so that its name ends in its row index, because the add and delete button
''' handlers find the row from that suffix. Each row asks the host for security and order lists
''' through events that pass from the row to clsConditionRows, then to this control, then to the
''' host. A caller restores saved conditions with fSetAllConditions after Load, validates them with
''' fCheckParams, and reads them back with fGetExecutionCondition and fGetCancelCondition.
''' </summary>
Friend Class ctrOrderConditions

#Region "Events"

    ''' <summary>
    ''' Raised when a row switched to the ORDERS type needs the active orders. The host fills the
    ''' ArrayList it is passed, and each entry becomes an item in that row's element list.
    ''' </summary>
    Friend Event evtGetActiveOrdersList(ByRef arList As ArrayList)
    ''' <summary>
    ''' Raised when a row switched to the SECURITY type needs the securities it can depend on.
    ''' Whatever the host puts into the list is copied item by item into the row's element combo.
    ''' </summary>
    Friend Event evtGetSecuritiesList(ByRef arList As ArrayList)
    ''' <summary>
    ''' Raised when the element of a SECURITY row changes. The host sets Security to the named
    ''' security or leaves it Nothing, and the row uses the result to decide whether LOP stays in
    ''' its quotes element list.
    ''' </summary>
    Friend Event evtGetSecurityInfo(ByVal strSecurityName As String, ByRef Security As clsSecurity)

#End Region

#Region "Private Fields"

    ''' <summary>
    ''' Both headers are configured in fInit. The deactivation header's Top is the anchor that
    ''' fInsertRow, fDelRow and fHideActivationFields move whenever the activation group grows,
    ''' shrinks or is removed.
    ''' </summary>
    Private _lblActivationHeader As New Label
    Private _lblDeactivationHeader As New Label

    ''' <summary>
    ''' Declared WithEvents so fGetSecurityInfo can bind through a Handles clause. The other relayed
    ''' events are wired with AddHandler in the constructor.
    ''' </summary>
    Private WithEvents _ActivationConditionRows As New clsConditionRows
    Private WithEvents _DeactivationConditionRows As New clsConditionRows

    ''' <summary>
    ''' Stored conditions. fInit builds rows from them on Load, and fGetExecutionCondition and
    ''' fGetCancelCondition clear these same instances and refill them from the rows.
    ''' </summary>
    Private _colExecutionOrderConditions As New clsOrderConditions
    Private _colCancelOrderConditions As New clsOrderConditions

#End Region

#Region "Properties"

    ''' <summary>
    ''' True when at least one activation row has a type other than the first entry of the type
    ''' list. It is False once fHideActivationFields has removed all rows, because the loop then has
    ''' nothing to check.
    ''' </summary>
    Friend ReadOnly Property pHasExecutionCondition() As Boolean
        Get
            Dim boolResult As Boolean = False
            Dim intRowIndex As Integer = 0
            Dim boolHasConditions As Boolean = False
            ' The loop does not stop at the first match, and the result is the same either way.
            For intRowIndex = 0 To _ActivationConditionRows.Count - 1
                If _ActivationConditionRows(intRowIndex).pType.SelectedIndex > 0 Then boolHasConditions = True
            Next
            boolResult = boolHasConditions
            Return boolResult
        End Get
    End Property

    ''' <summary>
    ''' Mirrors pHasExecutionCondition for the deactivation rows, so it is False after
    ''' fHideDeactivationFields.
    ''' </summary>
    Friend ReadOnly Property pHasCancelCondition() As Boolean
        Get
            Dim boolResult As Boolean = False
            Dim intRowIndex As Integer = 0
            Dim boolHasConditions As Boolean = False
            For intRowIndex = 0 To _DeactivationConditionRows.Count - 1
                If _DeactivationConditionRows(intRowIndex).pType.SelectedIndex > 0 Then boolHasConditions = True
            Next
            boolResult = boolHasConditions
            Return boolResult
        End Get
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Routes each group's list requests and repaint requests to the relays below. The security
    ''' info event is bound instead by the Handles clause on fGetSecurityInfo.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler _ActivationConditionRows.evtGetActiveOrdersList, AddressOf Me.fGetActiveOrdersList
        AddHandler _ActivationConditionRows.evtGetSecuritiesList, AddressOf Me.fGetSecuritiesList
        ' evtRepaintControl ends in fRepaintControl, which redraws this control so that Paint can
        ' add or drop the red error frames.
        AddHandler _ActivationConditionRows.evtRepaintControl, AddressOf Me.fRepaintControl
        AddHandler _DeactivationConditionRows.evtGetActiveOrdersList, AddressOf Me.fGetActiveOrdersList
        AddHandler _DeactivationConditionRows.evtGetSecuritiesList, AddressOf Me.fGetSecuritiesList
        AddHandler _DeactivationConditionRows.evtRepaintControl, AddressOf Me.fRepaintControl
    End Sub

    ''' <summary>
    ''' Removes every activation row and pulls the deactivation group up to where the activation
    ''' header was. Afterwards the activation group is empty, so pHasExecutionCondition is False,
    ''' fCheckParams passes it, and fGetExecutionCondition returns an empty collection.
    ''' </summary>
    Friend Sub fHideActivationFields()
        Dim intRowIndex As Integer = 0
        ' Rows are taken off from the last one backward. The counter stops the loop after 10
        ' passes, which is more than the 5 rows fInsertRow allows in a group.
        Do While _ActivationConditionRows.Count > 0 AndAlso intRowIndex < 10
            ' Each of the row's seven controls is taken out of this control before the row itself
            ' is dropped from the collection.
            MyBase.Controls.Remove(_ActivationConditionRows(_ActivationConditionRows.Count - 1).pButtonDel)
            MyBase.Controls.Remove(_ActivationConditionRows(_ActivationConditionRows.Count - 1).pButtonAdd)
            MyBase.Controls.Remove(_ActivationConditionRows(_ActivationConditionRows.Count - 1).pValue)
            MyBase.Controls.Remove(_ActivationConditionRows(_ActivationConditionRows.Count - 1).pOperator)
            MyBase.Controls.Remove(_ActivationConditionRows(_ActivationConditionRows.Count - 1).pQuotesElement)
            MyBase.Controls.Remove(_ActivationConditionRows(_ActivationConditionRows.Count - 1).pElement)
            MyBase.Controls.Remove(_ActivationConditionRows(_ActivationConditionRows.Count - 1).pType)
            _ActivationConditionRows.RemoveAt(_ActivationConditionRows.Count - 1)
            intRowIndex += 1
        Loop
        ' The header is only hidden. It stays in Controls, and its Top is still the target used by
        ' the shift below.
        _lblActivationHeader.Visible = False

        ' The shift is the distance between the two header tops. For example, with the activation
        ' header at 0 and the deactivation header at 70, the deactivation header moves to 0 and
        ' every deactivation row moves up by 70.
        Dim intMoveHeight As Integer = _lblDeactivationHeader.Top - _lblActivationHeader.Top
        _lblDeactivationHeader.Top -= intMoveHeight
        For intRowIndex = 0 To _DeactivationConditionRows.Count - 1
            _DeactivationConditionRows(intRowIndex).pType.Top -= intMoveHeight
            _DeactivationConditionRows(intRowIndex).pElement.Top -= intMoveHeight
            _DeactivationConditionRows(intRowIndex).pQuotesElement.Top -= intMoveHeight
            _DeactivationConditionRows(intRowIndex).pOperator.Top -= intMoveHeight
            _DeactivationConditionRows(intRowIndex).pValue.Top -= intMoveHeight
            _DeactivationConditionRows(intRowIndex).pButtonAdd.Top -= intMoveHeight
            _DeactivationConditionRows(intRowIndex).pButtonDel.Top -= intMoveHeight
        Next
    End Sub

    ''' <summary>
    ''' Removes all deactivation rows and hides their header. Nothing is laid out below this group,
    ''' so no other control has to move.
    ''' </summary>
    Friend Sub fHideDeactivationFields()
        Dim intRowIndex As Integer = 0
        Do While _DeactivationConditionRows.Count > 0 AndAlso intRowIndex < 10
            MyBase.Controls.Remove(_DeactivationConditionRows(_DeactivationConditionRows.Count - 1).pButtonDel)
            MyBase.Controls.Remove(_DeactivationConditionRows(_DeactivationConditionRows.Count - 1).pButtonAdd)
            MyBase.Controls.Remove(_DeactivationConditionRows(_DeactivationConditionRows.Count - 1).pValue)
            MyBase.Controls.Remove(_DeactivationConditionRows(_DeactivationConditionRows.Count - 1).pOperator)
            MyBase.Controls.Remove(_DeactivationConditionRows(_DeactivationConditionRows.Count - 1).pQuotesElement)
            MyBase.Controls.Remove(_DeactivationConditionRows(_DeactivationConditionRows.Count - 1).pElement)
            MyBase.Controls.Remove(_DeactivationConditionRows(_DeactivationConditionRows.Count - 1).pType)
            _DeactivationConditionRows.RemoveAt(_DeactivationConditionRows.Count - 1)
            intRowIndex += 1
        Loop
        _lblDeactivationHeader.Visible = False
    End Sub

    ''' <summary>
    ''' Rebuilds the execution conditions from the activation rows and returns them. fGetConditions
    ''' clears and refills the collection it is given, so the field keeps the same instance, and a
    ''' collection obtained from an earlier call shows the latest contents.
    ''' </summary>
    Friend Function fGetExecutionCondition() As clsOrderConditions
        fGetExecutionCondition = _colExecutionOrderConditions

        _colExecutionOrderConditions = fGetConditions(_ActivationConditionRows, _colExecutionOrderConditions)

        fGetExecutionCondition = _colExecutionOrderConditions
    End Function

    ''' <summary>
    ''' Same as fGetExecutionCondition, but for the deactivation rows and the cancel collection.
    ''' </summary>
    Friend Function fGetCancelCondition() As clsOrderConditions
        fGetCancelCondition = _colCancelOrderConditions

        _colCancelOrderConditions = fGetConditions(_DeactivationConditionRows, _colCancelOrderConditions)

        fGetCancelCondition = _colCancelOrderConditions
    End Function

    ''' <summary>
    ''' Replaces both groups' rows with the given conditions. It needs the rows built by fInit,
    ''' because fSetConditions writes into row 0 without creating it. The stored collection fields
    ''' are not touched here; only the rows change.
    ''' </summary>
    Friend Sub fSetAllConditions(ByRef objExecutionConditions As clsOrderConditions, ByVal objCancelConditions As clsOrderConditions)
        Dim intRowIndex As Integer = 0
        ' Rows are deleted from the bottom down to index 1, leaving row 0. fDelRow refuses to
        ' remove the last row anyway, and fSetConditions reuses row 0 for the first condition.
        For intRowIndex = _ActivationConditionRows.Count - 1 To 1 Step -1
            fDelRow(intRowIndex, clsConditionRow.enuConditionType.ACTIVATION)
        Next
        fSetConditions(_ActivationConditionRows, objExecutionConditions, clsConditionRow.enuConditionType.ACTIVATION)
        For intRowIndex = _DeactivationConditionRows.Count - 1 To 1 Step -1
            fDelRow(intRowIndex, clsConditionRow.enuConditionType.DEACTIVATION)
        Next
        fSetConditions(_DeactivationConditionRows, objCancelConditions, clsConditionRow.enuConditionType.DEACTIVATION)
    End Sub

    ''' <summary>
    ''' Validates both groups. And, unlike AndAlso, evaluates both sides, so the deactivation rows
    ''' are checked and flagged even when the activation rows already fail, and the user may see
    ''' messages from both groups.
    ''' </summary>
    Friend Function fCheckParams() As Boolean
        Dim boolResult As Boolean = False

        boolResult = (fCheckParams(_ActivationConditionRows) And fCheckParams(_DeactivationConditionRows))

        Return boolResult
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Checks each row in turn and returns False if any row fails. Within a row the checks stop at
    ''' the first bad field: that field's error flag is set, the control refreshes so Paint draws a
    ''' red frame, and a message is shown. Types other than SECURITY and ORDERS pass unchecked,
    ''' because the Select has no other case.
    ''' </summary>
    Private Function fCheckParams(ByRef objConditionRows As clsConditionRows) As Boolean
        Dim boolResult As Boolean = False
        Dim boolParamsOk As Boolean = True

        Dim objDependencyTypes As New clsConditionDependencyTypes
        Dim objQuotesElements As New clsConditionDependencyQuotesElements

        Dim intRowIndex As Integer = 0
        For intRowIndex = 0 To objConditionRows.Count - 1
            ' Resolved for every row, even when the quotes element is empty. Only the SECURITY
            ' branch uses it.
            Dim QuotesElementID As clsOrderCondition.enuQuotesElement = objQuotesElements.pItemByName(objConditionRows(intRowIndex).pQuotesElement.Text).ID
            ' The branch is chosen from the ID of the catalog entry at the selected index, not
            ' from the index itself.
            Select Case objDependencyTypes(objConditionRows(intRowIndex).pType.SelectedIndex).ID
                Case clsOrderCondition.enuConditionDependency.SECURITY
                    ' A TIME row has its element disabled and cleared by the quotes handler, so an
                    ' empty element is accepted only in that case. The quotes element is told by
                    ' the chosen item's ID, as the list does not follow the enum order.
                    If objConditionRows(intRowIndex).pElement.SelectedIndex = -1 AndAlso QuotesElementID <> clsOrderCondition.enuQuotesElement.TIME Then
                        boolParamsOk = False
                        objConditionRows(intRowIndex).pElementError = True
                        ' Refreshing before the modal message box makes the red frame visible
                        ' while the message is open.
                        Me.Refresh()
                        MessageBox.Show("Wybierz z listy element zależny w warunku wykonania zlecenia.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    ElseIf objConditionRows(intRowIndex).pQuotesElement.SelectedIndex = -1 Then
                        boolParamsOk = False
                        objConditionRows(intRowIndex).pQuotesElementError = True
                        Me.Refresh()
                        MessageBox.Show("Wybierz element notowan z listy.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    ElseIf objConditionRows(intRowIndex).pOperator.SelectedIndex = -1 Then
                        boolParamsOk = False
                        objConditionRows(intRowIndex).pOperatorError = True
                        Me.Refresh()
                        MessageBox.Show("Wybierz operator z listy.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    ElseIf QuotesElementID = clsOrderCondition.enuQuotesElement.SESSION_PHASE Then
                        If objConditionRows(intRowIndex).pValue.SelectedIndex = -1 Then
                            boolParamsOk = False
                            objConditionRows(intRowIndex).pValueError = True
                            Me.Refresh()
                            MessageBox.Show("Wybierz status sesji.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        End If
                    ElseIf QuotesElementID = clsOrderCondition.enuQuotesElement.TIME Then
                        ' Hours run from 0 to 23, and each later part runs from 0 to 59 with one
                        ' or two digits, with one or two colon parts after the hour. For example,
                        ' "9:05", "09:05:30" and "23:59" pass, while "24:00", "12:60" and "12"
                        ' fail.
                        Dim rxTime As New System.Text.RegularExpressions.Regex("^([0-1]?[0-9]{1}|2[0-3]){1}(:[0-5]?[0-9]{1}){1,2}$")
                        If Not rxTime.IsMatch(objConditionRows(intRowIndex).pValue.Text) Then
                            boolParamsOk = False
                            objConditionRows(intRowIndex).pValueError = True
                            Me.Refresh()
                            MessageBox.Show("Wartość elementu w warunku powinna zawierać prawidłowy czas w formacie HH:MM:SS.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        End If
                    Else
                        ' Blank text fails, and so does text that IsNumeric rejects.
                        ' fGetConditions later converts what passes with CDec.
                        If objConditionRows(intRowIndex).pValue.Text.Trim <> "" AndAlso IsNumeric(objConditionRows(intRowIndex).pValue.Text) Then

                        Else
                            boolParamsOk = False
                            objConditionRows(intRowIndex).pValueError = True
                            Me.Refresh()
                            MessageBox.Show("Wartość elementu w warunku nie może być pusta i musi być liczbą.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        End If
                    End If

                Case clsOrderCondition.enuConditionDependency.ORDERS
                    ' The element text is passed through clsOrderCondition.fGetOrderNo, and the
                    ' result must be non-blank and numeric.
                    Dim strOrderNo As String = clsOrderCondition.fGetOrderNo(objConditionRows(intRowIndex).pElement.Text)
                    If strOrderNo.Trim.Length = 0 OrElse Not IsNumeric(strOrderNo) Then
                        boolParamsOk = False
                        objConditionRows(intRowIndex).pElementError = True
                        Me.Refresh()
                        MessageBox.Show("Identyfikator zlecenia zależnego może składać się tylko z cyfr.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Stop)

                    ElseIf objConditionRows(intRowIndex).pValue.SelectedIndex = -1 Then
                        boolParamsOk = False
                        objConditionRows(intRowIndex).pValueError = True
                        Me.Refresh()
                        MessageBox.Show("Wybierz status zlecenia zależnego w warunku.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    End If

            End Select

        Next

        boolResult = boolParamsOk

        Return boolResult
    End Function

    ''' <summary>
    ''' Clears OrderConditions and adds one clsOrderCondition for each row whose type is not
    ''' ABSENCE, so a group of only absent rows gives an empty collection. Each condition holds the
    ''' type index, the element text, the quotes element ID, the operator text and a Decimal value
    ''' whose meaning depends on the type and quotes element. The same instance it was given is
    ''' returned.
    ''' </summary>
    Private Function fGetConditions(ByRef colControls As clsConditionRows, ByRef OrderConditions As clsOrderConditions) As clsOrderConditions
        fGetConditions = OrderConditions

        Dim intRowIndex As Integer = 0
        Dim dblValue As Decimal = 0

        Dim objOrderState As New clsOrderState
        Dim objQuotesElement As New clsConditionDependencyQuotesElements

        OrderConditions.Clear()
        For intRowIndex = 0 To colControls.Count - 1
            ' The value is reset for each row, so a row with non-numeric text stores 0 rather than
            ' the previous row's value.
            dblValue = 0
            ' Here the type combo's selected index itself is compared and stored as the dependency
            ' value. fCheckParams, by contrast, maps the index through
            ' clsConditionDependencyTypes.
            If colControls(intRowIndex).pType.SelectedIndex <> clsOrderCondition.enuConditionDependency.ABSENCE Then
                Dim ObjQuotesElementType As clsConditionDependencyQuotesElement = objQuotesElement.pItemByName(colControls(intRowIndex).pQuotesElement.Text)
                Select Case colControls(intRowIndex).pType.SelectedIndex
                    Case clsOrderCondition.enuConditionDependency.SECURITY
                        Select Case ObjQuotesElementType.ID
                            Case clsOrderCondition.enuQuotesElement.TIME
                                ' A time is stored as the ticks of that time on the first day of
                                ' year 1. For example, "09:30" splits into 2 parts, giving
                                ' 09:30:00, which is (9×3600 + 30×60) × 10,000,000 =
                                ' 342,000,000,000 ticks. fSetConditions formats this back as
                                ' "09:30:00".
                                Dim dtTime As New DateTime(1, 1, 1, 0, 0, 0)
                                Dim arrTime() As String = colControls(intRowIndex).pValue.Text.Split(":"c)

                                ' Math.Min caps the hour at 23 and the minutes and seconds at 59
                                ' so the DateTime constructor gets values in range. Any other part
                                ' count leaves midnight, which is 0 ticks.
                                If arrTime.Length = 2 Then
                                    dtTime = New DateTime(1, 1, 1, Math.Min(CInt(arrTime(0)), 23), Math.Min(CInt(arrTime(1)), 59), 0)
                                ElseIf arrTime.Length = 3 Then
                                    dtTime = New DateTime(1, 1, 1, Math.Min(CInt(arrTime(0)), 23), Math.Min(CInt(arrTime(1)), 59), Math.Min(CInt(arrTime(2)), 59))
                                End If

                                dblValue = dtTime.Ticks
                            Case clsOrderCondition.enuQuotesElement.SESSION_PHASE
                                ' The chosen phase's number, which fCheckCondition compares with
                                ' the quote's Phase.
                                dblValue = (New clsTradingSessionPhases)(colControls(intRowIndex).pValue.SelectedIndex).ID
                            Case Else
                                ' Text that is not numeric leaves the value at 0.
                                If IsNumeric(colControls(intRowIndex).pValue.Text) Then _
                                    dblValue = CDec(colControls(intRowIndex).pValue.Text)
                        End Select

                    Case clsOrderCondition.enuConditionDependency.ORDERS
                        ' Stores the ID of the order state at the selected value index. When
                        ' nothing is selected it stores -1, which fCheckParams would already have
                        ' rejected.
                        If colControls(intRowIndex).pValue.SelectedIndex >= 0 AndAlso colControls(intRowIndex).pValue.SelectedIndex < objOrderState.Count Then
                            dblValue = CDec(objOrderState(colControls(intRowIndex).pValue.SelectedIndex).ID)
                        Else
                            dblValue = -1
                        End If
                End Select

                ' The operator is kept as the combo's text, for example ">=", and the element as
                ' its displayed text.
                OrderConditions.fAdd( _
                      New clsOrderCondition(colControls(intRowIndex).pType.SelectedIndex _
                      , colControls(intRowIndex).pElement.Text _
                      , ObjQuotesElementType.ID _
                      , colControls(intRowIndex).pOperator.Text _
                      , dblValue _
                      ))

            End If
        Next

        fGetConditions = OrderConditions
    End Function

    ''' <summary>
    ''' Writes the conditions into rows. Condition 0 goes into the existing row 0, and each further
    ''' condition goes into a new row inserted after the previous one by fInsertRow, which allows at
    ''' most 5 rows per group. An empty collection leaves row 0 unchanged. The assignments follow a
    ''' fixed order because each combo's change handler resets the fields after it.
    ''' </summary>
    Private Sub fSetConditions(ByRef colControls As clsConditionRows, ByRef colConditions As clsOrderConditions, ByVal intType As clsConditionRow.enuConditionType)

        Dim boolResult As Boolean = False
        Dim objQuotesElement As New clsConditionDependencyQuotesElements

        Dim intRowIndex As Integer = 0
        For intRowIndex = 0 To colConditions.Count - 1
            ' With three conditions, row 0 is reused, row 1 is inserted after row 0, and row 2
            ' after row 1.
            If intRowIndex > 0 Then
                boolResult = fInsertRow(intRowIndex - 1, intType)
            Else : boolResult = True
            End If

            If boolResult Then
                ' The type is set first because its handler refills the element, operator and
                ' value lists and clears the element text, which would wipe anything set earlier.
                colControls(intRowIndex).pType.SelectedIndex = colConditions(intRowIndex).Type
                ' The element is set before the quotes element because the element handler may
                ' drop LOP from the quotes list for a stock security.
                colControls(intRowIndex).pElement.Text = colConditions(intRowIndex).NameDisplayed

                Select Case colConditions(intRowIndex).Type
                    Case clsOrderCondition.enuConditionDependency.SECURITY
                        ' Selecting the quotes element by name fires its handler, which resets the
                        ' operator and value lists, so the value and operator are set after it.
                        colControls(intRowIndex).pQuotesElement.SelectedItem = objQuotesElement.pItemById(colConditions(intRowIndex).QuotesElement).Name
                        Select Case colConditions(intRowIndex).QuotesElement
                            Case clsOrderCondition.enuQuotesElement.TIME
                                ' Turns the stored ticks back into time text, the reverse of the
                                ' TIME case in fGetConditions.
                                colControls(intRowIndex).pValue.Text = Format(New DateTime(System.Convert.ToInt64(colConditions(intRowIndex).Value)), "HH:mm:ss")
                            Case clsOrderCondition.enuQuotesElement.SESSION_PHASE
                                ' Maps the stored phase ID to its list index with fIndexOf. The
                                ' quotes handler filled the value list with phases just above.
                                colControls(intRowIndex).pValue.SelectedIndex = (New clsTradingSessionPhases).fIndexOf(CInt(colConditions(intRowIndex).Value))
                            Case Else
                                colControls(intRowIndex).pValue.Text = colConditions(intRowIndex).Value
                        End Select

                    Case clsOrderCondition.enuConditionDependency.ORDERS
                        Dim objOrderState As New clsOrderState
                        ' For ORDERS, the type handler has already filled the value list with
                        ' order states, so the stored state ID is mapped to its index.
                        colControls(intRowIndex).pValue.SelectedIndex = objOrderState.fIndexOf(CInt(colConditions(intRowIndex).Value))
                End Select

                ' The operator is set last because the quotes handler clears the operator text for
                ' ordinary numeric elements and sets "=" for session phase.
                colControls(intRowIndex).pOperator.Text = colConditions(intRowIndex).ComparisonOperator
            End If
        Next

    End Sub

    ''' <summary>
    ''' Only the headers stretch. Row controls keep the positions they got when created, including
    ''' buttons placed at the parent width minus 75.
    ''' </summary>
    Private Sub ctrOrderConditions_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ClientSizeChanged
        _lblActivationHeader.Width = MyBase.ClientRectangle.Width
        _lblDeactivationHeader.Width = MyBase.ClientRectangle.Width
    End Sub

    ''' <summary>
    ''' Rows exist only after this runs. Until then both groups are empty, and calls that index row
    ''' 0, such as fSetAllConditions, fail.
    ''' </summary>
    Private Sub ctrOrderConditions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        fInit()
    End Sub

    ''' <summary>
    ''' Clears all child controls and lays out the groups from the top down. The order is: the
    ''' activation header (20 px), each stored execution condition as a row after a 5 px gap, a 20
    ''' px gap, the deactivation header (20 px), then each cancel condition as a row after a 3 px
    ''' gap. With one row of height h per group, the activation row sits at 25, the deactivation
    ''' header at 45+h, and its row at 68+h.
    ''' </summary>
    Private Sub fInit()
        Dim intRowIndex As Integer = 0
        Dim intY As Integer = 0
        Dim intRowInsertResult As Integer = -1

        MyBase.Controls.Clear()

        'Rysowanie napisow naglowkowych
        _lblActivationHeader.Top = intY
        _lblActivationHeader.Left = 0
        _lblActivationHeader.Width = MyBase.Width
        _lblActivationHeader.Height = 20
        ' Only the font name is kept from the current font; the size becomes 10 points.
        _lblActivationHeader.Font = New Font(_lblActivationHeader.Font.Name, 10, GraphicsUnit.Point)
        _lblActivationHeader.TextAlign = ContentAlignment.MiddleLeft
        _lblActivationHeader.AutoSize = False
        _lblActivationHeader.BackColor = Color.FromArgb(224, 224, 224)
        _lblActivationHeader.Text = clsTexts._ctrOrderConditions_ActivationHeader
        MyBase.Controls.Add(_lblActivationHeader)
        intY += _lblActivationHeader.Height

        _ActivationConditionRows.Clear()
        ' An empty collection gets one default condition, so each group always shows at least one
        ' row. This also adds that default condition to the stored collection itself.
        If _colExecutionOrderConditions.Count = 0 Then _colExecutionOrderConditions.fAdd(New clsOrderCondition)
        For intRowIndex = 0 To _colExecutionOrderConditions.Count - 1
            ' fAdd wires the row's events to the collection relays before fSetParams runs, so any
            ' list the type handler requests during fSetParams reaches the host.
            intRowInsertResult = _ActivationConditionRows.fAdd(New clsConditionRow)

            If intRowInsertResult <> -1 Then
                intY += 5
                ' fSetParams names the row's controls with the index as suffix, places them at
                ' intY, and loads the stored condition into them.
                _ActivationConditionRows(intRowInsertResult).fSetParams(intRowInsertResult, clsConditionRow.enuConditionType.ACTIVATION, intY, MyBase.Width, _colExecutionOrderConditions(intRowIndex))

                ' Every row's buttons share these two handlers, which read the row index from the
                ' button name.
                AddHandler _ActivationConditionRows(intRowInsertResult).pButtonAdd.Click, AddressOf Me.btnAddRow_Click
                AddHandler _ActivationConditionRows(intRowInsertResult).pButtonDel.Click, AddressOf Me.btnDelRow_Click

                MyBase.Controls.Add(_ActivationConditionRows(intRowInsertResult).pType)
                MyBase.Controls.Add(_ActivationConditionRows(intRowInsertResult).pElement)
                MyBase.Controls.Add(_ActivationConditionRows(intRowInsertResult).pQuotesElement)
                MyBase.Controls.Add(_ActivationConditionRows(intRowInsertResult).pOperator)
                MyBase.Controls.Add(_ActivationConditionRows(intRowInsertResult).pValue)
                MyBase.Controls.Add(_ActivationConditionRows(intRowInsertResult).pButtonAdd)
                MyBase.Controls.Add(_ActivationConditionRows(intRowInsertResult).pButtonDel)

                intY += _ActivationConditionRows(intRowInsertResult).pType.Height
            End If

        Next

        ' A 20 px gap separates the activation rows from the deactivation header.
        intY += 20

        'Rysowanie napisow naglowkowych
        _lblDeactivationHeader.Top = intY
        _lblDeactivationHeader.Left = 0
        _lblDeactivationHeader.Width = MyBase.Width
        _lblDeactivationHeader.Height = 20
        ' The font name comes from the activation header, so both headers match.
        _lblDeactivationHeader.Font = New Font(_lblActivationHeader.Font.Name, 10, GraphicsUnit.Point)
        _lblDeactivationHeader.TextAlign = ContentAlignment.MiddleLeft
        _lblDeactivationHeader.AutoSize = False
        _lblDeactivationHeader.BackColor = Color.FromArgb(224, 224, 224)
        _lblDeactivationHeader.Text = clsTexts._ctrOrderConditions_DeactivationHeader
        MyBase.Controls.Add(_lblDeactivationHeader)
        intY += _lblDeactivationHeader.Height

        _DeactivationConditionRows.Clear()
        If _colCancelOrderConditions.Count = 0 Then _colCancelOrderConditions.fAdd(New clsOrderCondition)
        For intRowIndex = 0 To _colCancelOrderConditions.Count - 1
            intRowInsertResult = _DeactivationConditionRows.fAdd(New clsConditionRow)

            If intRowInsertResult <> -1 Then
                ' Deactivation rows are separated by 3 px, while activation rows get 5 px.
                intY += 3
                _DeactivationConditionRows(intRowInsertResult).fSetParams(intRowInsertResult, clsConditionRow.enuConditionType.DEACTIVATION, intY, MyBase.Width, _colCancelOrderConditions(intRowIndex))

                AddHandler _DeactivationConditionRows(intRowInsertResult).pButtonAdd.Click, AddressOf Me.btnAddRow_Click
                AddHandler _DeactivationConditionRows(intRowInsertResult).pButtonDel.Click, AddressOf Me.btnDelRow_Click

                MyBase.Controls.Add(_DeactivationConditionRows(intRowInsertResult).pType)
                MyBase.Controls.Add(_DeactivationConditionRows(intRowInsertResult).pElement)
                MyBase.Controls.Add(_DeactivationConditionRows(intRowInsertResult).pQuotesElement)
                MyBase.Controls.Add(_DeactivationConditionRows(intRowInsertResult).pOperator)
                MyBase.Controls.Add(_DeactivationConditionRows(intRowInsertResult).pValue)
                MyBase.Controls.Add(_DeactivationConditionRows(intRowInsertResult).pButtonAdd)
                MyBase.Controls.Add(_DeactivationConditionRows(intRowInsertResult).pButtonDel)

                intY += _DeactivationConditionRows(intRowInsertResult).pType.Height
            End If
        Next
    End Sub

    ''' <summary>
    ''' Inserts a blank row after row intIndex in the given group when the group has fewer than 5
    ''' rows; otherwise it shows a message. The new row sits 3 px below row intIndex, each later row
    ''' moves down by the row height plus 3, and moved rows are renamed so their suffix matches
    ''' their new index. Inserting into the activation group also moves the whole deactivation group
    ''' down.
    ''' </summary>
    Private Function fInsertRow(ByVal intIndex As Integer, ByVal intType As clsConditionRow.enuConditionType) As Boolean
        fInsertRow = False

        Dim intRowIndex As Integer = 0
        Select Case intType
            Case clsConditionRow.enuConditionType.ACTIVATION
                If _ActivationConditionRows.Count < 5 Then
                    ' The step is the row height plus 3, so a row 24 px high gives 27 px.
                    Dim intMovedYHeight As Integer = _ActivationConditionRows(intIndex).pType.Height + 3
                    ' The new row's Top is one step below row intIndex.
                    Dim intY As Integer = _ActivationConditionRows(intIndex).pType.Top + _ActivationConditionRows(intIndex).pType.Height + 3

                    '- Przesuwamy wszystkie elementy nizej
                    For intRowIndex = intIndex + 1 To _ActivationConditionRows.Count - 1
                        ' These rows are renamed to intRowIndex + 1 because the insertion below
                        ' pushes each of them one place down. For example, with rows 0 to 2,
                        ' clicking add on row 0 renames rows 1 and 2 to …2 and …3 and moves them
                        ' down 27 px, and the new row takes index 1.
                        _ActivationConditionRows(intRowIndex).pType.Top += intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pType.Name = "cmbActivationType" & (intRowIndex + 1).ToString
                        _ActivationConditionRows(intRowIndex).pElement.Top += intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pElement.Name = "cmbActivationElement" & (intRowIndex + 1).ToString
                        _ActivationConditionRows(intRowIndex).pQuotesElement.Top += intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pQuotesElement.Name = "cmbActivationQuotesElement" & (intRowIndex + 1).ToString
                        _ActivationConditionRows(intRowIndex).pOperator.Top += intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pOperator.Name = "cmbActivationOperator" & (intRowIndex + 1).ToString
                        _ActivationConditionRows(intRowIndex).pValue.Top += intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pValue.Name = "cmbActivationValue" & (intRowIndex + 1).ToString
                        _ActivationConditionRows(intRowIndex).pButtonAdd.Top += intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pButtonAdd.Name = "btnActivationAdd" & (intRowIndex + 1).ToString
                        _ActivationConditionRows(intRowIndex).pButtonDel.Top += intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pButtonDel.Name = "btnActivationDel" & (intRowIndex + 1).ToString

                    Next
                    ' The new row goes in only after the later rows have moved out of its way.
                    fAddControls(_ActivationConditionRows, intIndex + 1, intY, intType)
                    ' The activation group has grown by one step, so the deactivation header and
                    ' every deactivation row move down by the same step.
                    _lblDeactivationHeader.Top += intMovedYHeight
                    For intRowIndex = 0 To _DeactivationConditionRows.Count - 1
                        _DeactivationConditionRows(intRowIndex).pType.Top += intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pElement.Top += intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pQuotesElement.Top += intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pOperator.Top += intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pValue.Top += intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pButtonAdd.Top += intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pButtonDel.Top += intMovedYHeight
                    Next

                Else
                    MessageBox.Show("Nie można dodać nowego elementu. Dopuszczalna ilość elementów warunku wynosi 5.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Case clsConditionRow.enuConditionType.DEACTIVATION
                If _DeactivationConditionRows.Count < 5 Then
                    Dim intMovedYHeight As Integer = _DeactivationConditionRows(intIndex).pType.Height + 3
                    Dim intY As Integer = _DeactivationConditionRows(intIndex).pType.Top + _DeactivationConditionRows(intIndex).pType.Height + 3

                    ' Here the new row is inserted first, so the later rows start at intIndex + 2
                    ' and take their own index as suffix. The resulting names match those of the
                    ' activation branch.
                    fAddControls(_DeactivationConditionRows, intIndex + 1, intY, intType)
                    For intRowIndex = intIndex + 2 To _DeactivationConditionRows.Count - 1
                        _DeactivationConditionRows(intRowIndex).pType.Top += intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pType.Name = "cmbDeactivationType" & intRowIndex.ToString
                        _DeactivationConditionRows(intRowIndex).pElement.Top += intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pElement.Name = "cmbDeactivationElement" & intRowIndex.ToString
                        _DeactivationConditionRows(intRowIndex).pQuotesElement.Top += intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pQuotesElement.Name = "cmbDeactivationQuotesElement" & intRowIndex.ToString
                        _DeactivationConditionRows(intRowIndex).pOperator.Top += intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pOperator.Name = "cmbDeactivationOperator" & intRowIndex.ToString
                        _DeactivationConditionRows(intRowIndex).pValue.Top += intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pValue.Name = "cmbDeactivationValue" & intRowIndex.ToString
                        _DeactivationConditionRows(intRowIndex).pButtonAdd.Top += intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pButtonAdd.Name = "btnDeactivationAdd" & intRowIndex.ToString
                        _DeactivationConditionRows(intRowIndex).pButtonDel.Top += intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pButtonDel.Name = "btnDeactivationDel" & intRowIndex.ToString
                    Next

                Else
                    MessageBox.Show("Nie można dodać nowego elementu. Dopuszczalna ilość elementów warunku wynosi 5.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
        End Select

        fInsertRow = True
    End Function

    ''' <summary>
    ''' Inserts a new row at intRowIndex holding a default condition, wires its buttons, and adds
    ''' its seven controls to this control at Top intY. fInsertAt wires the relays before fSetParams
    ''' runs, so the type handler's requests reach the host. The function is True once the insertion
    ''' is done.
    ''' </summary>
    Private Function fAddControls(ByRef ConditionRows As clsConditionRows, ByVal intRowIndex As Integer, ByVal intY As Integer, ByVal intType As clsConditionRow.enuConditionType) As Boolean
        fAddControls = False

        If ConditionRows.fInsertAt(intRowIndex, New clsConditionRow) Then
            If intRowIndex <> -1 Then
                ConditionRows(intRowIndex).fSetParams(intRowIndex, intType, intY, MyBase.Width, New clsOrderCondition)

                AddHandler ConditionRows(intRowIndex).pButtonAdd.Click, AddressOf Me.btnAddRow_Click
                AddHandler ConditionRows(intRowIndex).pButtonDel.Click, AddressOf Me.btnDelRow_Click

                ' pType is added first, and the other six controls are aligned to its Top.
                MyBase.Controls.Add(ConditionRows(intRowIndex).pType)
                intY = ConditionRows(intRowIndex).pType.Top
                ConditionRows(intRowIndex).pElement.Top = intY
                ConditionRows(intRowIndex).pQuotesElement.Top = intY
                ConditionRows(intRowIndex).pOperator.Top = intY
                ConditionRows(intRowIndex).pValue.Top = intY
                ConditionRows(intRowIndex).pButtonAdd.Top = intY
                ConditionRows(intRowIndex).pButtonDel.Top = intY

                MyBase.Controls.Add(ConditionRows(intRowIndex).pElement)
                MyBase.Controls.Add(ConditionRows(intRowIndex).pQuotesElement)
                MyBase.Controls.Add(ConditionRows(intRowIndex).pOperator)
                MyBase.Controls.Add(ConditionRows(intRowIndex).pValue)
                MyBase.Controls.Add(ConditionRows(intRowIndex).pButtonAdd)
                MyBase.Controls.Add(ConditionRows(intRowIndex).pButtonDel)

                intY += ConditionRows(intRowIndex).pType.Height
            End If
            fAddControls = True
        End If
    End Function

    ''' <summary>
    ''' Removes row intIndex from the group unless it is the only row. Rows below it move up by the
    ''' removed row's height plus 3 and are renamed to their new index, and for the activation group
    ''' the deactivation header and rows move up too.
    ''' </summary>
    Private Function fDelRow(ByVal intIndex As Integer, ByVal intType As clsConditionRow.enuConditionType) As Boolean
        fDelRow = False

        Select Case intType
            Case clsConditionRow.enuConditionType.ACTIVATION
                If _ActivationConditionRows.Count > 1 Then
                    ' The step is measured before the row is removed.
                    Dim intMovedYHeight As Integer = _ActivationConditionRows(intIndex).pType.Height + 3

                    fDelControls(_ActivationConditionRows(intIndex))
                    _ActivationConditionRows.RemoveAt(intIndex)
                    Dim intRowIndex As Integer = 0
                    ' Example with a 27 px step and rows 0 to 2: deleting row 0 turns old rows 1
                    ' and 2 into rows 0 and 1, named …0 and …1, and moves them up 27 px.
                    For intRowIndex = intIndex To _ActivationConditionRows.Count - 1
                        _ActivationConditionRows(intRowIndex).pType.Top -= intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pType.Name = "cmbActivationType" & intRowIndex.ToString
                        _ActivationConditionRows(intRowIndex).pElement.Top -= intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pElement.Name = "cmbActivationElement" & intRowIndex.ToString
                        _ActivationConditionRows(intRowIndex).pQuotesElement.Top -= intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pQuotesElement.Name = "cmbActivationQuotesElement" & intRowIndex.ToString
                        _ActivationConditionRows(intRowIndex).pOperator.Top -= intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pOperator.Name = "cmbActivationOperator" & intRowIndex.ToString
                        _ActivationConditionRows(intRowIndex).pValue.Top -= intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pValue.Name = "cmbActivationValue" & intRowIndex.ToString
                        _ActivationConditionRows(intRowIndex).pButtonAdd.Top -= intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pButtonAdd.Name = "btnActivationAdd" & intRowIndex.ToString
                        _ActivationConditionRows(intRowIndex).pButtonDel.Top -= intMovedYHeight
                        _ActivationConditionRows(intRowIndex).pButtonDel.Name = "btnActivationDel" & intRowIndex.ToString
                    Next

                    ' The activation group has shrunk by one step, so the deactivation header and
                    ' rows follow it up.
                    _lblDeactivationHeader.Top -= intMovedYHeight
                    For intRowIndex = 0 To _DeactivationConditionRows.Count - 1
                        _DeactivationConditionRows(intRowIndex).pType.Top -= intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pElement.Top -= intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pQuotesElement.Top -= intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pOperator.Top -= intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pValue.Top -= intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pButtonAdd.Top -= intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pButtonDel.Top -= intMovedYHeight
                    Next
                Else
                    MessageBox.Show("Nie można usunąć wszystkich elementów.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Case clsConditionRow.enuConditionType.DEACTIVATION
                If _DeactivationConditionRows.Count > 1 Then
                    Dim intMovedYHeight As Integer = _DeactivationConditionRows(intIndex).pType.Height + 3

                    fDelControls(_DeactivationConditionRows(intIndex))
                    _DeactivationConditionRows.RemoveAt(intIndex)
                    For intRowIndex As Integer = intIndex To _DeactivationConditionRows.Count - 1
                        _DeactivationConditionRows(intRowIndex).pType.Top -= intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pType.Name = "cmbDeactivationType" & intRowIndex.ToString
                        _DeactivationConditionRows(intRowIndex).pElement.Top -= intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pElement.Name = "cmbDeactivationElement" & intRowIndex.ToString
                        _DeactivationConditionRows(intRowIndex).pQuotesElement.Top -= intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pQuotesElement.Name = "cmbDeactivationQuotesElement" & intRowIndex.ToString
                        _DeactivationConditionRows(intRowIndex).pOperator.Top -= intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pOperator.Name = "cmbDeactivationOperator" & intRowIndex.ToString
                        _DeactivationConditionRows(intRowIndex).pValue.Top -= intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pValue.Name = "cmbDeactivationValue" & intRowIndex.ToString
                        _DeactivationConditionRows(intRowIndex).pButtonAdd.Top -= intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pButtonAdd.Name = "btnDeactivationAdd" & intRowIndex.ToString
                        _DeactivationConditionRows(intRowIndex).pButtonDel.Top -= intMovedYHeight
                        _DeactivationConditionRows(intRowIndex).pButtonDel.Name = "btnDeactivationDel" & intRowIndex.ToString
                    Next
                Else
                    MessageBox.Show("Nie można usunąć wszystkich elementów.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
        End Select

        fDelRow = True
    End Function

    ''' <summary>
    ''' Takes the row's seven controls off this control. The collection entry is left for the caller
    ''' to remove.
    ''' </summary>
    Private Function fDelControls(ByRef Item As clsConditionRow) As Boolean
        fDelControls = False

        MyBase.Controls.Remove(Item.pType)
        MyBase.Controls.Remove(Item.pElement)
        MyBase.Controls.Remove(Item.pQuotesElement)
        MyBase.Controls.Remove(Item.pOperator)
        MyBase.Controls.Remove(Item.pValue)
        MyBase.Controls.Remove(Item.pButtonAdd)
        MyBase.Controls.Remove(Item.pButtonDel)

        fDelControls = True
    End Function

    ''' <summary>
    ''' The host fills the ArrayList through the ByRef parameter, and the same list goes back to the
    ''' row that asked for it.
    ''' </summary>
    Private Sub fGetActiveOrdersList(ByRef arList As ArrayList)
        RaiseEvent evtGetActiveOrdersList(arList)
    End Sub

    Private Sub fGetSecuritiesList(ByRef arList As ArrayList)
        RaiseEvent evtGetSecuritiesList(arList)
    End Sub

    ''' <summary>
    ''' The last step of evtRepaintControl: it redraws the whole control so that Paint reflects the
    ''' current error flags.
    ''' </summary>
    Private Sub fRepaintControl()
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' Bound by Handles to both row collections, so security lookups from either group reach the
    ''' host through this one method.
    ''' </summary>
    Friend Sub fGetSecurityInfo(ByVal strSecurityName As String, ByRef Security As clsSecurity) Handles _ActivationConditionRows.evtGetSecurityInfo, _DeactivationConditionRows.evtGetSecurityInfo
        RaiseEvent evtGetSecurityInfo(strSecurityName, Security)
    End Sub

    ''' <summary>
    ''' The row index comes from the button name's suffix, which fSetParams sets and fInsertRow and
    ''' fDelRow keep equal to the row index. Suffixes 0 to 4 are covered, matching the 5-row limit.
    ''' </summary>
    Private Sub btnAddRow_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case CType(sender, Button).Name
            Case "btnActivationAdd0"
                fInsertRow(0, clsConditionRow.enuConditionType.ACTIVATION)
            Case "btnActivationAdd1"
                fInsertRow(1, clsConditionRow.enuConditionType.ACTIVATION)
            Case "btnActivationAdd2"
                fInsertRow(2, clsConditionRow.enuConditionType.ACTIVATION)
            Case "btnActivationAdd3"
                fInsertRow(3, clsConditionRow.enuConditionType.ACTIVATION)
            Case "btnActivationAdd4"
                fInsertRow(4, clsConditionRow.enuConditionType.ACTIVATION)
            Case "btnDeactivationAdd0"
                fInsertRow(0, clsConditionRow.enuConditionType.DEACTIVATION)
            Case "btnDeactivationAdd1"
                fInsertRow(1, clsConditionRow.enuConditionType.DEACTIVATION)
            Case "btnDeactivationAdd2"
                fInsertRow(2, clsConditionRow.enuConditionType.DEACTIVATION)
            Case "btnDeactivationAdd3"
                fInsertRow(3, clsConditionRow.enuConditionType.DEACTIVATION)
            Case "btnDeactivationAdd4"
                fInsertRow(4, clsConditionRow.enuConditionType.DEACTIVATION)
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same name-suffix lookup as btnAddRow_Click, but passes the index to fDelRow.
    ''' </summary>
    Private Sub btnDelRow_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case CType(sender, Button).Name
            Case "btnActivationDel0"
                fDelRow(0, clsConditionRow.enuConditionType.ACTIVATION)
            Case "btnActivationDel1"
                fDelRow(1, clsConditionRow.enuConditionType.ACTIVATION)
            Case "btnActivationDel2"
                fDelRow(2, clsConditionRow.enuConditionType.ACTIVATION)
            Case "btnActivationDel3"
                fDelRow(3, clsConditionRow.enuConditionType.ACTIVATION)
            Case "btnActivationDel4"
                fDelRow(4, clsConditionRow.enuConditionType.ACTIVATION)
            Case "btnDeactivationDel0"
                fDelRow(0, clsConditionRow.enuConditionType.DEACTIVATION)
            Case "btnDeactivationDel1"
                fDelRow(1, clsConditionRow.enuConditionType.DEACTIVATION)
            Case "btnDeactivationDel2"
                fDelRow(2, clsConditionRow.enuConditionType.DEACTIVATION)
            Case "btnDeactivationDel3"
                fDelRow(3, clsConditionRow.enuConditionType.DEACTIVATION)
            Case "btnDeactivationDel4"
                fDelRow(4, clsConditionRow.enuConditionType.DEACTIVATION)

        End Select
    End Sub

    ''' <summary>
    ''' For each field whose error flag is set, draws a 2 px red rectangle one pixel outside the
    ''' field's bounds on this control's surface. fCheckParams sets the flags, and the row handlers
    ''' clear them when the field changes.
    ''' </summary>
    Private Sub ctrOrderConditions_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' One pen serves every frame and is disposed once the loops end.
        Dim objPen As Pen = New Pen(Brushes.Red)
        objPen.Width = 2.0F

        Dim intIndex As Integer = 0
        For intIndex = 0 To _ActivationConditionRows.Count - 1
            If _ActivationConditionRows(intIndex).pElementError Then _
                e.Graphics.DrawRectangle(objPen, _ActivationConditionRows(intIndex).pElement.Location.X - 1, _ActivationConditionRows(intIndex).pElement.Location.Y - 1, _ActivationConditionRows(intIndex).pElement.Width + 2, _ActivationConditionRows(intIndex).pElement.Height + 2)
            If _ActivationConditionRows(intIndex).pQuotesElementError Then _
            e.Graphics.DrawRectangle(objPen, _ActivationConditionRows(intIndex).pQuotesElement.Location.X - 1, _ActivationConditionRows(intIndex).pQuotesElement.Location.Y - 1, _ActivationConditionRows(intIndex).pQuotesElement.Width + 2, _ActivationConditionRows(intIndex).pQuotesElement.Height + 2)
            If _ActivationConditionRows(intIndex).pOperatorError Then _
            e.Graphics.DrawRectangle(objPen, _ActivationConditionRows(intIndex).pOperator.Location.X - 1, _ActivationConditionRows(intIndex).pOperator.Location.Y - 1, _ActivationConditionRows(intIndex).pOperator.Width + 2, _ActivationConditionRows(intIndex).pOperator.Height + 2)
            If _ActivationConditionRows(intIndex).pValueError Then _
            e.Graphics.DrawRectangle(objPen, _ActivationConditionRows(intIndex).pValue.Location.X - 1, _ActivationConditionRows(intIndex).pValue.Location.Y - 1, _ActivationConditionRows(intIndex).pValue.Width + 2, _ActivationConditionRows(intIndex).pValue.Height + 2)
        Next

        For intIndex = 0 To _DeactivationConditionRows.Count - 1
            If _DeactivationConditionRows(intIndex).pElementError Then _
                e.Graphics.DrawRectangle(objPen, _DeactivationConditionRows(intIndex).pElement.Location.X - 1, _DeactivationConditionRows(intIndex).pElement.Location.Y - 1, _DeactivationConditionRows(intIndex).pElement.Width + 2, _DeactivationConditionRows(intIndex).pElement.Height + 2)
            If _DeactivationConditionRows(intIndex).pQuotesElementError Then _
                e.Graphics.DrawRectangle(objPen, _DeactivationConditionRows(intIndex).pQuotesElement.Location.X - 1, _DeactivationConditionRows(intIndex).pQuotesElement.Location.Y - 1, _DeactivationConditionRows(intIndex).pQuotesElement.Width + 2, _DeactivationConditionRows(intIndex).pQuotesElement.Height + 2)
            If _DeactivationConditionRows(intIndex).pOperatorError Then _
                e.Graphics.DrawRectangle(objPen, _DeactivationConditionRows(intIndex).pOperator.Location.X - 1, _DeactivationConditionRows(intIndex).pOperator.Location.Y - 1, _DeactivationConditionRows(intIndex).pOperator.Width + 2, _DeactivationConditionRows(intIndex).pOperator.Height + 2)
            If _DeactivationConditionRows(intIndex).pValueError Then _
                e.Graphics.DrawRectangle(objPen, _DeactivationConditionRows(intIndex).pValue.Location.X - 1, _DeactivationConditionRows(intIndex).pValue.Location.Y - 1, _DeactivationConditionRows(intIndex).pValue.Width + 2, _DeactivationConditionRows(intIndex).pValue.Height + 2)
        Next
        objPen.Dispose()

    End Sub

#End Region

#Region "Private Classes"

    ''' <summary>
    ''' A typed list of condition rows that also relays each row's four events to one set of
    ''' collection events. This lets the control subscribe once per group instead of once per row.
    ''' </summary>
    Private Class clsConditionRows
        Inherits CollectionBase

#Region "Events"

        Friend Event evtGetActiveOrdersList(ByRef arList As ArrayList)
        Friend Event evtGetSecuritiesList(ByRef arList As ArrayList)
        Friend Event evtRepaintControl()
        Friend Event evtGetSecurityInfo(ByVal strSecurityName As String, ByRef Security As clsSecurity)

#End Region

        ''' <summary>
        ''' Wires the row before adding it and returns the index from List.Add, which fInit uses as
        ''' the new row's index.
        ''' </summary>
        Friend Function fAdd(ByVal Item As clsConditionRow) As Integer
            AddHandler Item.evtGetActiveOrdersList, AddressOf Me.fGetActiveOrdersList
            AddHandler Item.evtGetSecuritiesList, AddressOf Me.fGetSecuritiesList
            AddHandler Item.evtRepaintControl, AddressOf Me.fRepaintControl
            AddHandler Item.evtGetSecurityInfo, AddressOf Me.fGetSecurityInfo

            fAdd = List.Add(Item)
        End Function

        ''' <summary>
        ''' Wired the same way as fAdd. Insert moves every later row up by one index, and the
        ''' function is True once it returns.
        ''' </summary>
        Friend Function fInsertAt(ByVal intIndex As Integer, ByVal Item As clsConditionRow) As Boolean
            fInsertAt = False

            AddHandler Item.evtGetActiveOrdersList, AddressOf Me.fGetActiveOrdersList
            AddHandler Item.evtGetSecuritiesList, AddressOf Me.fGetSecuritiesList
            AddHandler Item.evtRepaintControl, AddressOf Me.fRepaintControl
            AddHandler Item.evtGetSecurityInfo, AddressOf Me.fGetSecurityInfo

            List.Insert(intIndex, Item)
            fInsertAt = True
        End Function

        ''' <summary>
        ''' List holds Object, so the getter hands each item back as a clsConditionRow.
        ''' </summary>
        Default Friend Property Item(ByVal intIndex As Integer) As clsConditionRow
            Get
                Item = List(intIndex)
            End Get
            Set(ByVal value As clsConditionRow)
                List(intIndex) = value
            End Set
        End Property

        Private Sub fGetActiveOrdersList(ByRef arList As ArrayList)
            RaiseEvent evtGetActiveOrdersList(arList)
        End Sub

        Private Sub fGetSecuritiesList(ByRef arList As ArrayList)
            RaiseEvent evtGetSecuritiesList(arList)
        End Sub

        Private Sub fRepaintControl()
            RaiseEvent evtRepaintControl()
        End Sub

        Friend Sub fGetSecurityInfo(ByVal strSecurityName As String, ByRef Security As clsSecurity)
            RaiseEvent evtGetSecurityInfo(strSecurityName, Security)
        End Sub
    End Class

    ''' <summary>
    ''' One condition row: five combo boxes for type, element, quotes element, operator and value,
    ''' add and delete buttons, and the error flags that Paint reads. Its change handlers refill and
    ''' enable the following fields according to the chosen type and quotes element, and ask the
    ''' host for the data they need through events.
    ''' </summary>
    Private Class clsConditionRow

#Region "Consts"

        ''' <summary>
        ''' Name prefixes for the row's controls. fSetParams appends the row index, and the click
        ''' handlers compare against the full names.
        ''' </summary>
        Friend Const _constActivationTypeName As String = "cmbActivationType"
        Friend Const _constActivationElementName As String = "cmbActivationElement"
        Friend Const _constActivationQuotesElementName As String = "cmbActivationQuotesElement"
        Friend Const _constActivationOperatorName As String = "cmbActivationOperator"
        Friend Const _constActivationValueName As String = "cmbActivationValue"
        Friend Const _constActivationButtonAddName As String = "btnActivationAdd"
        Friend Const _constActivationButtonDelName As String = "btnActivationDel"
        Friend Const _constDeactivationTypeName As String = "cmbDeactivationType"
        Friend Const _constDeactivationElementName As String = "cmbDeactivationElement"
        Friend Const _constDeactivationQuotesElementName As String = "cmbDeactivationQuotesElement"
        Friend Const _constDeactivationOperatorName As String = "cmbDeactivationOperator"
        Friend Const _constDeactivationValueName As String = "cmbDeactivationValue"
        Friend Const _constDeactivationButtonAddName As String = "btnDeactivationAdd"
        Friend Const _constDeactivationButtonDelName As String = "btnDeactivationDel"
#End Region

        ''' <summary>
        ''' Starts at 1 because fSetParams picks the name prefix with Choose, which is 1-based:
        ''' ACTIVATION selects the first argument and DEACTIVATION the second.
        ''' </summary>
        Friend Enum enuConditionType
            ACTIVATION = 1
            DEACTIVATION = 2
        End Enum

#Region "Events"

        Friend Event evtGetActiveOrdersList(ByRef arList As ArrayList)
        Friend Event evtGetSecuritiesList(ByRef arList As ArrayList)
        Friend Event evtRepaintControl()
        Friend Event evtGetSecurityInfo(ByVal strSecurityName As String, ByRef Security As clsSecurity)

#End Region

        Private WithEvents _Type As New ComboBox
        Friend ReadOnly Property pType() As ComboBox
            Get
                pType = _Type
            End Get
        End Property

        Private WithEvents _Element As New ComboBox
        Friend ReadOnly Property pElement() As ComboBox
            Get
                pElement = _Element
            End Get
        End Property
        ''' <summary>
        ''' The error flags are set by fCheckParams, cleared by the handler of the matching combo,
        ''' and read by Paint.
        ''' </summary>
        Private _ElementError As Boolean = False
        Friend Property pElementError() As Boolean
            Get
                Return _ElementError
            End Get
            Set(ByVal value As Boolean)
                _ElementError = value
            End Set
        End Property

        Private WithEvents _QuotesElement As New ComboBox
        Friend ReadOnly Property pQuotesElement() As ComboBox
            Get
                Return _QuotesElement
            End Get
        End Property
        Private _QuotesElementError As Boolean = False
        Friend Property pQuotesElementError() As Boolean
            Get
                Return _QuotesElementError
            End Get
            Set(ByVal value As Boolean)
                _QuotesElementError = value
            End Set
        End Property

        Private WithEvents _Operator As New ComboBox
        Friend ReadOnly Property pOperator() As ComboBox
            Get
                pOperator = _Operator
            End Get
        End Property
        Private _OperatorError As Boolean = False
        Friend Property pOperatorError() As Boolean
            Get
                Return _OperatorError
            End Get
            Set(ByVal value As Boolean)
                _OperatorError = value
            End Set
        End Property

        Private WithEvents _Value As New ComboBox
        Friend ReadOnly Property pValue() As ComboBox
            Get
                pValue = _Value
            End Get
        End Property
        Private _ValueError As Boolean = False
        Friend Property pValueError() As Boolean
            Get
                Return _ValueError
            End Get
            Set(ByVal value As Boolean)
                _ValueError = value
            End Set
        End Property

        Private WithEvents _ButtonAdd As New Button
        Friend ReadOnly Property pButtonAdd() As Button
            Get
                pButtonAdd = _ButtonAdd
            End Get
        End Property

        Private WithEvents _ButtonDel As New Button
        Friend ReadOnly Property pButtonDel() As Button
            Get
                pButtonDel = _ButtonDel
            End Get
        End Property

        ''' <summary>
        ''' The phase list shown in the value combo when the quotes element is a session phase.
        ''' </summary>
        Private _colTradingSessionPhases As New clsTradingSessionPhases
        ''' <summary>
        ''' Holds the element index saved while the quotes element is TIME, when the element is
        ''' disabled and cleared. It is restored when another quotes element is chosen, and it is -1
        ''' when nothing is saved.
        ''' </summary>
        Private _LastElementIndex As Integer = -1

        ''' <summary>
        ''' Fills the type and quotes element lists from their catalog classes, selects the first
        ''' type, and leaves no quotes element chosen. Events raised by the type handler here reach
        ''' no listener, because the collection wires the row only after construction.
        ''' </summary>
        Friend Sub New()

            Dim objType As New clsConditionDependencyTypes
            Dim objQuotesElementType As New clsConditionDependencyQuotesElements

            ' The drop-down is twice the combo's width at this point; fSetParams sets the final
            ' width later.
            _Type.DropDownWidth = _Type.Width * 2
            _Type.DropDownStyle = ComboBoxStyle.DropDownList
            _Type.Items.Clear()
            For i As Integer = 0 To objType.Count - 1
                _Type.Items.Add(objType(i).Name)
            Next
            _Type.SelectedIndex = 0

            _QuotesElement.DropDownWidth = _QuotesElement.Width * 2
            _QuotesElement.DropDownStyle = ComboBoxStyle.DropDownList
            _QuotesElement.Items.Clear()
            For i As Integer = 0 To objQuotesElementType.Count - 1
                _QuotesElement.Items.Add(objQuotesElementType(i).Name)
            Next
            _QuotesElement.SelectedIndex = -1

            ' All five combos use a bold 10-point font in their own font family.
            _Type.Font = New Font(_Type.Font.FontFamily, 10, FontStyle.Bold, _Type.Font.Unit)
            _Element.Font = New Font(_Element.Font.FontFamily, 10, FontStyle.Bold, _Element.Font.Unit)
            _QuotesElement.Font = New Font(_QuotesElement.Font.FontFamily, 10, FontStyle.Bold, _QuotesElement.Font.Unit)
            _Operator.Font = New Font(_Operator.Font.FontFamily, 10, FontStyle.Bold, _Operator.Font.Unit)
            _Operator.DropDownStyle = ComboBoxStyle.DropDownList
            _Value.Font = New Font(_Value.Font.FontFamily, 10, FontStyle.Bold, _Value.Font.Unit)
            _Value.DropDownWidth = _Value.Width * 2

        End Sub

        ''' <summary>
        ''' Names, sizes and places the row's controls at intY and loads them from OrderCondition.
        ''' The combos are 116 px wide and 6 px apart starting at x=3, giving 3, 125, 247, 369 and
        ''' 491. The add button sits at the parent width minus 75 and the delete button 31 px to its
        ''' right, so a width of 600 gives 525 and 556.
        ''' </summary>
        Friend Sub fSetParams(ByVal intRowIndex As Integer, ByVal ConditionType As enuConditionType, ByVal intY As Integer, ByVal intParentWidth As Integer, ByRef OrderCondition As clsOrderCondition)
            ' Choose picks the activation prefix for 1 and the deactivation prefix for 2, then the
            ' index is appended, as in "cmbActivationType0".
            _Type.Name = Choose(ConditionType, _constActivationTypeName, _constDeactivationTypeName) & intRowIndex
            _Type.Width = 116
            _Type.Height = 24
            _Type.Location = New Point(3, intY)
            _Type.DropDownStyle = ComboBoxStyle.DropDownList
            ' The type is set before the element and value text because the type handler clears
            ' the element text and refills the value list.
            _Type.SelectedIndex = OrderCondition.Type

            _Element.Name = Choose(ConditionType, _constActivationElementName, _constDeactivationElementName) & intRowIndex
            _Element.Width = 116
            _Element.Height = 24
            _Element.Location = New Point(_Type.Location.X + _Type.Width + 6, intY)
            _Element.Text = OrderCondition.NameDisplayed

            _QuotesElement.Name = Choose(ConditionType, _constActivationQuotesElementName, _constDeactivationQuotesElementName) & intRowIndex
            _QuotesElement.Width = 116
            _QuotesElement.Height = 24
            _QuotesElement.Location = New Point(_Element.Location.X + _Element.Width + 6, intY)

            _Operator.Name = Choose(ConditionType, _constActivationOperatorName, _constDeactivationOperatorName) & intRowIndex
            _Operator.Width = 116
            _Operator.Height = 24
            _Operator.Location = New Point(_QuotesElement.Location.X + _QuotesElement.Width + 6, intY)
            _Operator.Text = OrderCondition.ComparisonOperator

            _Value.Name = Choose(ConditionType, _constActivationValueName, _constDeactivationValueName) & intRowIndex
            _Value.Width = 116
            _Value.Height = 24
            _Value.Location = New Point(_Operator.Location.X + _Operator.Width + 6, intY)
            ' Value text is limited to 12 characters.
            _Value.MaxLength = 12
            Select Case OrderCondition.Type
                Case clsOrderCondition.enuConditionDependency.SECURITY
                    _Value.Text = OrderCondition.Value
                Case clsOrderCondition.enuConditionDependency.ORDERS
                    Dim objOrderState As New clsOrderState
                    ' For ORDERS, the value list already holds the order states from the type
                    ' handler, so the state ID is mapped to its index.
                    _Value.SelectedIndex = objOrderState.fIndexOf(CInt(OrderCondition.Value))
            End Select

            _ButtonAdd.Name = Choose(ConditionType, _constActivationButtonAddName, _constDeactivationButtonAddName) & intRowIndex
            _ButtonAdd.Width = 25
            _ButtonAdd.Height = 25
            _ButtonAdd.Image = My.Resources.add_cond
            _ButtonAdd.ImageAlign = ContentAlignment.MiddleCenter
            _ButtonAdd.Font = New Font(_ButtonAdd.Font.Name, 12, FontStyle.Bold, _ButtonAdd.Font.Unit)
            _ButtonAdd.Location = New Point(intParentWidth - 75, intY)

            _ButtonDel.Name = Choose(ConditionType, _constActivationButtonDelName, _constDeactivationButtonDelName) & intRowIndex
            _ButtonDel.Width = 25
            _ButtonDel.Height = 25
            _ButtonDel.Image = My.Resources.remove_cond
            _ButtonDel.ImageAlign = ContentAlignment.MiddleCenter
            _ButtonDel.Font = New Font(_ButtonDel.Font.Name, 11, FontStyle.Bold, _ButtonDel.Font.Unit)
            _ButtonDel.Location = New Point(_ButtonAdd.Location.X + _ButtonAdd.Width + 6, intY)
        End Sub

        ''' <summary>
        ''' Clears the element text and all four error flags, then reconfigures the other four
        ''' combos for the chosen dependency type. It finally asks for a repaint so the cleared
        ''' flags lose their red frames.
        ''' </summary>
        Private Sub cmbDependencyType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Type.SelectedIndexChanged
            Dim objDependencyTypes As New clsConditionDependencyTypes

            '#### Podstawianie predeterminowanych wartosci
            _Element.Text = ""
            _ValueError = False
            _ElementError = False
            _QuotesElementError = False
            _OperatorError = False

            ' The branch is chosen from the ID of the catalog entry at the selected index. Any
            ' type not matched keeps the fields as they stand after the reset above.
            Select Case objDependencyTypes(_Type.SelectedIndex).ID

                Case clsOrderCondition.enuConditionDependency.ABSENCE
                    ' Every field is cleared and disabled. fGetConditions skips ABSENCE rows, so
                    ' nothing is stored for this row.
                    _Value.SelectedIndex = -1
                    _Value.Items.Clear()
                    _Value.Enabled = False
                    _Value.Text = ""
                    _Operator.SelectedIndex = -1
                    _Operator.Enabled = False
                    _Element.Items.Clear()
                    _Element.Enabled = False
                    _QuotesElement.SelectedIndex = -1
                    _QuotesElement.Text = ""
                    _QuotesElement.Enabled = False

                Case clsOrderCondition.enuConditionDependency.SECURITY
                    _Element.DropDownStyle = ComboBoxStyle.DropDownList
                    _Element.DropDownWidth = _Element.Width * 2

                    Dim arrSecurities As New ArrayList
                    ' The list stays empty when no one handles the request.
                    RaiseEvent evtGetSecuritiesList(arrSecurities)

                    _Element.Text = ""
                    _Element.Items.Clear()
                    For intIndex As Integer = 0 To arrSecurities.Count - 1
                        _Element.Items.Add(arrSecurities(intIndex))
                    Next
                    _Element.Enabled = True

                    _QuotesElement.DropDownStyle = ComboBoxStyle.DropDownList
                    _QuotesElement.SelectedIndex = -1
                    _QuotesElement.Text = ""
                    _QuotesElement.Enabled = True

                    _Operator.Items.Clear()
                    ' These six comparison operators are offered, and fGetConditions stores the
                    ' chosen one as text.
                    _Operator.Items.Add("=")
                    _Operator.Items.Add("<>")
                    _Operator.Items.Add(">")
                    _Operator.Items.Add(">=")
                    _Operator.Items.Add("<")
                    _Operator.Items.Add("<=")
                    _Operator.Enabled = True

                    _Value.Text = ""
                    _Value.Items.Clear()
                    ' DropDown lets a number be typed freely; fCheckParams later checks it.
                    _Value.DropDownStyle = ComboBoxStyle.DropDown
                    _Value.Enabled = True

                Case clsOrderCondition.enuConditionDependency.ORDERS
                    _Element.DropDownStyle = ComboBoxStyle.DropDown
                    ' The element stays editable so an order can be typed as well as picked. Its
                    ' drop-down is four times the combo's width, and fCheckParams later requires a
                    ' numeric order number from the text.
                    _Element.DropDownWidth = _Element.Width * 4

                    Dim arrOrders As New ArrayList

                    _Element.Text = ""
                    RaiseEvent evtGetActiveOrdersList(arrOrders)
                    _Element.Items.Clear()
                    For intIndex As Integer = 0 To arrOrders.Count - 1
                        _Element.Items.Add(arrOrders.Item(intIndex))
                    Next
                    _Element.Enabled = True

                    _QuotesElement.Enabled = False
                    _QuotesElement.SelectedIndex = -1
                    _QuotesElement.DropDownStyle = ComboBoxStyle.DropDown
                    ' The quotes element is disabled and shows the text "Brak" instead of a
                    ' selection.
                    _QuotesElement.Text = "Brak"
                    _Operator.Enabled = False
                    _Operator.Items.Clear()
                    _Operator.Items.Add("=")
                    ' The operator is fixed to "=" and disabled for order dependencies.
                    _Operator.SelectedIndex = 0

                    _Value.Items.Clear()
                    ' DropDownList limits the value to one of the order states.
                    _Value.DropDownStyle = ComboBoxStyle.DropDownList
                    Dim objOrderState As New clsOrderState
                    For intIndex As Integer = 0 To objOrderState.Count - 1
                        _Value.Items.Add(objOrderState(intIndex).Name)
                    Next
                    _Value.Enabled = True

            End Select
            RaiseEvent evtRepaintControl()

        End Sub

        ''' <summary>
        ''' Changing the element only adjusts whether LOP (open interest) is offered.
        ''' Other fields keep their values.
        ''' </summary>
        Private Sub cmbElement_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Element.SelectedIndexChanged
            ' Any change of element clears its error flag.
            _ElementError = False

            ' The LOP item is found by its ID and then matched by name in the quotes list,
            ' because the list holds names only.
            Dim objQuotesElement As clsConditionDependencyQuotesElement = New clsConditionDependencyQuotesElements().pItemById(clsOrderCondition.enuQuotesElement.LOP)
            Dim lopIndex As Integer

            ' Only SECURITY rows adjust the quotes list; other types leave it unchanged.
            Select Case (New clsConditionDependencyTypes())(_Type.SelectedIndex).ID

                Case clsOrderCondition.enuConditionDependency.SECURITY
                    ' The LOP position is found before the host is asked, so the branch below
                    ' knows whether LOP is already in the list.
                    lopIndex = _QuotesElement.Items.IndexOf(objQuotesElement.Name)

                    Dim objSecurity As clsSecurity = Nothing
                    ' The security name is upper-cased and trimmed before it is sent to the host.
                    RaiseEvent evtGetSecurityInfo(_Element.Text.ToUpper.Trim, objSecurity)

                    ' LOP is removed for stock securities and offered again for any other or
                    ' unknown security. lopIndex = -1 keeps it from being removed or added twice.
                    If Not IsNothing(objSecurity) AndAlso objSecurity.Group = clsSecuritiesSelectionGroup.enuSecuritiesGroups.STOCK Then
                        If lopIndex <> -1 Then _QuotesElement.Items.RemoveAt(lopIndex)
                    Else
                        If lopIndex = -1 Then _QuotesElement.Items.Add(objQuotesElement.Name)
                    End If
            End Select

            RaiseEvent evtRepaintControl()
        End Sub

        ''' <summary>
        ''' Clears the error flag and adapts the element, operator and value to the chosen quotes
        ''' element, but only for SECURITY rows.
        ''' </summary>
        Private Sub cmbQuotesElement_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _QuotesElement.SelectedIndexChanged
            _QuotesElementError = False

            RaiseEvent evtRepaintControl()

            ' The type combo's selected index is compared here with the SECURITY enum value
            ' directly.
            If _Type.SelectedIndex = clsOrderCondition.enuConditionDependency.SECURITY Then

                ' The list does not follow the enum order, so the chosen item is told by its ID.
                Dim QuotesElementID As clsOrderCondition.enuQuotesElement = New clsConditionDependencyQuotesElements().pItemByName(_QuotesElement.Text).ID
                If QuotesElementID = clsOrderCondition.enuQuotesElement.SESSION_PHASE Then
                    _Element.Enabled = True
                    ' Restores the element that was saved when TIME was chosen, then forgets it.
                    If _LastElementIndex >= 0 Then _Element.SelectedIndex = _LastElementIndex
                    _LastElementIndex = -1

                    _Operator.Enabled = False
                    ' A session phase is compared with "=" only, so the operator is fixed and
                    ' disabled.
                    _Operator.Text = "="

                    _Value.DropDownStyle = ComboBoxStyle.DropDownList
                    _Value.Text = ""
                    _Value.Items.Clear()
                    ' The value list holds phase names, and fGetConditions maps the selected index
                    ' to the phase ID.
                    For intIndex As Integer = 0 To _colTradingSessionPhases.Count - 1
                        _Value.Items.Add(_colTradingSessionPhases(intIndex).Name)
                    Next

                ElseIf QuotesElementID = clsOrderCondition.enuQuotesElement.TIME Then
                    _Element.Enabled = False
                    ' Example: element index 2 is selected and TIME is chosen, so 2 is saved and
                    ' the element is cleared and disabled. Choosing another quotes element later
                    ' selects element 2 again and resets the saved index to -1.
                    _LastElementIndex = _Element.SelectedIndex
                    _Element.SelectedIndex = -1
                    ' A time is typed and takes any operator, even after a session status.
                    _Operator.Enabled = True
                    _Value.Items.Clear()
                    _Value.DropDownStyle = ComboBoxStyle.DropDown

                Else 'Each Other case
                    _Element.Enabled = True
                    If _LastElementIndex >= 0 Then _Element.SelectedIndex = _LastElementIndex
                    _LastElementIndex = -1

                    ' For an ordinary numeric element the operator is cleared so it must be picked
                    ' again, and the value becomes free text.
                    _Operator.Text = ""
                    _Operator.Enabled = True
                    _Operator.SelectedIndex = -1

                    _Value.Items.Clear()
                    _Value.DropDownStyle = ComboBoxStyle.DropDown
                    _Value.Text = ""
                End If

            End If


        End Sub

        ''' <summary>
        ''' Picking an operator clears its red frame.
        ''' </summary>
        Private Sub cmbOperator_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Operator.SelectedIndexChanged
            _OperatorError = False
            RaiseEvent evtRepaintControl()
        End Sub

        ''' <summary>
        ''' Picking a value from the list clears its red frame.
        ''' </summary>
        Private Sub cmbValue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Value.SelectedIndexChanged
            _ValueError = False
            RaiseEvent evtRepaintControl()
        End Sub

        ''' <summary>
        ''' TextChanged also clears the flag, so typing removes the value's red frame, not only
        ''' picking from the list.
        ''' </summary>
        Private Sub cmbValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Value.TextChanged
            _ValueError = False
            RaiseEvent evtRepaintControl()
        End Sub

    End Class

#End Region

End Class
