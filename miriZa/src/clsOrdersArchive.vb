' Keeps archived orders in memory, loaded from the XML files in the configured archive folder.
' fXMLLoad rebuilds the list, and fAdd and fRemoveById change only the in-memory list, never the
' files. Lookups by ID scan the list in order and take the first match, returning Nothing when
' none is found.
Imports System.IO

Friend Class clsOrdersArchive
    Inherits CollectionBase

    Sub New()
    End Sub

    Friend Function fAdd(ByVal Item As clsOrder) As Integer
        Dim intRet As Integer
        intRet = Me.List.Add(Item)
        Return intRet
    End Function

#Region "Indexes"
    Friend Default Property pItem(ByVal intIndex As Integer) As clsOrder
        Get
            pItem = CType(Me.List.Item(intIndex), clsOrder)
        End Get
        Set(ByVal value As clsOrder)
            Me.List.Item(intIndex) = value
        End Set
    End Property

#End Region

    Friend ReadOnly Property pItemByID(ByVal intID As Long) As clsOrder
        Get
            pItemByID = Nothing
            Dim intRow As Integer = -1
            Dim intI As Integer = 0
            While intI < Me.List.Count AndAlso intRow = -1
                If pItem(intI).ID = intID Then intRow = intI
                intI += 1
            End While
            If intRow <> -1 Then
                pItemByID = pItem(intRow)
            End If
        End Get
    End Property

    Friend Function fRemoveById(ByVal intID As Long) As Boolean
        Dim intI As Integer = 0
        Dim blnFound As Boolean = False

        ' The loop stops at the first match, so if two entries share an ID only the earlier one is
        ' removed.
        While intI < Me.List.Count AndAlso Not blnFound
            If pItem(intI).ID = intID Then
                Me.List.RemoveAt(intI)
                blnFound = True
            End If

            intI += 1
        End While

        Return blnFound
    End Function


    ''' <summary>
    ''' Clears the list before loading, so calling this again does not add duplicates. Files that
    ''' clsOrder.fXMLLoad rejects are skipped. The result is True even for an empty folder or when
    ''' every file fails.
    ''' </summary>
    Friend Function fXMLLoad() As Boolean
        'Svuoto la lista dell'archivio
        Me.List.Clear()

        'Carico i files xml in archivio
        Dim aryFiles() As String = IO.Directory.GetFiles(clsConfig.strTransactionsArchivePath)
        Dim intI As Integer = 0
        While intI <= aryFiles.Count - 1
            Dim Order As New clsOrder()

            If Order.fXMLLoad(aryFiles(intI)) Then
                'Aggiungo l'ordine alla collection
                Me.List.Add(Order)
            End If

            intI += 1
        End While

        Return True
    End Function

End Class
