''' <summary>
''' The active orders' cancel conditions, a row per condition: delete the selected ones, or open a
''' row in frmCancelCondition to change that order's condition.
''' </summary>
Friend Class frmEditOrderCancelCondition
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The ArrayList events are filled by the handler through ByRef. The form only forwards them to
    ''' frmCancelCondition, so the main window stays the source of both lists.
    ''' </summary>
    Friend Event evtGetSecuritiesList(ByRef arList As ArrayList)
    Friend Event evtGetActiveOrdersList(ByRef arList As ArrayList, ByVal intMyID As Long)
    ''' <summary>
    ''' Tells the main window that an order's rule is gone, so it can redraw that order's row.
    ''' </summary>
    Friend Event evtUpdateOrderConditionFlag(ByVal intID As Long, ByVal blnExecutionCondition As Boolean, ByVal blnCancelCondition As Boolean)

    Friend WithEvents dgvConditions As New DataGridView
    Friend WithEvents btnDelSelected As New Button
    Friend WithEvents btnClose As New Button
    ''' <summary>
    ''' This is the main window's own collection, so a deletion or edit here changes the conditions
    ''' the orders are checked against.
    ''' </summary>
    Private _OrderCancelConditions As clsOrderCancelConditions

    Friend Sub New(ByVal OrderCancelConditions As clsOrderCancelConditions)
        _OrderCancelConditions = OrderCancelConditions
        Me.Text = clsTexts._frmEditOrderCancelCondition_Caption
        Me.Size = New Size(640, 360)
        Me.StartPosition = FormStartPosition.CenterParent

        Dim pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
        btnDelSelected.Text = clsTexts._frmEditOrderCancelCondition_btnDelSelected
        btnDelSelected.SetBounds(8, 8, 140, 26)
        btnClose.Text = clsTexts._frmEditOrderCancelCondition_btncloseWindow
        btnClose.SetBounds(156, 8, 140, 26)
        pnlButtons.Controls.AddRange({btnDelSelected, btnClose})

        dgvConditions.Dock = DockStyle.Fill
        dgvConditions.ReadOnly = True
        dgvConditions.AllowUserToAddRows = False
        dgvConditions.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' Column 0 holds the order ID, which btnDelSelected and the double click read back with
        ' CLng.
        dgvConditions.Columns.Add("colIDOrder", clsTexts._frmEditOrderCancelCondition_colIDOrder)
        dgvConditions.Columns.Add("colType", clsTexts._frmEditOrderCancelCondition_colType)
        dgvConditions.Columns.Add("colCondition", clsTexts._frmEditOrderCancelCondition_colCondition)
        dgvConditions.Columns.Add("colInfo", clsTexts._frmEditOrderCancelCondition_colInfo)
        dgvConditions.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.Controls.Add(dgvConditions)
        Me.Controls.Add(pnlButtons)
        fShowConditions()
    End Sub

    Friend Sub fShowConditions()
        Dim DependencyTypes As New clsConditionDependencyTypes
        ' The grid is rebuilt each time from the collection, so it always mirrors the collection's
        ' current state.
        dgvConditions.Rows.Clear()
        For intIndex As Integer = 0 To _OrderCancelConditions.Count - 1
            Dim CancelCondition As clsOrderCancelCondition = _OrderCancelConditions(intIndex)
            For intCondition As Integer = 0 To CancelCondition.Conditions.Count - 1
                Dim Condition As clsOrderCondition = CancelCondition.Conditions(intCondition)
                ' There is one row per condition, not per order, so an order with two conditions
                ' fills two rows with the same ID in column 0. The Tag keeps the condition object
                ' itself, so a double click edits exactly that condition.
                dgvConditions.Rows(dgvConditions.Rows.Add(CancelCondition.IDOrder, DependencyTypes.pItemById(Condition.Type).Name,
                                       String.Format("{0} {1} {2}", Condition.NameDisplayed, Condition.ComparisonOperator, Condition.Value),
                                       If(CancelCondition.OrderNotFound, "Nie znaleziono zlecenia", CancelCondition.State.ToString))).Tag = Condition
            Next
        Next
    End Sub

    Private Sub btnDelSelected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelSelected.Click
        For Each Row As DataGridViewRow In dgvConditions.SelectedRows
            Dim intID As Long = CLng(Row.Cells(0).Value)
            ' Removal goes by the order's ID, so every condition of that order goes, not only the
            ' selected row's. The flag event is raised only when something was actually removed.
            If _OrderCancelConditions.fRemoveById(intID) Then RaiseEvent evtUpdateOrderConditionFlag(intID, False, False)
        Next
        fShowConditions()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens frmCancelCondition on the row's condition; OK changes it in place and stores that
    ''' order's conditions again.
    ''' </summary>
    Private Sub dgvConditions_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvConditions.CellDoubleClick
        ' A double click on the header row gives RowIndex -1 and is ignored.
        If e.RowIndex < 0 Then Exit Sub
        Dim CancelCondition As clsOrderCancelCondition = _OrderCancelConditions.pItemByID(CLng(dgvConditions.Rows(e.RowIndex).Cells(0).Value))
        ' The dialog edits the condition of its collection that carries the order's ID, so it gets
        ' the row's condition alone, marked with that ID.
        Dim Condition As clsOrderCondition = CType(dgvConditions.Rows(e.RowIndex).Tag, clsOrderCondition)
        Condition.IDOrder = CancelCondition.IDOrder
        Dim RowCondition As New clsOrderConditions
        RowCondition.fAdd(Condition)
        Dim Form As New frmCancelCondition(RowCondition, CancelCondition.IDOrder)
        AddHandler Form.evtGetSecuritiesList, Sub(ByRef arList As ArrayList) RaiseEvent evtGetSecuritiesList(arList)
        AddHandler Form.evtGetActiveOrdersList, Sub(ByRef arList As ArrayList, ByVal intMyID As Long) RaiseEvent evtGetActiveOrdersList(arList, intMyID)
        ' Cancel leaves the condition and the stored file as they were.
        If Form.ShowDialog(Me) = DialogResult.OK Then
            ' A condition changed to none has left the dialog's collection, so it leaves the
            ' order's too; an order left with no condition loses its rule, as on delete.
            If RowCondition.Count = 0 Then CType(CancelCondition.Conditions, IList).Remove(Condition)
            ' Keeps the order's remaining conditions on disk. When none is left, the rule is
            ' removed just as in btnDelSelected, and the main window is told.
            If CancelCondition.Conditions.pHasCondition Then
                CancelCondition.fXMLSaveToFile()
            ElseIf _OrderCancelConditions.fRemoveById(CancelCondition.IDOrder) Then
                RaiseEvent evtUpdateOrderConditionFlag(CancelCondition.IDOrder, False, False)
            End If
            fShowConditions()
        End If
    End Sub
End Class
