''' <summary>
''' The rules that orders rest on: their files, the trailing stop and execution conditions.
''' </summary>
<Collection("clsConfig")>
Public Class OrderTests

    ''' <summary>
    ''' xUnit creates a new instance for each test, so this runs before every test; only the first
    ''' call in the run chooses the temporary folders, and later calls return the same root.
    ''' </summary>
    Public Sub New()
        fUseTempFolders()
    End Sub

    <Fact>
    Public Sub SavedOrderLoadsBackWithItsFields()
        Dim objOrder As New clsOrder("KGHM", "KGHM", clsOrder.enuOrderType.OCO, clsOrder.enuTransactionDirection.T_SHORT)
        objOrder.pIsin = "PLKGHM000017"
        objOrder.pAccount = "00-22-123456"
        objOrder.pStopLossLevel = 95.5D
        objOrder.pTakeProfitLevel = 120D
        objOrder.pTransactionAmount = 10
        objOrder.pSLOrderType = clsOrder.enuOrderType.PKC
        objOrder.pTimeInForce = clsOrder.enuTimeInForce.RANGE
        objOrder.pDateTimeEnd = New Date(2027, 1, 15, 17, 0, 0)
        objOrder.pExecutionConditions.fAdd(New clsOrderCondition(clsOrderCondition.enuConditionDependency.SECURITY, "WIG20", clsOrderCondition.enuQuotesElement.LAST_PRICE, ">", 2000D))
        ' Saving writes the order as an XML file named by its ID in the active-orders folder,
        ' which is the path rebuilt below to load it back.
        Assert.True(objOrder.fXMLSave())

        Dim strFile As String = IO.Path.Combine(clsConfig.strTransactionsActivePath, objOrder.ID.ToString & ".xml")
        ' A separate instance is loaded, so the asserts compare what the file held, not the saved
        ' object's memory.
        Dim objLoaded As New clsOrder
        Assert.True(objLoaded.fXMLLoad(strFile))

        Assert.Equal(objOrder.ID, objLoaded.ID)
        Assert.Equal("PLKGHM000017", objLoaded.pIsin)
        Assert.Equal("00-22-123456", objLoaded.pAccount)
        Assert.Equal(clsOrder.enuOrderType.OCO, objLoaded.pOrderType)
        Assert.Equal(clsOrder.enuTransactionDirection.T_SHORT, objLoaded.pDirection)
        Assert.Equal(95.5D, objLoaded.pStopLossLevel)
        Assert.Equal(120D, objLoaded.pTakeProfitLevel)
        Assert.Equal(10, objLoaded.pTransactionAmount)
        Assert.Equal(clsOrder.enuOrderType.PKC, objLoaded.pSLOrderType)
        Assert.Equal(clsOrder.enuTimeInForce.RANGE, objLoaded.pTimeInForce)
        Assert.Equal(New Date(2027, 1, 15, 17, 0, 0), objLoaded.pDateTimeEnd)
        ' The single execution condition must survive the round trip with its security name and
        ' its threshold.
        Assert.Equal(1, objLoaded.pExecutionConditions.Count)
        Assert.Equal("WIG20", objLoaded.pExecutionConditions.pItem(0).Name)
        Assert.Equal(2000D, objLoaded.pExecutionConditions.pItem(0).Value)

        ' A value written under a comma-decimal culture reads back under this one.
        Dim objCondition As New clsOrderCondition
        objCondition.fXMLLoad("<EXECUTE_CONDITION><COND_VALUE>12,5</COND_VALUE></EXECUTE_CONDITION>")
        Assert.Equal(12.5D, objCondition.Value)
    End Sub

    <Fact>
    Public Sub TrailingStopSendsItsExitOrderWhenPricesFallThroughTheStop()
        ' A long trailing stop with the LIQUID algorithm, an initial stop of 95 and an amount of
        ' 10; its exit order takes its type from pSLOrderType.
        Dim objOrder As New clsOrder("KGHM", "KGHM", clsOrder.enuOrderType.TRAILING_STOP, clsOrder.enuTransactionDirection.T_LONG,
                                     clsOrder.enuTrailingStopAlgorithm.LIQUID, 95D, 10)
        objOrder.pSLOrderType = clsOrder.enuOrderType.PKC
        Dim lstSent As New List(Of clsOrder)
        ' The handler records each exit order that is sent and reports it as executed through the
        ' ByRef flag, which is why the order is later expected to be archived as EXECUTED.
        AddHandler objOrder.evtOrderSend, Sub(ByVal objSent As clsOrder, ByRef blnExecuted As Boolean)
                                              lstSent.Add(objSent)
                                              blnExecuted = True
                                          End Sub

        objOrder.fPriceChanged(100D)
        objOrder.fPriceChanged(104D)
        ' The stop keeps the 5-point gap it had to the first price: 100 leaves it at 95, and the
        ' new high of 104 lifts it to 99.
        Assert.Equal(99D, objOrder.pStopLossLevel)
        ' A fall back to 100 stays above the stop of 99, and the stop must not follow the price
        ' down, because the later 98.5 has to trigger it.
        objOrder.fPriceChanged(100D)
        Assert.Empty(lstSent)

        ' 98.5 is below the stop of 99, so exactly one exit order goes out: in the opposite
        ' direction, with the PKC type set earlier and the full amount of 10.
        objOrder.fPriceChanged(98.5D)
        Assert.Single(lstSent)
        Assert.Equal(clsOrder.enuTransactionDirection.T_SHORT, lstSent(0).pDirection)
        Assert.Equal(clsOrder.enuOrderType.PKC, lstSent(0).pOrderType)
        Assert.Equal(10, lstSent(0).pTransactionAmount)
        Assert.Equal(clsOrder.enuArchiveReason.EXECUTED, objOrder.pArchive)

        ' Once archived, the order ignores further prices, even one far below its stop.
        objOrder.fPriceChanged(90D)
        Assert.Single(lstSent)

        ' A short stop starts with no low: the first price sets it, and a lower one pulls the stop down.
        Dim objShort As New clsOrder("KGHM", "KGHM", clsOrder.enuOrderType.TRAILING_STOP, clsOrder.enuTransactionDirection.T_SHORT,
                                     clsOrder.enuTrailingStopAlgorithm.LIQUID, 105D, 10)
        objShort.fPriceChanged(100D)
        objShort.fPriceChanged(96D)
        ' On the short side the gap is again 5, so the low of 96 pulls the stop from 105 down to
        ' 101.
        Assert.Equal(101D, objShort.pStopLossLevel)
    End Sub

    <Fact>
    Public Sub ExecutionConditionIsCheckedAgainstTheQuoteOfItsSecurity()
        Dim objConditions As New clsOrderConditions
        objConditions.fAdd(New clsOrderCondition(clsOrderCondition.enuConditionDependency.SECURITY, "KGHM", clsOrderCondition.enuQuotesElement.LAST_PRICE, ">=", 150D))

        Dim objQuote As New clsNolWrapper.clsRecentInfo
        ' The quote's name differs in case and has a trailing space, yet the passing check at 150
        ' shows that it still matches the condition's KGHM.
        objQuote.ticker.Name = "kghm "
        objQuote.BitMask = 1
        objQuote.ValoLT = 149.9
        ' 149.9 misses and exactly 150 meets the >= threshold, so the boundary is inclusive.
        Assert.False(objConditions.fCheckCondition(objQuote))
        objQuote.ValoLT = 150
        Assert.True(objConditions.fCheckCondition(objQuote))

        ' A quote without the last price leaves the value to the handler, which none gives here.
        objQuote.BitMask = 128
        Assert.False(objConditions.fCheckCondition(objQuote))
    End Sub
End Class
