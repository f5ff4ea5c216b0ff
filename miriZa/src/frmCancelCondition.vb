''' <summary>
''' Edits the cancel condition of one order, held in the clsOrderConditions collection the caller
''' passes in. On load it fills the dependency types and, if the order already has a condition,
''' restores its fields. A change of type rebuilds the element, operator and value lists, and the
''' owner supplies securities or active orders through the two events. OK checks the input with
''' fCheckCondition, then saves and adds the condition, or removes a stored one when ABSENCE is
''' chosen. Each red error panel returns to the panel colour when its combo changes.
''' </summary>
Friend Class frmCancelCondition

    ''' <summary>
    ''' The owner's handler must fill the passed list; with no handler the list stays empty and the
    ''' element combo gets no items.
    ''' </summary>
    Friend Event evtGetSecuritiesList(ByRef arList As ArrayList)
    ''' <summary>
    ''' Raised with the ID of the order being edited, alongside the list the handler fills.
    ''' </summary>
    Friend Event evtGetActiveOrdersList(ByRef arList As ArrayList, ByVal intMyID As Long)

    ''' <summary>
    ''' The constructor replaces this instance with the collection passed in, and OK adds to or
    ''' removes from that collection.
    ''' </summary>
    Private _OrderCancelConditions As New clsOrderConditions
    Private _IDOrder As Long = 0
    ''' <summary>
    ''' Stays -1 when the order has no stored condition; set in Load, and OK uses it to choose
    ''' between editing the stored item and building a new one.
    ''' </summary>
    Private _ElementIndex As Integer = -1

    Friend Sub New(ByRef OrderCancelConditions As clsOrderConditions, ByVal intIDOrder As Long)
        MyBase.New()
        InitializeComponent()
        Me._OrderCancelConditions = OrderCancelConditions
        Me._IDOrder = intIDOrder
    End Sub

    Private Sub frmCancelCondition_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = clsTexts._frmCancelCondition_Caption
        lblOrderCancelCondition.Text = clsTexts._frmCancelCondition_Label
        'wypełnienie typami warunku
        Dim arConditionDependencyTypes As New clsConditionDependencyTypes

        cmbCancelDependencyType.DropDownStyle = ComboBoxStyle.DropDownList
        cmbCancelDependencyType.Items.Clear()
        For intIndex As Integer = 0 To arConditionDependencyTypes.Count - 1
            cmbCancelDependencyType.Items.Add(arConditionDependencyTypes(intIndex).Name)
        Next
        ' The items were just cleared, so this selection raises SelectedIndexChanged, which builds
        ' the other lists for the first type before any stored values are restored.
        cmbCancelDependencyType.SelectedIndex = 0

        cmbCancelOperator.DropDownStyle = ComboBoxStyle.DropDownList

        ' Looks up a stored condition by the order's ID; only a value other than -1 leads to
        ' restoring the fields.
        _ElementIndex = _OrderCancelConditions.fIndexOf(_IDOrder)
        If _ElementIndex <> -1 Then
            With _OrderCancelConditions.pItem(_ElementIndex)
                ' The stored Type is used directly as the list position, so this works only while
                ' clsConditionDependencyTypes lists the types in enum order. Setting it first
                ' matters, because the change handler clears the element, operator and value
                ' fields.
                cmbCancelDependencyType.SelectedIndex = .Type
                cmbCancelElement.Text = .NameDisplayed
                cmbCancelOperator.Text = .ComparisonOperator
                Select Case .Type
                    Case clsOrderCondition.enuConditionDependency.SECURITY
                        cmbCancelValue.Text = .Value
                    Case clsOrderCondition.enuConditionDependency.ORDERS
                        Dim arOrderState As New clsOrderState
                        ' The stored value is an order state ID, and clsOrderState.fIndexOf turns
                        ' it back into the position of that state in the value list.
                        cmbCancelValue.SelectedIndex = arOrderState.fIndexOf(.Value)
                End Select
            End With
        End If

    End Sub

    Private Sub cmbCancelDependencyType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCancelDependencyType.SelectedIndexChanged

        Dim arConditionDependencyTypes As New clsConditionDependencyTypes

        cmbCancelElement.Text = ""
        ' The selected position is mapped to a type ID through clsConditionDependencyTypes, so the
        ' order of that collection sets which branch runs.
        Select Case arConditionDependencyTypes.pItem(cmbCancelDependencyType.SelectedIndex).ID
            Case clsOrderCondition.enuConditionDependency.ABSENCE
                ' ABSENCE clears and disables every field, so no leftover element, operator or
                ' value stays visible.
                cmbCancelElement.SelectedIndex = -1
                cmbCancelValue.Items.Clear()
                cmbCancelValue.Enabled = False
                cmbCancelOperator.SelectedIndex = -1
                cmbCancelOperator.Enabled = False
                cmbCancelElement.Items.Clear()
                cmbCancelElement.Enabled = False

                cmbCancelValue.Text = ""
            Case clsOrderCondition.enuConditionDependency.SECURITY
                cmbCancelElement.DropDownStyle = ComboBoxStyle.DropDownList
                cmbCancelElement.Enabled = True
                Dim arSecuritiesList As New ArrayList
                ' The handler fills arSecuritiesList in place through the ByRef argument.
                ' Securities can only be picked from the list, because DropDownList style blocks
                ' typing.
                RaiseEvent evtGetSecuritiesList(arSecuritiesList)
                cmbCancelElement.Items.Clear()
                For intIndex As Integer = 0 To arSecuritiesList.Count - 1
                    cmbCancelElement.Items.Add(arSecuritiesList(intIndex))
                Next
                cmbCancelElement.Text = ""
                cmbCancelElement.Enabled = True

                cmbCancelOperator.Items.Clear()
                cmbCancelOperator.Items.Add("=")
                cmbCancelOperator.Items.Add("<>")
                cmbCancelOperator.Items.Add(">")
                cmbCancelOperator.Items.Add(">=")
                cmbCancelOperator.Items.Add("<")
                cmbCancelOperator.Items.Add("<=")
                cmbCancelOperator.Enabled = True
                cmbCancelValue.Text = ""
                cmbCancelValue.Items.Clear()
                ' The value is typed freely for a security and is checked as a number only when OK
                ' is pressed.
                cmbCancelValue.DropDownStyle = ComboBoxStyle.DropDown
                cmbCancelValue.Enabled = True

            Case clsOrderCondition.enuConditionDependency.ORDERS
                ' DropDown style lets the user type an order number that is not in the list, and
                ' fGetOrderNo later pulls the number out of the typed or picked text.
                cmbCancelElement.DropDownStyle = ComboBoxStyle.DropDown
                cmbCancelElement.DropDownWidth = cmbCancelElement.Width * 2
                cmbCancelElement.Enabled = True
                Dim arOrderList As New ArrayList
                Dim arOrderState As clsOrderState
                RaiseEvent evtGetActiveOrdersList(arOrderList, Me._IDOrder)
                cmbCancelElement.Items.Clear()
                For intIndex As Integer = 0 To arOrderList.Count - 1
                    cmbCancelElement.Items.Add(arOrderList.Item(intIndex))
                Next

                cmbCancelElement.Enabled = True
                ' An order condition only tests equality with a state, so the operator is fixed to
                ' "=" and locked.
                cmbCancelOperator.Enabled = False
                cmbCancelOperator.Items.Clear()
                cmbCancelOperator.Items.Add("=")
                cmbCancelOperator.SelectedIndex = 0
                cmbCancelValue.Items.Clear()
                'z deklaracji w kolekcji clsOrderState mamy bieżące statusy 
                cmbCancelValue.DropDownStyle = ComboBoxStyle.DropDownList
                ' The value list holds the state names from clsOrderState in collection order; OK
                ' and Load both rely on this order to map a position to a state ID and back.
                arOrderState = New clsOrderState
                For intIndex As Integer = 0 To arOrderState.Count - 1
                    cmbCancelValue.Items.Add(arOrderState.pItem(intIndex).Name)
                Next
                cmbCancelValue.Enabled = True
        End Select

    End Sub
    Private Function fCheckCondition() As Boolean

        Dim blnCheckCondition As Boolean = False
        Dim arConditionDependencyTypes As New clsConditionDependencyTypes
        Dim blnIsCorrect As Boolean = True
        Dim strValue As String = ""
        ' ABSENCE matches no case, so it always passes. Within each type, only the first failing
        ' check is flagged and reported.
        Select Case arConditionDependencyTypes.pItem(cmbCancelDependencyType.SelectedIndex).ID
            Case clsOrderCondition.enuConditionDependency.SECURITY
                If cmbCancelElement.SelectedIndex = -1 Then
                    blnIsCorrect = False
                    pnlCancelElementError.BackColor = Color.Red
                    MessageBox.Show("Wybierz z listy element zależny w warunku anulowania zlecenia.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf cmbCancelOperator.SelectedIndex = -1 Then
                    blnIsCorrect = False
                    pnlCancelOperatorError.BackColor = Color.Red
                    MessageBox.Show("Wybierz operator z listy.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf cmbCancelValue.Text.Trim = "" OrElse Not IsNumeric(cmbCancelValue.Text) Then
                    blnIsCorrect = False
                    pnlCancelValueError.BackColor = Color.Red
                    MessageBox.Show("Wartość elementu w warunku nie może być pusta i musi być liczbą.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Case clsOrderCondition.enuConditionDependency.ORDERS
                ' The order number is taken out of the combo text, so a display entry with extra
                ' words still gives a plain number to test with IsNumeric.
                strValue = clsOrderCondition.fGetOrderNo(cmbCancelElement.Text)
                If strValue.Trim.Length = 0 OrElse Not IsNumeric(strValue) Then
                    blnIsCorrect = False
                    pnlCancelElementError.BackColor = Color.Red
                    MessageBox.Show("Identyfikator zlecenia zależnego może składać się tylko z cyfr.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf cmbCancelValue.SelectedIndex = -1 Then
                    blnIsCorrect = False
                    pnlCancelValueError.BackColor = Color.Red
                    MessageBox.Show("Wybierz status zlecenia zależnego w warunku.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
        End Select
        blnCheckCondition = blnIsCorrect
        Return blnCheckCondition
    End Function

    Private Sub btnOKCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click, btnCancel.Click

        ' Both buttons share this handler, and the clicked one is found by comparing the sender's
        ' control name.
        Dim strButtonClicked As String = CType(sender, Button).Name
        Select Case strButtonClicked
            Case Me.btnOK.Name
                If fCheckCondition() Then
                    Dim oOrderCancelCondition As New clsOrderCondition
                    If _ElementIndex >= 0 Then
                        ' The stored condition is edited in place, and the fresh instance created
                        ' above is dropped.
                        oOrderCancelCondition = _OrderCancelConditions.pItem(_ElementIndex)
                    Else
                        oOrderCancelCondition.IDOrder = _IDOrder
                    End If
                    ' The list position becomes the enum value directly, which relies on the same
                    ' order as in Load.
                    oOrderCancelCondition.Type = CType(cmbCancelDependencyType.SelectedIndex, clsOrderCondition.enuConditionDependency)

                    ' With no condition, nothing is written, and a stored one is removed with its
                    ' file.
                    If oOrderCancelCondition.Type <> clsOrderCondition.enuConditionDependency.ABSENCE Then
                        If oOrderCancelCondition.Type = clsOrderCondition.enuConditionDependency.ORDERS Then
                            ' For an order, Name holds only the extracted number, while
                            ' NameDisplayed keeps the full combo text that Load puts back.
                            oOrderCancelCondition.Name = clsOrderCondition.fGetOrderNo(cmbCancelElement.Text)
                        Else
                            oOrderCancelCondition.Name = cmbCancelElement.Text
                        End If
                        oOrderCancelCondition.NameDisplayed = cmbCancelElement.Text
                        oOrderCancelCondition.ComparisonOperator = cmbCancelOperator.Text
                        Select Case oOrderCancelCondition.Type
                            Case clsOrderCondition.enuConditionDependency.SECURITY
                                oOrderCancelCondition.Value = cmbCancelValue.Text
                            Case clsOrderCondition.enuConditionDependency.ORDERS
                                Dim arOrderState As New clsOrderState
                                ' The selected state name is turned back into its ID through the
                                ' same clsOrderState order used to fill the list.
                                oOrderCancelCondition.Value = arOrderState.pItem(cmbCancelValue.SelectedIndex).ID
                        End Select
                        ' The condition reaches the collection only when fXMLSaveToFile returns
                        ' True; an edited item is also passed to fAdd.
                        If oOrderCancelCondition.fXMLSaveToFile Then
                            Me._OrderCancelConditions.fAdd(oOrderCancelCondition)
                        End If
                    ElseIf _ElementIndex >= 0 Then
                        ' Removal happens only when a condition was stored before; choosing
                        ' ABSENCE for a new condition changes nothing.
                        _OrderCancelConditions.fRemoveById(_IDOrder)
                    End If
                    ' The dialog closes with OK only after validation passes; a failed check
                    ' leaves it open with the field marked red.
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            Case Me.btnCancel.Name
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
        End Select

    End Sub

    Private Sub cmbCancelElement_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCancelElement.SelectedIndexChanged
        ' Selecting an element clears the red highlight set by fCheckCondition.
        pnlCancelElementError.BackColor = pnlCancelCondition.BackColor
    End Sub

    Private Sub cmbCancelOperator_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCancelOperator.SelectedIndexChanged
        pnlCancelOperatorError.BackColor = pnlCancelCondition.BackColor
    End Sub

    Private Sub cmbCancelValue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCancelValue.SelectedIndexChanged, cmbCancelValue.TextChanged
        ' TextChanged is handled as well, so typing a security value clears the highlight too, not
        ' only picking from the list.
        pnlCancelValueError.BackColor = pnlCancelCondition.BackColor
    End Sub

End Class
