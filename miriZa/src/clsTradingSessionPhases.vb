''' <summary>
''' Fixed list of trading session phases paired with Polish display labels, filled in the
''' constructor in enum order from PRE_OPENING to CLOSED_MARKET. UNKNOWN is not added, so each phase
''' sits one position below its enum value; for example, CONTINUOUS_TRADING (3) is at index 2.
''' fIndexOf maps a numeric phase to that position.
''' </summary>
Friend Class clsTradingSessionPhases
    Inherits CollectionBase

    Friend Sub New()
        Me.fAdd(New clsTradingSessionPhase(clsTradingSessionPhase.enuTradingSessionPhase.PRE_OPENING, "Przed otwarciem"))
        Me.fAdd(New clsTradingSessionPhase(clsTradingSessionPhase.enuTradingSessionPhase.OPENING, "Na otwarcie"))
        Me.fAdd(New clsTradingSessionPhase(clsTradingSessionPhase.enuTradingSessionPhase.CONTINUOUS_TRADING, "Notowania ciągłe"))
        Me.fAdd(New clsTradingSessionPhase(clsTradingSessionPhase.enuTradingSessionPhase.PRE_CLOSING, "Na zamknięciu"))
        Me.fAdd(New clsTradingSessionPhase(clsTradingSessionPhase.enuTradingSessionPhase.POST_AUCTION_TRADING, "Po zamknięciu"))
        ' BALANCING_DURING_CONTINUOUS_TRADING is added after POST_AUCTION_TRADING, in line with
        ' its enum value of 6, which keeps the index-plus-one rule for every item.
        Me.fAdd(New clsTradingSessionPhase(clsTradingSessionPhase.enuTradingSessionPhase.BALANCING_DURING_CONTINUOUS_TRADING, "Równoważenie"))
        Me.fAdd(New clsTradingSessionPhase(clsTradingSessionPhase.enuTradingSessionPhase.CLOSED_MARKET, "Rynek zamknięty"))
    End Sub

    Friend Function fAdd(ByVal Item As clsTradingSessionPhase) As Integer
        Return List.Add(Item)
    End Function

    Default Friend Property pItem(ByVal intIndex As Integer) As clsTradingSessionPhase
        Get
            Return DirectCast(list(intIndex), clsTradingSessionPhase)
        End Get
        Set(ByVal value As clsTradingSessionPhase)
            list(intIndex) = value
        End Set
    End Property

    ''' <summary>
    ''' Scans from the start and returns the first position whose ID equals intID, or -1 when none
    ''' does. Passing 0 (UNKNOWN) or any number outside 1 to 7 yields -1.
    ''' </summary>
    Friend Function fIndexOf(ByVal intID As Integer) As Integer
        Dim intIndex As Integer = -1
        Dim intFoundIndex As Integer = -1
        Dim intIdx As Integer = 0
        Do While intIdx < list.Count AndAlso intFoundIndex = -1
            If (CType(pItem(intIdx).ID, Integer) = intID) Then
                intFoundIndex = intIdx
            End If
            intIdx += 1
        Loop

        intIndex = intFoundIndex
        Return intIndex
    End Function

End Class

Friend Class clsTradingSessionPhase
    Friend Enum enuTradingSessionPhase
        ''' <summary>
        ''' Takes 0 implicitly and is the default of ID, but the list never contains it, so it has
        ''' no label.
        ''' </summary>
        UNKNOWN
        PRE_OPENING = 1
        OPENING = 2
        CONTINUOUS_TRADING = 3
        PRE_CLOSING = 4
        POST_AUCTION_TRADING = 5
        BALANCING_DURING_CONTINUOUS_TRADING = 6
        CLOSED_MARKET = 7
    End Enum

    Friend ID As enuTradingSessionPhase = enuTradingSessionPhase.UNKNOWN
    Friend Name As String = ""

    Friend Sub New(ByVal intID As enuTradingSessionPhase, ByVal strName As String)
        Me.ID = intID
        Me.Name = strName
    End Sub

End Class
