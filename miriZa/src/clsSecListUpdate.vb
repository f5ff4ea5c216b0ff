''' <summary>
''' Downloads the full ticker list through the NOL wrapper, sorts each ticker into a securities
''' group by its group code, and adds every ticker with a non-blank name not yet held into the
''' shared securities collection, counting the additions per category. The caller builds it with the
''' collection and the wrapper, then calls fUpdateSecurities. Status and progress-bar events are
''' raised along the way so a form can show them. fBreak, typically called from an event handler or
''' another thread, sets a flag that stops the loop before the next ticker and skips saving. Only a
''' run that finishes unbroken is saved to XML, after which a summary of the counts is shown.
''' </summary>
Friend Class clsSecListUpdate

    Private Const _mstrSecListLink As String = "http://ext.broker.example/a/SecList.txt"

    Friend Event evtStatus(ByVal strMessage As String)
    Friend Event evtProcessEnd()
    Friend Event evtSetProgressBarMaxValue(ByVal intMaxValue As String)
    Friend Event evtSetProgressBarCurrentValue(ByVal intCurrentValue As String)

    '   referencja do nolWrapper
    Private _NolWrapper As nol_wrapper.clsNolWrapper
    ''' <summary>
    ''' Cleared at the start of each update and set only by fBreak; checked before each ticker and
    ''' again before saving.
    ''' </summary>
    Private _blnBreak As Boolean = False
    ''' <summary>
    ''' Tickers are added straight into this caller-owned collection, so entries added before a
    ''' break stay in memory even though nothing is saved.
    ''' </summary>
    Private _Securities As clsSecurities

    Public Sub New(ByRef Securities As clsSecurities, ByRef NolWrapper As nol_wrapper.clsNolWrapper)
        _NolWrapper = NolWrapper
        _Securities = Securities
    End Sub

    ''' <summary>
    ''' Returns True only when the run was not broken and fXMLSave succeeded; a break or a failed
    ''' save gives False, and exceptions are passed on to the caller.
    ''' </summary>
    Friend Function fUpdateSecurities() As Boolean
        Try
            Dim intCount As Integer = 0
            Dim enuGroup As clsSecuritiesSelectionGroup.enuSecuritiesGroups = clsSecuritiesSelectionGroup.enuSecuritiesGroups.ALL
            Dim CountStocks As Integer = 0
            Dim CountOptions As Integer = 0
            Dim CountFutures As Integer = 0
            Dim CountCertificates As Integer = 0
            Dim CountETFs As Integer = 0
            Dim CountIndexes As Integer = 0
            Dim CountCatalyst As Integer = 0
            Dim CountSuspended As Integer = 0
            Dim CountOther As Integer = 0
            Dim NolTickers As New nol_wrapper.clsNolWrapper.clsNolTickers
            Dim NolTicker As nol_wrapper.clsNolWrapper.clsNolTicker

            ' Reset here so a break from an earlier run does not stop this one at once.
            _blnBreak = False
            RaiseEvent evtStatus("Pobieranie danych z serwera...")
            _NolWrapper.fGetTickers(NolTickers, nol_wrapper.clsNolWrapper.enuTypeOfList.All, Nothing)

            If _blnBreak = False Then
                RaiseEvent evtStatus("Aktualizacja list ...")
                ' The event parameters are declared as String, so the Integer count is converted
                ' implicitly when raised.
                RaiseEvent evtSetProgressBarMaxValue(NolTickers.TickersList.Count)
                intCount = 0
                While (intCount < NolTickers.TickersList.Count) AndAlso (_blnBreak = False)
                    ' Reset for each ticker so an unmatched code falls back to ALL rather than
                    ' keeping the previous ticker's group.
                    enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.ALL
                    NolTicker = NolTickers.TickersList.pItem(intCount)
                    ' Codes are matched after upper-casing and trimming, so " f1 " matches "F1"
                    ' and gives FUTURES_INDEX; any code not listed gives ALL.
                    Select Case NolTicker.Group.ToUpper().Trim
                        Case "01", "02", "03", "05", "06", "10", "40", "45", "20"
                            enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.STOCK
                        Case "85"
                            enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.ETF
                        Case "80", "R2", "Q1", "R1"
                            enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.CERTIFICATES
                        Case "F1"
                            enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.FUTURES_INDEX
                        Case "F2"
                            enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.FUTURES_STOCK
                        Case "F3"
                            enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.FUTURES_CURRENCY
                        Case "F4"
                            enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.FUTURES_WIBOR
                        Case "F5"
                            enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.FUTURES_BONDS
                        Case "O1"
                            enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.OPTIONS
                        Case "X1"
                            enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.INDEXES
                        Case "70", "71", "60", "50"
                            enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.CATALYST
                        Case "96", "94", "97", "98", "99"
                            enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.SUSPENDED
                        Case Else
                            enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.ALL
                    End Select

                    ' A ticker is added only if its name is not blank and pIndexByName returns -1
                    ' for it, so a name repeated in the downloaded list is added once, the first
                    ' copy making later lookups find it.
                    If (enuGroup >= 0) AndAlso (NolTicker.Name.Trim.Length > 0) AndAlso (_Securities.pIndexByName(NolTicker.Name) = -1) Then

                        ' The new security gets the ISIN, an empty second field, the name, the
                        ' chosen group, False and 1; only a non-negative result from fAdd counts
                        ' as added.
                        If (_Securities.fAdd(New clsSecurity(NolTicker.Isin, "", NolTicker.Name, enuGroup, False, 1)) >= 0) Then

                            Select Case enuGroup
                                Case clsSecuritiesSelectionGroup.enuSecuritiesGroups.STOCK
                                    CountStocks = CountStocks + 1
                                Case clsSecuritiesSelectionGroup.enuSecuritiesGroups.ETF
                                    CountETFs = CountETFs + 1
                                Case clsSecuritiesSelectionGroup.enuSecuritiesGroups.CERTIFICATES
                                    CountCertificates = CountCertificates + 1
                                Case clsSecuritiesSelectionGroup.enuSecuritiesGroups.FUTURES_INDEX,
                                    clsSecuritiesSelectionGroup.enuSecuritiesGroups.FUTURES_STOCK,
                                    clsSecuritiesSelectionGroup.enuSecuritiesGroups.FUTURES_CURRENCY,
                                    clsSecuritiesSelectionGroup.enuSecuritiesGroups.FUTURES_WIBOR,
                                    clsSecuritiesSelectionGroup.enuSecuritiesGroups.FUTURES_BONDS
                                    CountFutures = CountFutures + 1
                                Case clsSecuritiesSelectionGroup.enuSecuritiesGroups.OPTIONS
                                    CountOptions = CountOptions + 1
                                Case clsSecuritiesSelectionGroup.enuSecuritiesGroups.INDEXES
                                    CountIndexes = CountIndexes + 1
                                Case clsSecuritiesSelectionGroup.enuSecuritiesGroups.CATALYST
                                    CountCatalyst = CountCatalyst + 1
                                Case clsSecuritiesSelectionGroup.enuSecuritiesGroups.SUSPENDED
                                    CountSuspended = CountSuspended + 1
                                ' Tickers whose code matched no case stay in the ALL group and are
                                ' counted here as other.
                                Case Else
                                    CountOther = CountOther + 1
                            End Select

                        End If
                    End If

                    ' uaktualnienie ProgressBara
                    If (intCount Mod 10 = 0) Then
                        RaiseEvent evtSetProgressBarCurrentValue(intCount)
                    End If

                    intCount = intCount + 1
                End While
            End If


            RaiseEvent evtProcessEnd()

            ' Saving and the summary happen only for an unbroken run; if fXMLSave fails, no
            ' message is shown and False is returned.
            If (_blnBreak = False) Then
                If _Securities.fXMLSave Then
                    MessageBox.Show("Zaktualizowano pozycji: " + vbCrLf + vbCrLf + "Akcje: " + CountStocks.ToString + vbCrLf + "Opcje: " + CountOptions.ToString + vbCrLf + "Kontrakty: " + CountFutures.ToString + _
                                    vbCrLf + "Certyfikaty: " + CountCertificates.ToString + vbCrLf + "ETF-y: " + CountETFs.ToString + vbCrLf + "Indeksy: " + CountIndexes.ToString + _
                                    vbCrLf + "Catalyst: " + CountCatalyst.ToString + vbCrLf + "Instrumenty zawieszone: " + CountSuspended.ToString + vbCrLf + "Pozostałe: " + CountOther.ToString, "Aktualizacja list papierów wartościowych", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return True
                End If
            End If

            Return False
        Catch ex As Exception
            Throw ex
        Finally
            RaiseEvent evtProcessEnd()
        End Try
    End Function

    ''' <summary>
    ''' Only sets the flag: a fGetTickers call already running is not cut short, but once it returns
    ''' the update loop is skipped.
    ''' </summary>
    Friend Sub fBreak()
        _blnBreak = True
    End Sub

    ''' <summary>
    ''' Downloads the whole resource as bytes, decodes it as ASCII, where any byte above 127 becomes
    ''' "?", and returns the text upper-cased.
    ''' </summary>
    Private Function fDownloadFile(ByVal strFileLink As String) As String
        Dim clsWebClient As New System.Net.WebClient
        Dim ByteArray As Byte()

        ByteArray = clsWebClient.DownloadData(strFileLink)
        Return System.Text.ASCIIEncoding.ASCII.GetString(ByteArray).ToUpper
    End Function

End Class
