' Applies an edited order and returns whether the update went through, choosing a path by order
' type. Types below 100 either raise evtModWarsetOrder or, while their execution condition is
' unmet, are saved as program orders; other types are saved, written back into _Orders and
' announced with a condition flag. After a successful update, the cancel condition is stored or
' removed under _ModifyOrder.pOrdID2.
Imports IRemoteBTPRO
Imports System.Runtime.Remoting

Partial Friend Class frmNewOrder
    Inherits System.Windows.Forms.Form

    Public Event evtAddModProgramOrder As evtAddModProgramOrderEventHandler
    Public Event evtModWarsetOrder As evtModWarsetOrderEventHandler
    Public Event evtOrderCancel As evtOrderCancelEventHandler
    Public Event evtUpdateOrderConditionFlag As evtUpdateOrderConditionFlagEventHandler

#Region " Update Order "

    Private Function fUpdateOrder(ByRef objOrder As clsOrder, ByVal blnHasChanged As Boolean) As Boolean
        Dim blnResult As Boolean = False
        Dim blnConditionSatisfied As Boolean = False
        Dim blnUpdate As Boolean = False
        blnConditionSatisfied = objOrder.pExecutionConditions.fCheckCondition
        If CInt(objOrder.pOrderType) < 100 Then
            If blnConditionSatisfied Then
                ' The order is sent again only when it was edited or has no second ID yet;
                ' otherwise it counts as updated without being sent.
                If blnHasChanged OrElse objOrder.pOrdID2.Trim.Length = 0 Then
                    RaiseEvent evtModWarsetOrder(objOrder, blnUpdate)
                    ' blnUpdate is set on this path only through the event argument, if at all.
                    If blnUpdate AndAlso _ModifyOrder.pOrdID2.Trim.Length = 0 Then
                        RaiseEvent evtOrderCancel(_ModifyOrder, False, True)
                    End If
                Else
                    blnUpdate = True
                End If
            Else
                ' If the XML save fails, blnUpdate stays False and the order is not announced.
                If objOrder.fXMLSave Then
                    RaiseEvent evtAddModProgramOrder(objOrder)
                    Dim lintIndex As Integer = _Orders.fIndexOf(objOrder.ID)
                    If lintIndex >= 0 Then
                        _Orders.pItem(lintIndex) = objOrder
                    End If
                    blnUpdate = True
                End If
            End If
        Else
            If objOrder.fXMLSave Then
                Dim lintIndex As Integer = _Orders.fIndexOf(objOrder.ID)
                If lintIndex >= 0 Then
                    _Orders.pItem(lintIndex) = objOrder
                End If
                ' An empty ISIN is filled from the form's _strIsin.
                If objOrder.pIsin.Trim.Length = 0 Then
                    objOrder.pIsin = _strIsin
                End If
                RaiseEvent evtAddModProgramOrder(objOrder)
                ' The flag event's last argument follows whether the order carries an execution
                ' condition.
                If objOrder.pExecutionConditions.pHasCondition Then
                    RaiseEvent evtUpdateOrderConditionFlag(objOrder.ID, True, True)
                Else
                    RaiseEvent evtUpdateOrderConditionFlag(objOrder.ID, True, False)
                End If
                objOrder.fPriceChanged(CDec(Me.lblLastPrice.Text))
                blnUpdate = True
                ' The cancel-condition step below reads _ModifyOrder, so it is pointed at this
                ' order here.
                _ModifyOrder = objOrder
            End If
        End If

        ' The cancel condition is read even when the update failed, but it is used only on
        ' success.
        Dim lobjOrderCancelCondition As clsOrderConditions = Me.ctrOrderConditionsControl.fGetCancelCondition()
        If blnUpdate Then
            If lobjOrderCancelCondition.pHasCondition Then
                'guardo las condiciones de vencimiento de la orden
                Dim lintIndex As Integer = _OrderCancelConditions.fIndexOf(CLng(_ModifyOrder.pOrdID2))
                ' An existing entry for the same ID has its conditions replaced; otherwise a new
                ' entry is added.
                If lintIndex > -1 Then
                    _OrderCancelConditions(lintIndex).Conditions = lobjOrderCancelCondition
                Else
                    lintIndex = _OrderCancelConditions.fAdd(New clsOrderCancelCondition(CLng(_ModifyOrder.pOrdID2)))
                    _OrderCancelConditions(lintIndex).Conditions = lobjOrderCancelCondition
                End If

                _OrderCancelConditions(lintIndex).fXMLSaveToFile()
            Else
                ' Without a cancel condition, any entry stored for a numeric second ID is dropped.
                If IsNumeric(_ModifyOrder.pOrdID2) Then
                    _OrderCancelConditions.fRemoveById(CLng(_ModifyOrder.pOrdID2))
                End If
            End If
        End If
        blnResult = blnUpdate
        fUpdateOrder = blnResult
    End Function

#End Region

End Class
