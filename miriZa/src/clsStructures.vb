' Holds plain data classes for online quotes: a ticker identity and the fields of one quote
' update.
Imports System.Runtime.Remoting

Friend Class clsStructures
#Region "Quotes Online related classes"

    ''' <summary>
    ''' Public fields with no logic; any field that is not explicitly set keeps its type's default
    ''' value.
    ''' </summary>
    Friend Class clsQuotesOnline
        Friend pBitMask As Integer = 0
        ''' <summary>
        ''' Created with the quote so it is not Nothing after construction.
        ''' </summary>
        Friend pNolTicker As New clsNolTicker
        Friend pLastTransPrice As Decimal
        Friend pLastTransVolume As Integer
        Friend pLastTransTime As String = ""
        Friend pPriceOpen As Decimal
        Friend pPriceHigh As Decimal
        Friend pPriceLow As Decimal
        Friend pPriceClose As Decimal
        Friend pBidPrice As Decimal
        Friend pAskPrice As Decimal
        Friend pBidSize As Integer
        Friend pAskSize As Integer
        Friend pTotalVolume As Integer
        Friend pTotalValue As Decimal
        Friend pOpenInterest As Integer
        Friend pPhase As Integer
        Friend pStatus As String = ""
        Friend pBidAmount As Integer
        Friend pAskAmount As Integer
        Friend pOpenValue As Decimal
        Friend pCloseValue As Decimal
        Friend pReferPrice As Decimal
        Friend pError As Integer


    End Class

    'Structure: "NOL Ticker"
    '************************************************************************
    Friend Class clsNolTicker
        Friend pIsin As String = ""
        Friend pName As String = ""
        Friend pSymbol As String = ""

        Friend Sub New()
        End Sub

        ''' <summary>
        ''' Sets all three identity strings in one call, in the order ISIN, name, symbol.
        ''' </summary>
        Friend Sub New(ByVal strIsin As String, ByVal strName As String, ByVal strSymbol As String)
            pIsin = strIsin
            pName = strName
            pSymbol = strSymbol
        End Sub

    End Class

#End Region

End Class
