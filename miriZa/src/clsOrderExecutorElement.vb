''' <summary>
''' Pairs a column kind with a display name. fClone makes a member-wise copy that the collections'
''' move methods reinsert.
''' </summary>
Class clsOrderExecutorElement

    'Klasa opisuje elementy Egzekutora zleceń

    Friend ID As Integer = 0
    Friend Name As String = ""

    Friend Sub New(ByVal intID As Integer, _
                   ByVal strName As String)

        ID = intID
        Name = strName

    End Sub

    Friend Function fClone() As clsOrderExecutorElement

        Dim NewOrderExecutorElement As clsOrderExecutorElement = Nothing

        NewOrderExecutorElement = CType(Me.MemberwiseClone(), clsOrderExecutorElement)

        Return NewOrderExecutorElement

    End Function

    ''' <summary>
    ''' Saved config files store these values as integers, so reordering the members changes what
    ''' existing files mean.
    ''' </summary>
    Friend Enum enuExecutorElements
        SECURITY_NAME
        ORDER_TYPE
        ACCOUNT
        SIDE
        AMOUNT
        PRICE_LIMIT
        PRICE_ACTIVATION
    End Enum

End Class
