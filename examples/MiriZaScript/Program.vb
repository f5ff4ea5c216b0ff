''' <summary>
''' A script's part: drives the running miriZa through MiriZaCOM. Usage: MiriZaScript.exe
''' [account] [security] [limit]
''' </summary>
Module Program
    Sub Main(ByVal Args As String())
        ' Each argument is optional and positional, and a missing one falls back to its default.
        ' Val reads only the leading number of the limit text, so a non-numeric limit becomes 0.
        Dim strAccount As String = If(Args.Length > 0, Args(0), "00-22-123456")
        Dim strName As String = If(Args.Length > 1, Args(1), "PKOBP")
        Dim dblLimit As Double = If(Args.Length > 2, Val(Args(2)), 40.0)
        Dim strError As String = ""

        Dim Link As New MiriZaCOM
        ' Polacz connects before any call below, and Rozlacz at the end releases the link.
        Link.Polacz()

        Console.WriteLine("Watched: " & String.Join(", ", Link.ListaObserwowanychPapierow()))
        Console.WriteLine("Free cash on " & strAccount & ": " & Link.DostepneSrodki(strAccount, strError) & " " & strError)

        Dim blnPlaced As Boolean = Link.ZlecenieLIMIT(MiriZaCOM.enuOperacjaCOM.KUP, strAccount, strName, 10, 0, 0, dblLimit, MiriZaCOM.enuWaznoscZleceniaCOM.NA_SESJE, Date.Today, strError)
        Console.WriteLine("LIMIT buy 10 " & strName & " @ " & dblLimit & ": " & blnPlaced & " " & strError)

        ' The order shows among the active ones once NOL3 has reported it.
        Dim Placed As ZlecenieCOM = Nothing
        ' ZlecenieLIMIT returns only a Boolean and no ID, so the new order is found by name and
        ' exact limit price. The loop polls up to 50 times with 100 ms pauses, about five seconds
        ' in all.
        For intTry As Integer = 1 To 50
            Placed = Link.ListaAktywnychZlecen().FirstOrDefault(Function(Order) Order.Nazwa = strName AndAlso Order.Cena = dblLimit)
            If Placed IsNot Nothing Then Exit For
            Threading.Thread.Sleep(100)
        Next
        For Each Order As ZlecenieCOM In Link.ListaAktywnychZlecen()
            Console.WriteLine("Active: " & Order.ID & " " & Order.Nazwa & " " & Order.TypZlecenia.ToString & " " & Order.Ilosc & " @ " & Order.Cena)
        Next
        If Placed Is Nothing Then
            Console.WriteLine("The order is not among the active ones.")
        Else
            Console.WriteLine("Cancel " & Placed.ID & ": " & Link.AnulujZlecenie(Placed.ID, strError) & " " & strError)
            Dim Status As MiriZaCOM.enuStatusZleceniaCOM = MiriZaCOM.enuStatusZleceniaCOM.AKTYWNE
            ' Waits the same way for the cancel to take the order out of the active state. After
            ' 50 tries, the last status read is printed even if it is still active.
            For intTry As Integer = 1 To 50
                Status = Link.StatusZlecenia(Placed.ID, strError)
                If Status <> MiriZaCOM.enuStatusZleceniaCOM.AKTYWNE Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Console.WriteLine("Status of " & Placed.ID & ": " & Status.ToString)
        End If

        Link.Rozlacz()
    End Sub
End Module
