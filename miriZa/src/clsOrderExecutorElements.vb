''' <summary>
''' Keeps an ordered list of column elements and looks them up by position or by ID. The constructor
''' adds every kind in enuExecutorElements, including PRICE_ACTIVATION, which
''' clsOrderExecutorConfig's default list leaves out, and adds ACCOUNT both first and last.
''' </summary>
Class clsOrderExecutorElements
    Inherits CollectionBase

    Sub New()

        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.ACCOUNT, "Konto"))
        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.SECURITY_NAME, "Nazwa papieru wart."))
        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.ORDER_TYPE, "Typ zlecenia"))
        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.SIDE, "Kupno/Sprzedaż"))
        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.AMOUNT, "Wielkość transakcji"))
        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.PRICE_LIMIT, "Limit ceny"))
        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.PRICE_ACTIVATION, "Limit aktywacji"))
        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.ACCOUNT, "Konto"))


    End Sub

    Friend Function fAdd(ByVal Item As clsOrderExecutorElement) As Integer

        'Dodaje element do kolekcji
        '-------------------------------------------------------------------------------

        Return List.Add(Item)

    End Function

    Default Friend Property pItem(ByVal intIndex As Integer) As clsOrderExecutorElement

        'Zwraca obiekt
        '-------------------------------------------------------------------------------

        Get
            Return CType(List.Item(intIndex), clsOrderExecutorElement)

        End Get

        Set(ByVal Value As clsOrderExecutorElement)
            ' The setter replaces the entry in place, keeping its position.
            List.Item(intIndex) = Value
        End Set

    End Property

    ''' <summary>
    ''' Returns the first element with a matching ID, so pItemByID(ACCOUNT) gives the entry at
    ''' position 0, never the last one.
    ''' </summary>
    Friend ReadOnly Property pItemByID(ByVal intID As Integer) As clsOrderExecutorElement

        'Zwraca obiekt na podstawie jego ID
        '-------------------------------------------------------------------------------

        Get

            ' If no ID matches, a new element with ID -1 and an empty name is returned instead of
            ' Nothing, so a caller can check for ID = -1.
            Dim objResultOrderExecutorElement As New clsOrderExecutorElement(-1, "")
            Dim intIndex As Integer = -1

            For i As Integer = 0 To List.Count - 1 Step 1

                If intIndex = -1 Then

                    If pItem(i).ID = intID Then
                        intIndex = i
                    End If

                End If

            Next

            If intIndex <> -1 Then
                objResultOrderExecutorElement = pItem(intIndex)
            End If

            Return objResultOrderExecutorElement

        End Get

    End Property

End Class
