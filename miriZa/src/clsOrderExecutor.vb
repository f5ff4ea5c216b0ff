' Reads trade orders from a delimited text file, one per line, turns each line into a clsOrder and
' raises evtOrderSend for it. The constructor loads clsOrderExecutorConfig, which gives the file
' path, the separator and the column order. fOrderExecute maps each field to an order property by
' the kind of column at the same position. After a read that returns text, the file is emptied, so
' a later call does not see the same lines again. The executor only raises the event, so orders go
' nowhere unless a handler is attached.
Imports System.IO

Class clsOrderExecutor

    ''' <summary>
    ''' A handler sets blnExecuted to True once the order is accepted. Otherwise the event is raised
    ''' again, up to three times in all.
    ''' </summary>
    Friend Event evtOrderSend(ByVal Order As clsOrder, ByRef blnExecuted As Boolean)

    ''' <summary>
    ''' The list order in this config decides which field of a line feeds which order property. The
    ''' constructor's defaults apply until fXMLLoad replaces them.
    ''' </summary>
    Private _ExecutorConfig As New clsOrderExecutorConfig
    Private _Logger As clsLogger

    ''' <summary>
    ''' Returns RefreshDelay unchanged: the config default of 15, or the value loaded from the
    ''' config file.
    ''' </summary>
    Friend ReadOnly Property pInterval() As Integer
        Get
            Return _ExecutorConfig.RefreshDelay
        End Get
    End Property

    Friend Sub New(ByRef Logger As clsLogger)

        'Konstruktor
        '-------------------------------------------------------------------------------

        _Logger = Logger

        ' If the config file does not exist, the defaults built by clsOrderExecutorConfig's
        ' constructor stay in place.
        _ExecutorConfig.fXMLLoad()

    End Sub

    Friend Sub fExecutorChangeConfig()

        Dim objfrmExecutorConfig As New frmExecutorConfig(_ExecutorConfig)

        objfrmExecutorConfig.StartPosition = FormStartPosition.CenterScreen
        ' ShowDialog blocks until the form closes, so any edits are finished before this returns.
        objfrmExecutorConfig.ShowDialog()

    End Sub

    Friend Sub fOrderExecute()

        ' A missing orders file is only logged at INFO level, and no orders are sent.
        If IO.File.Exists(_ExecutorConfig.Path) Then

            Dim strInput As String = ""
            Dim intTrial As Integer = 0
            Dim blnError As Boolean = True

            _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_INFO, "Egzektuor zleceń: Odczyt pliku ze zleceniami.")

            ' Makes at most ten attempts and stops at the first one that sets blnError to False.
            ' If every attempt fails, strInput stays empty, which the parsing below treats as one
            ' blank line and skips silently.
            Do While intTrial < 10 And blnError <> False

                Dim fileStream As FileStream = Nothing
                Dim stmReader As StreamReader = Nothing

                Try

                    ' Write access is needed for SetLength below. If opening fails, for example
                    ' because another process has the file open, the outer Catch logs it and the
                    ' loop tries again.
                    fileStream = New FileStream(_ExecutorConfig.Path, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                    stmReader = New StreamReader(fileStream)

                    Try

                        stmReader.BaseStream.Seek(0, SeekOrigin.Begin)
                        strInput = stmReader.ReadToEnd()

                        If IsNothing(strInput) Then
                            strInput = ""
                        End If

                        If strInput.Length > 0 Then
                            ' Truncates only after text was read, so lines already taken are
                            ' removed. An empty file is left untouched.
                            fileStream.SetLength(0)
                        End If

                        blnError = False

                    Catch ex As Exception

                        ' Rethrowing sends the error to the outer Catch, which leaves blnError
                        ' True so another attempt follows. The Finally below closes both streams
                        ' first.
                        Throw ex

                    Finally

                        stmReader.Close()
                        fileStream.Close()

                    End Try

                Catch ex As Exception
                    _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_INFO, "Egzekutor zleceń: Wystąpił błąd podczas odczytu pliku.")
                Finally
                    stmReader = Nothing
                    fileStream = Nothing
                End Try

                intTrial += 1

            Loop

            ' Trim drops leading and trailing blank lines. CRLF and lone CR both become LF, so
            ' files with any of the three line endings split the same way.
            strInput = strInput.Trim().Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)

            Dim straOrders() As String = strInput.Split(CChar(vbLf))
            Dim iRecord As Integer = 0
            Dim iField As Integer = 0

            For iRecord = 0 To straOrders.Count - 1 Step 1

                ' CChar takes only the first character of SeparatorChar, so a longer separator
                ' setting splits on its first character alone.
                Dim straRecord() As String = straOrders(iRecord).Split(CChar(_ExecutorConfig.SeparatorChar))
                Dim objOrder As New clsOrder()
                ' Cleared by a value that does not parse; the line is then logged and skipped.
                Dim blnValuesOk As Boolean = True

                ' Loops over the configured columns, not the fields. Fields beyond the column
                ' count are ignored, and missing ones are skipped here and rejected by the count
                ' check below.
                For iField = 0 To _ExecutorConfig.Count - 1

                    If iField < straRecord.Count Then

                        ' With the default columns, "12345;KGHM;LIMIT;K;100;150,5" gives account
                        ' 12345, name KGHM, type LIMIT, T_LONG, amount 100 and limit price 150.5.
                        ' PRICE_ACTIVATION is set only if the column list contains it.
                        Select Case _ExecutorConfig.pItem(iField).ID

                            Case clsOrderExecutorElement.enuExecutorElements.ACCOUNT
                                objOrder.pAccount = straRecord(iField)

                            Case clsOrderExecutorElement.enuExecutorElements.AMOUNT
                                ' The amount must be a whole number: "100.5" or an empty field
                                ' fails, unlike the price columns.
                                If Not Integer.TryParse(straRecord(iField), objOrder.pTransactionAmount) Then blnValuesOk = False

                            Case clsOrderExecutorElement.enuExecutorElements.SECURITY_NAME
                                ' The security name is uppercased and trimmed, while the account
                                ' is stored exactly as written.
                                objOrder.pName = straRecord(iField).ToUpper().Trim()

                            Case clsOrderExecutorElement.enuExecutorElements.ORDER_TYPE

                                ' An unknown code leaves pOrderType untouched and does not mark
                                ' the line bad. Codes must be written without underscores, for
                                ' example "STOPLIMIT", not "STOP_LIMIT".
                                Select Case straRecord(iField).ToUpper().Trim()
                                    Case "PKC" : objOrder.pOrderType = clsOrder.enuOrderType.PKC
                                    Case "PCR" : objOrder.pOrderType = clsOrder.enuOrderType.PCR
                                    Case "LIMIT" : objOrder.pOrderType = clsOrder.enuOrderType.LIMIT
                                    Case "PEG" : objOrder.pOrderType = clsOrder.enuOrderType.PEG
                                    Case "STOPLIMIT" : objOrder.pOrderType = clsOrder.enuOrderType.STOP_LIMIT
                                    Case "STOPLOSS" : objOrder.pOrderType = clsOrder.enuOrderType.STOP_LOSS
                                End Select

                            Case clsOrderExecutorElement.enuExecutorElements.PRICE_ACTIVATION
                                ' Comma and dot both become the current decimal separator, so
                                ' "12,5" and "12.5" parse alike. "1.234,50" then has two
                                ' separators and fails. An empty price stays 0.
                                If Not Decimal.TryParse(straRecord(iField).Replace(",", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator).Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), objOrder.pPriceActivation) _
                                    AndAlso straRecord(iField).Trim() <> "" Then blnValuesOk = False

                            Case clsOrderExecutorElement.enuExecutorElements.PRICE_LIMIT
                                If Not Decimal.TryParse(straRecord(iField).Replace(",", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator).Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), objOrder.pPriceLimit) _
                                    AndAlso straRecord(iField).Trim() <> "" Then blnValuesOk = False

                            Case clsOrderExecutorElement.enuExecutorElements.SIDE

                                ' "K" gives long and "S" gives short. Any other value leaves
                                ' pDirection untouched without rejecting the line.
                                Select Case straRecord(iField).ToUpper().Trim

                                    Case "K" : objOrder.pDirection = clsOrder.enuTransactionDirection.T_LONG
                                    Case "S" : objOrder.pDirection = clsOrder.enuTransactionDirection.T_SHORT

                                End Select

                        End Select

                    End If

                Next

                ' A line whose values parse must also have at least as many fields as there are
                ' columns. For example, six columns need five separators.
                If Not blnValuesOk Then
                    ' A line with a bad value is logged and no event is raised for it.
                    _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_ERROR, "Niepoprawna wartość w wierszu: " & straOrders(iRecord))
                ElseIf straRecord.Count >= _ExecutorConfig.Count Then

                    ' Every order sent gets a one-day time in force and today's date as its begin
                    ' date, whatever the file holds.
                    objOrder.pTimeInForce = clsOrder.enuTimeInForce.ONE_DAY
                    objOrder.pDateTimeBegin = Date.Today()

                    Dim blnExecuted As Boolean = False

                    'daj do logu
                    _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_INFO, "Wysłano zlecenie: " & straOrders(iRecord))


                    ' intTrial is shared with the file-read loop, so it must be reset here. Each
                    ' raise passes the same objOrder, so a handler's changes to it carry into
                    ' later attempts.
                    intTrial = 0
                    Do Until blnExecuted = True Or intTrial > 2
                        RaiseEvent evtOrderSend(objOrder, blnExecuted)

                        intTrial += 1
                    Loop

                Else

                    ' Lines with no separator, such as blank lines, give one field and are skipped
                    ' silently. "a;b" has two fields and is logged as too short.
                    If straRecord.Count > 1 Then
                        _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_ERROR, "Niepoprawna ilość parametrów w wierszu: " & straOrders(iRecord))
                    End If

                End If

            Next

        Else
            _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_INFO, "Egzektuor zleceń: Nie odnaleziono pliku " & _ExecutorConfig.Path & ".")
        End If

    End Sub


End Class
