''' <summary>
''' Interface texts are Shared fields set once when the type initializes. None is Const or ReadOnly,
''' so any code in the assembly can replace a text at run time, and later reads see the new value.
''' Many values repeat under different fields; each is its own copy, so editing one changes none of
''' the others.
''' </summary>
Friend Class clsTexts
    ''' <summary>
    ''' Keep this above every field whose initializer uses it. Shared initializers run in file
    ''' order, and a field read before its own initializer is still Nothing, which VB concatenates
    ''' as an empty string. The captions would then silently lose the program name.
    ''' </summary>
    Friend Shared _ProgramName As String = "miriZa"

    'Nagłówki aplikacji
    Friend Shared _ErrorInfoLog As String = "Wystąpił błąd podczas wykonywania operacji. " & vbNewLine & _
        "Wyświetl dziennik zdarzeń aby zobaczyć więcej informacji."
    ''' <summary>
    ''' The same values exist as separate copies in _frmConditions_btnOK/_btnCancel,
    ''' _frmProgramConfig_btnOK/_btnCancel and _frmExecutorConfig_btnCancel.
    ''' </summary>
    Friend Shared _OK As String = "OK"
    Friend Shared _Cancel As String = "Anuluj"

    'PKC, PCR, PCRO
    Friend Shared _PKC As String = "PKC"
    Friend Shared _PCR As String = "PCR"
    Friend Shared _PCRO As String = "PCRO"
    ''' <summary>
    ''' This is a literal with a slash, not built from _PKC and _PCR, so renaming either of them
    ''' means editing it too.
    ''' </summary>
    Friend Shared _PKC_PCR As String = "PKC/PCR"

    'Main
    Friend Shared _frmMain_LogName As String = "Dziennik zdarzeń"
    Friend Shared _frmMain_OrdersActive As String = "Zlecenia aktywne"
    Friend Shared _frmMain_OrdersArchive As String = "Zlecenia archiwalne"

    ''' <summary>
    ''' Two confirmation questions: the first asks whether to cancel an order, the second whether to
    ''' delete one permanently. Each keeps its question mark inside the text.
    ''' </summary>
    Friend Shared _frmMain_QuestionOrderCancel As String = "Czy na pewno anulować zlecenie?"
    Friend Shared _frmMain_QuestionOrderArchiveDel As String = "Czy na pewno trwale usunąć zlecenie?"

    ''' <summary>
    ''' One instruction text, asking the user to select an order, serves both the modify and the
    ''' cancel case that the field name joins.
    ''' </summary>
    Friend Shared _frmMain_WarningOrderModCancel As String = "Zaznacz zlecenie."

    ''' <summary>
    ''' Three archive status labels in capitals. The cancelled status reads NIEZREALIZOWANE, which
    ''' is the executed label with a NIE prefix, so on screen it means not executed rather than
    ''' cancelled.
    ''' </summary>
    Friend Shared _frmMain_OrdersArchiveStatusUnknown As String = "NIEZNANY"
    Friend Shared _frmMain_OrdersArchiveStatusExecuted As String = "ZREALIZOWANE"
    Friend Shared _frmMain_OrdersArchiveStatusCancelled As String = "NIEZREALIZOWANE"
    'Main : Nagłówki table dgvQuotes
    Friend Shared _frmMain_dgvQuotes_Icon As String = "Typ"
    Friend Shared _frmMain_dgvQuotes_Name As String = "Nazwa"
    Friend Shared _frmMain_dgvQuotes_BidCount As String = "Ilość zleceń"
    Friend Shared _frmMain_dgvQuotes_BidVolume As String = "Wolumen"
    ''' <summary>
    ''' Bid and ask columns carry identical header texts (Cena, Wolumen, Ilość zleceń), so the text
    ''' alone does not show which side a column belongs to.
    ''' </summary>
    Friend Shared _frmMain_dgvQuotes_BidPrice As String = "Cena"
    Friend Shared _frmMain_dgvQuotes_AskPrice As String = "Cena"
    Friend Shared _frmMain_dgvQuotes_AskVolume As String = "Wolumen"
    Friend Shared _frmMain_dgvQuotes_AskCount As String = "Ilość zleceń"
    Friend Shared _frmMain_dgvQuotes_LastPrice As String = "Kurs"
    Friend Shared _frmMain_dgvQuotes_Percent As String = "Zm. %"
    ''' <summary>
    ''' The last-trade volume header is a third copy of Wolumen after the bid and ask ones. Only
    ''' _frmMain_dgvQuotes_TotalVolume adds the qualifier obrotu to tell turnover apart.
    ''' </summary>
    Friend Shared _frmMain_dgvQuotes_LastVolume As String = "Wolumen"
    Friend Shared _frmMain_dgvQuotes_Time As String = "Czas"
    ''' <summary>
    ''' Abbreviated headers keep their trailing dot in the value, so Kurs odn., Otw., Max., Min. and
    ''' Zamkn. are shown with it. The order form labels the reference price differently, as Cena
    ''' odn.
    ''' </summary>
    Friend Shared _frmMain_dgvQuotes_PriceRef As String = "Kurs odn."
    Friend Shared _frmMain_dgvQuotes_Open As String = "Otw."
    Friend Shared _frmMain_dgvQuotes_High As String = "Max."
    Friend Shared _frmMain_dgvQuotes_Low As String = "Min."
    Friend Shared _frmMain_dgvQuotes_Close As String = "Zamkn."
    Friend Shared _frmMain_dgvQuotes_TotalVolume As String = "Wolumen obrotu"
    Friend Shared _frmMain_dgvQuotes_TotalValue As String = "Wartość obrotu"
    'Main : Nagłówki table dgvOrdersActive
    Friend Shared _frmMain_dgvOrdersActive_Icon As String = "Typ"
    Friend Shared _frmMain_dgvOrdersActive_Name As String = "Nazwa"
    Friend Shared _frmMain_dgvOrdersActive_CurrentPrice As String = "Bieżący kurs"
    ''' <summary>
    ''' W and A are the first letters of wykonania and anulowania. They match the longer War.
    ''' wykonania: and War. anulowania: labels of the order form, but they are separate literals.
    ''' </summary>
    Friend Shared _frmMain_dgvOrdersActive_ExecCondition As String = "W"
    Friend Shared _frmMain_dgvOrdersActive_CancelCondition As String = "A"
    ''' <summary>
    ''' K/S puts the first letters of the Kup and Sprzedaj button texts side by side, divided by a
    ''' slash.
    ''' </summary>
    Friend Shared _frmMain_dgvOrdersActive_Side As String = "K/S"
    ''' <summary>
    ''' These headers spell the English terms in full, while the order form shortens the same two
    ''' terms to SL: and TP:.
    ''' </summary>
    Friend Shared _frmMain_dgvOrdersActive_StopLoss As String = "Stop Loss"
    Friend Shared _frmMain_dgvOrdersActive_TakeProfit As String = "Take Profit"
    Friend Shared _frmMain_dgvOrdersActive_Limit As String = "Limit"
    Friend Shared _frmMain_dgvOrdersActive_LimitAct As String = "Limit aktywacji"
    Friend Shared _frmMain_dgvOrdersActive_AmountAll As String = "Ilość"
    Friend Shared _frmMain_dgvOrdersActive_AmountRest As String = "Pozostała ilość"
    Friend Shared _frmMain_dgvOrdersActive_AmountMin As String = "MWW"
    Friend Shared _frmMain_dgvOrdersActive_AmountDisplay As String = "WUJ"
    Friend Shared _frmMain_dgvOrdersActive_Package As String = "Pakiet"
    Friend Shared _frmMain_dgvOrdersActive_Delay As String = "Opóźn."
    Friend Shared _frmMain_dgvOrdersActive_DateBegin As String = "Data początkowa"
    ''' <summary>
    ''' One header carries two meanings split by a slash, end date or next package, so a single
    ''' column title stands for both.
    ''' </summary>
    Friend Shared _frmMain_dgvOrdersActive_DateEnd As String = "Data końcowa/Nast. paczka"

    'menuStrip
    Friend Shared _frmMain_mnuProgram As String = "Program"
    Friend Shared _frmMain_mnuProgramNewOrder As String = "Nowe zlecenie"
    Friend Shared _frmMain_mnuProgramSecList As String = "Wybór wyśw. papierów"
    ''' <summary>
    ''' Zamknij program also exists as a separate copy in _frmMain_tsbExit, so the menu and toolbar
    ''' texts drift apart if only one is edited.
    ''' </summary>
    Friend Shared _frmMain_mnuProgramExit As String = "Zamknij program"
    Friend Shared _frmMain_mnuConfig As String = "Konfiguracja"
    Friend Shared _frmMain_mnuProgramConfig As String = "Program"
    Friend Shared _frmMain_mnuExecutorConfig As String = "Egzekutor zleceń"
    Friend Shared _frmMain_mnuOrderConditions As String = "Warunki zleceń"
    Friend Shared _frmMain_mnuEditOrderCancelConditions As String = "Edycja warunków anulowania zleceń"
    Friend Shared _frmMain_mnuHelp As String = "Pomoc"
    Friend Shared _frmMain_mnuGuide As String = "Instrukcja obsługi"
    Friend Shared _frmMain_mnuAbout As String = "O programie..."
    ''' <summary>
    ''' The two ID entries differ only in their verb: the first shows the order ID, the second
    ''' copies it.
    ''' </summary>
    Friend Shared _frmMain_mnuShowID As String = "Wyświetl ID zlecenia"
    Friend Shared _frmMain_mnuShowAndCopyID As String = "Kopiuj ID zlecenia"
    ''' <summary>
    ''' The number in parentheses is plain text. Changing it changes only the label.
    ''' </summary>
    Friend Shared _frmMain_mnuOneOffer As String = "Jedna oferta (1)"
    Friend Shared _frmMain_mnuTwoOffers As String = "Dwie oferty (2)"
    Friend Shared _frmMain_mnuThreeOffers As String = "Trzy oferty (3)"
    Friend Shared _frmMain_mnuFourOffers As String = "Cztery oferty (4)"
    Friend Shared _frmMain_mnuFiveOffers As String = "Pięć ofert (5)"

    'Main : nagłówki table dgvOrdersArchive
    Friend Shared _frmMain_dgvOrdersArchive_Icon = "Typ"
    Friend Shared _frmMain_dgvOrdersArchive_Name = "Nazwa"
    ''' <summary>
    ''' Data realizacji/odrzucenia joins the execution date and the rejection date under one header
    ''' with a slash, in the same way as the end-date header of the active list.
    ''' </summary>
    Friend Shared _frmMain_dgvOrdersArchive_TimeExecCancel = "Data realizacji/odrzucenia"
    Friend Shared _frmMain_dgvOrdersArchive_TimeAdd = "Data i czas utworzenia"
    Friend Shared _frmMain_dgvOrdersArchive_Price = "Kurs"
    Friend Shared _frmMain_dgvOrdersArchive_State = "Status"
    Friend Shared _frmMain_dgvOrdersArchive_Params = "Parametry"

    'ToolStrip and ContextMenuStrips
    Friend Shared _frmMain_tsbNol3 = "Połączenie z NOL3"
    ''' <summary>
    ''' Nowe zlecenia differs by its last letter from the menu text Nowe zlecenie. The two are
    ''' separate literals, and neither is derived from the other.
    ''' </summary>
    Friend Shared _frmMain_tsbNewOrder = "Nowe zlecenia"
    Friend Shared _frmMain_tsbSelectionChange = "Modyfikuj listę obserwowanych walorów"
    Friend Shared _frmMain_tsbExecutorStart = "Uruchom egzekutor zleceń"
    Friend Shared _frmMain_tsbExecutorStop = "Zatrzymaj egzekutor zleceń"
    Friend Shared _frmMain_tsbExit = "Zamknij program"
    Friend Shared _frmMain_tsbOrderModify = "Modyfikuj zlecenie"
    ''' <summary>
    ''' Anuluj zlecenie repeats _frmNewOrder_btnOrderCancel as its own copy, while Anuluj alone is
    ''' the plain Cancel text.
    ''' </summary>
    Friend Shared _frmMain_tsbOrderCancel = "Anuluj zlecenie"
    Friend Shared _frmMain_tsbAddModOrderCancelCondition = "Edytuj warunek anulowania zlecenia"
    Friend Shared _frmMain_tsbDelOrderArchive = "Usuń zlecenie archiwalne"

    'Komunikaty dla Main
    Friend Shared _frmMain_DoubleInstance As String = "Uwaga! Aplikacja została już uruchomiona."
    ''' <summary>
    ''' The doubled quotes put literal quote characters into the message. The quoted button label
    ''' repeats _frmMain_tsbNol3, so a change to that label must be made here as well.
    ''' </summary>
    Friend Shared _frmMain_NOL3NotStarted As String = "Uwaga! Aplikacja NOL3 nie została uruchomiona." & vbNewLine & vbNewLine & _
        "Uruchom aplikację NOL3 i spróbuj ponownie nawiązać połączenie klikając przycisk ""Połączenie z NOL3"" na pasku narzędzi."
    ''' <summary>
    ''' Three state messages about the link to NOL3: offline mode, lost contact with a reconnection
    ''' attempt under way, and a mode in which no orders are placed.
    ''' </summary>
    Friend Shared _frmMain_NOL3Offline As String = "Aplikacja NOL3 jest w trybie OFFLINE."
    Friend Shared _frmMain_NOL3Terminated As String = "Utracono kontakt z NOL3. Trwa próba przywrócenia połączenia."
    Friend Shared _frmMain_NOL3InvestorOffline As String = "Aplikacja NOL3 przeszła w tryb bez składania zleceń."

    ''' <summary>
    ''' The prefix Status NOL3: is written out in each of the four status texts, so renaming it
    ''' means editing all four. The texts cover closed, offline, online and not started.
    ''' </summary>
    Friend Shared _frmMain_Nol3Status_Terminated As String = "Status NOL3: aplikacja została zamknięta."
    Friend Shared _frmMain_Nol3Status_Offline As String = "Status NOL3: aplikacja jest w trybie offline."
    Friend Shared _frmMain_Nol3Status_Online As String = "Status NOL3: aplikacja jest w trybie online."
    Friend Shared _frmMain_Nol3Status_NotStarted As String = "Status NOL3: aplikacja nie jest uruchomiona."

    'SecuritiesSelection
    Friend Shared _frmSecuritiesSelection_Caption As String = _ProgramName & " - wybór papierów wartościowych"

    Friend Shared _frmSecuritiesSelection_gbSelected As String = "Wybrane walory"
    Friend Shared _frmSecuritiesSelection_gbAvailable As String = "Dostępne walory"

    ''' <summary>
    ''' Label texts carry their own trailing colon, as Szukaj: and Grupa: do here. The same Grupa:
    ''' is copied again into _frmSecurityAdd_Group.
    ''' </summary>
    Friend Shared _frmSecuritiesSelection_Find As String = "Szukaj:"
    Friend Shared _frmSecuritiesSelection_Group As String = "Grupa:"

    Friend Shared _frmSecuritiesSelection_btnAdd As String = "Dodaj"
    Friend Shared _frmSecuritiesSelection_btnMod As String = "Modyfikuj"
    Friend Shared _frmSecuritiesSelection_btnRem As String = "Usuń"

    Friend Shared _frmSecuritiesSelection_colName As String = "Nazwa"

    ''' <summary>
    ''' Wszystkie is the entry for all groups. The group names that follow are separate texts, and
    ''' none of them is built from another.
    ''' </summary>
    Friend Shared _frmSecuritiesGroup_All As String = "Wszystkie"
    Friend Shared _frmSecuritiesGroup_Securities As String = "Akcje"

    ''' <summary>
    ''' The futures parent text and its five subgroup texts each spell out the word Kontrakty on
    ''' their own; the parent name is not joined to them at initialization.
    ''' </summary>
    Friend Shared _frmSecuritiesGroup_Futures As String = "Kontrakty terminowe"
    Friend Shared _frmSecuritiesGroup_Futures_Index As String = "Kontrakty na indeksy"
    Friend Shared _frmSecuritiesGroup_Futures_Securities As String = "Kontrakty na kursy akcji"
    Friend Shared _frmSecuritiesGroup_Futures_Currency As String = "Kontrakty na kursy walut"
    Friend Shared _frmSecuritiesGroup_Futures_WIBOR As String = "Kontrakty na WIBOR"
    Friend Shared _frmSecuritiesGroup_Futures_Bonds As String = "Kontrakty na obligacje"

    Friend Shared _frmSecuritiesGroup_Options As String = "Opcje"
    Friend Shared _frmSecuritiesGroup_Wig20 As String = "WIG20"
    Friend Shared _frmSecuritiesGroup_Indexes As String = "Indeksy"
    Friend Shared _frmSecuritiesGroup_Certificates As String = "Certyfikaty"
    Friend Shared _frmSecuritiesGroup_Etf As String = "ETF"
    Friend Shared _frmSecuritiesGroup_Catalyst As String = "Catalyst"

    Friend Shared _frmSecuritiesGroup_Suspended As String = "Instrumenty zawieszone"

    ''' <summary>
    ''' The tooltip pairs differ only in acting on all items or on the selected ones. These four end
    ''' with a full stop, while the tooltips from _frmSecuritiesSelection_ModifyToolTip onward end
    ''' without one.
    ''' </summary>
    Friend Shared _frmSecuritiesSelection_AddAllToolTip As String = "Przenieś wszystkie pozycje na listę wybranych walorów."
    Friend Shared _frmSecuritiesSelection_AddSelectedToolTip As String = "Przenieś zaznaczone pozycje na listę wybranych walorów."
    Friend Shared _frmSecuritiesSelection_RemoveAllToolTip As String = "Usuń wszystkie pozycje z listy wybranych walorów."
    Friend Shared _frmSecuritiesSelection_RemoveSelectedToolTip As String = "Usuń zaznaczone pozycje na listy wybranych walorów."
    Friend Shared _frmSecuritiesSelection_ModifyToolTip As String = "Modyfikuj zaznaczoną pozycję"
    Friend Shared _frmSecuritiesSelection_AddToolTip As String = "Dodaj nową pozycję do listy"
    Friend Shared _frmSecuritiesSelection_DelToolTip As String = "Usuń zaznaczoną pozycję z listy"
    Friend Shared _frmSecuritiesSelection_DownloadToolTip As String = "Pobierz/aktualizuj listę papierów wartościowych z serwera"

    'SecurityAdd
    Friend Shared _frmSecurityAdd_Caption As String = _ProgramName & " - dodawanie nowych walorów"

    Friend Shared _frmSecurityAdd_Group As String = "Grupa:"
    Friend Shared _frmSecurityAdd_Symbol As String = "Symbol:"
    Friend Shared _frmSecurityAdd_ISIN As String = "ISIN:"
    Friend Shared _frmSecurityAdd_Name As String = "Nazwa:"

    'NewOrder
    Friend Shared _frmNewOrder_BidTitle As String = "kupno"
    Friend Shared _frmNewOrder_AskTitle As String = "sprzedaż"
    Friend Shared _frmNewOrder_LastTransTitle As String = "ostatnia transakcja"

    ''' <summary>
    ''' The bid and ask sets repeat ilość, wolumen and cena as separate copies, as the quote table
    ''' headers do in capitalised form.
    ''' </summary>
    Friend Shared _frmNewOrder_BidCount As String = "ilość"
    Friend Shared _frmNewOrder_BidVolume As String = "wolumen"
    Friend Shared _frmNewOrder_BidPrice As String = "cena"

    Friend Shared _frmNewOrder_AskCount As String = "ilość"
    Friend Shared _frmNewOrder_AskVolume As String = "wolumen"
    Friend Shared _frmNewOrder_AskPrice As String = "cena"

    ''' <summary>
    ''' The last trade's price is labelled kurs here, not cena. Its percent change is written zm.%
    ''' with no space, unlike Zm. % in the quote table.
    ''' </summary>
    Friend Shared _frmNewOrder_LastTransPrice As String = "kurs"
    Friend Shared _frmNewOrder_LastTransPercent As String = "zm.%"
    Friend Shared _frmNewOrder_LastTransVolume As String = "wolumen"

    Friend Shared _frmNewOrder_gbxHeaderQuotes As String = "Bieżące notowania"

    Friend Shared _frmNewOrder_ReferencePrice As String = "Cena odn."


    'Parametry zlecenia
    Friend Shared _frmNewOrder_gbxHeaderOrderParams As String = "Parametry zlecenia"

    Friend Shared _frmNewOrder_OrderType As String = "Typ zlecenia:"
    Friend Shared _frmNewOrder_Account As String = "Konto:"

    Friend Shared _frmNewOrder_MySecuritiesAmount As String = "Ilość posiadanych pap.:"
    Friend Shared _frmNewOrder_LockedSecuritiesAmount As String = "Ilość zablokowanych pod zlecenia:"
    Friend Shared _frmNewOrder_FreeCash As String = "Dostępne środki:"

    ''' <summary>
    ''' Liczba:, Min.: and Ujawn.: keep both the abbreviation dot and the label colon in the value,
    ''' so code that shows them adds neither.
    ''' </summary>
    Friend Shared _frmNewOrder_SecurityAmount As String = "Liczba:"
    Friend Shared _frmNewOrder_SecurityAmountMin As String = "Min.:"
    Friend Shared _frmNewOrder_SecurityAmountRevealed As String = "Ujawn.:"

    Friend Shared _frmNewOrder_PriceLimit As String = "Limit:"
    Friend Shared _frmNewOrder_PriceActivation As String = "Aktyw.:"

    Friend Shared _frmNewOrder_TimeInForceType As String = "Ważność:"
    Friend Shared _frmNewOrder_DateBegin As String = "Pocz.:"
    Friend Shared _frmNewOrder_DateEnd As String = "Konc.:"

    ''' <summary>
    ''' Kup and Sprzedaj are verb forms for the buttons. The header suffixes [Kupno] and [Sprzedaż]
    ''' use the noun forms instead and are not built from these.
    ''' </summary>
    Friend Shared _frmNewOrder_btnBuy As String = "Kup"
    Friend Shared _frmNewOrder_btnSell As String = "Sprzedaj"

    ''' <summary>
    ''' Zatwierdź and Zatwierdź zmiany are independent texts; the longer one does not reuse the
    ''' shorter, so changing the verb means editing both.
    ''' </summary>
    Friend Shared _frmNewOrder_btnAccept As String = "Zatwierdź"
    Friend Shared _frmNewOrder_btnAcceptChanges As String = "Zatwierdź zmiany"
    Friend Shared _frmNewOrder_btnOrderCancel As String = "Anuluj zlecenie"

    'Stop Loss/Take Profit
    Friend Shared _frmNewOrder_StopLoss As String = "SL:"
    Friend Shared _frmNewOrder_TakeProfit As String = "TP:"

    'Trailing Stop
    Friend Shared _frmNewOrder_Delay As String = "Opóźn.:"
    Friend Shared _frmNewOrder_TSAlgorithm As String = "Alg. TS:"

    Friend Shared _frmNewOrder_ConfCloseForm As String = "Zamknij okno po złożeniu zlecenia"

    ''' <summary>
    ''' The trailing " - " is part of the value, so text appended to it needs no separator of its
    ''' own.
    ''' </summary>
    Friend Shared _frmNewOrder_HeaderNew As String = "Nowe zlecenie - "
    Friend Shared _frmNewOrder_HeaderModify As String = "Modyifkacja zlecenia - "

    ''' <summary>
    ''' The leading space is part of the value, for the same reason as the trailing separator above.
    ''' </summary>
    Friend Shared _frmNewOrder_HeaderBuy As String = " [Kupno]"
    Friend Shared _frmNewOrder_HeaderSell As String = " [Sprzedaż]"

    Friend Shared _frmNewOrder_NextSess As String = "najbliższa sesja"
    Friend Shared _frmNewOrder_ExecuteCondition As String = "War. wykonania:"
    Friend Shared _frmNewOrder_CancelCondition As String = "War. anulowania:"

    ''' <summary>
    ''' Both order-type labels read Realizacja jako:, one for stop loss and one for take profit, as
    ''' two independent copies.
    ''' </summary>
    Friend Shared _frmNewOrder_StopLossOrderType As String = "Realizacja jako:"
    Friend Shared _frmNewOrder_TakeProfitOrderType As String = "Realizacja jako:"

    Friend Shared _frmNewOrder_btnInfoToolTip As String = "Informacje o wybranym typie zlecenia"

    'Tytuły dla posz. okien z helpami
    Friend Shared _frmHelp_TrailingStop As String = "Trailing Stop - informacje"
    Friend Shared _frmHelp_OCO As String = "OCO - informacje"
    Friend Shared _frmHelp_IFOCO As String = "IF OCO - informacje"
    Friend Shared _frmHelp_DDA As String = "DDA - informacje"
    Friend Shared _frmHelp_PKC As String = "PKC - informacje"
    Friend Shared _frmHelp_LIMIT As String = "LIMIT - informacje"
    Friend Shared _frmHelp_STOPLOSS As String = "Stop Loss - informacje"
    ''' <summary>
    ''' Despite the STOPLIMIT field name, this value titles the window Take Profit.
    ''' </summary>
    Friend Shared _frmHelp_STOPLIMIT As String = "Take Profit - informacje"

    Friend Shared _frmHelp_PCR As String = "PCR - informacje"
    Friend Shared _frmHelp_PCRO As String = "PCRO - informacje"
    Friend Shared _frmHelp_PEG As String = "PEG - informacje"

    'Conditions

    'Elementy
    Friend Shared _frmConditions_Execution As String = "Warunki wykonania zlecenia:"
    Friend Shared _frmConditions_Cancel As String = "Warunki anulowania zlecenia:"

    Friend Shared _frmConditions_btnOK As String = "OK"
    Friend Shared _frmConditions_btnCancel As String = "Anuluj"

    'ExecutorConfig
    Friend Shared _frmExecutorConfig_Caption As String = "Egzekutor zleceń - konfiguracja"

    Friend Shared _frmExecutorConfig_SeparatorChar As String = "Separator:"
    Friend Shared _frmExecutorConfig_DelayTime As String = "Czas opóźn.:"
    Friend Shared _frmExecutorConfig_OrdersFilePath As String = "Plik:"

    Friend Shared _frmExecutorConfig_UsedElements As String = "Używane Elementy:"
    Friend Shared _frmExecutorConfig_FreeElements As String = "Dost. elementy:"

    Friend Shared _frmExecutorConfig_Example As String = "Przykład:"

    Friend Shared _frmExecutorConfig_btnAdd As String = "Dodaj"
    Friend Shared _frmExecutorConfig_btnRemove As String = "Usuń"

    Friend Shared _frmExecutorConfig_btnCancel As String = "Anuluj"

    ''' <summary>
    ''' Two warnings for the element lists: one asks the user to select an element above before
    ''' removing it, the other to pick an element from the neighbouring list before adding it to the
    ''' order row.
    ''' </summary>
    Friend Shared _frmExecutorConfig_WarningRemoveElement As String = "Zaznacz na powyższej liście element do usunięcia."
    Friend Shared _frmExecutorConfig_WarningAddElement As String = "Wybierz z listy obok element, który ma być dodany do wiersza zlecenia."

    Friend Shared _frmExecutorConfig_BrowseFileToolTip As String = "Wybór lokalizacji pliku ze zleceniami"
    ''' <summary>
    ''' The move of 1 position in the up and down tooltips is plain text; nothing here ties it to a
    ''' step size.
    ''' </summary>
    Friend Shared _frmExecutorConfig_ElementUpToolTip As String = "Przeniesienie elementu w górę o 1 pozycję"
    Friend Shared _frmExecutorConfig_ElementDownToolTip As String = "Przeniesienie elementu w dół o 1 pozycję"
    Friend Shared _frmExecutorConfig_ElementAddToolTip As String = "Dodaj pozycję do listy używanych elementów"
    Friend Shared _frmExecutorConfig_ElementRemoveToolTip As String = "Usuń pozycję z listy używanych elementów"

    'EditOrderCancelCondition
    Friend Shared _frmEditOrderCancelCondition_Caption As String = "Warunki anulowania zlecenia"
    Friend Shared _frmEditOrderCancelCondition_colIDOrder As String = "ID zlecenia"
    Friend Shared _frmEditOrderCancelCondition_colType As String = "Typ warunku"
    Friend Shared _frmEditOrderCancelCondition_colCondition As String = "Warunek"
    Friend Shared _frmEditOrderCancelCondition_colInfo As String = "Dodatkowe informacje"
    Friend Shared _frmEditOrderCancelCondition_btnDelSelected As String = "Usuń zaznaczone"
    Friend Shared _frmEditOrderCancelCondition_btncloseWindow As String = "Zamknij okno"

    'frmCancelcondition
    Friend Shared _frmCancelCondition_Caption As String = "Warunek anulowania zlecenia"
    Friend Shared _frmCancelCondition_Label As String = "Warunek anulowania zlecenia:"

    'Error
    Friend Shared _frmError_Caption As String = "Błąd - " & _ProgramName
    ''' <summary>
    ''' This header has the same words as the first sentence of _ErrorInfoLog. _ErrorInfoLog keeps a
    ''' trailing space before its line break and adds a second line, so the two strings are not
    ''' equal.
    ''' </summary>
    Friend Shared _frmError_Header As String = "Wystąpił błąd podczas wykonywania operacji."
    Friend Shared _frmError_Description As String = "Opis:"
    Friend Shared _frmError_Details As String = "Szczegóły:"

    'User Controls
    Friend Shared _ctrOrderConditions_ActivationHeader As String = "Warunki aktywacji zlecenia (maks. 5):"
    Friend Shared _ctrOrderConditions_DeactivationHeader As String = "Warunki dezaktywacji zlecenia (maks. 5):"


    ''' <summary>
    ''' Built from _ProgramName at type initialization, so it depends on _ProgramName being declared
    ''' earlier in the file.
    ''' </summary>
    Friend Shared _frmProgramConfig_Caption As String = _ProgramName & " - Konfiguracja programu"
    Friend Shared _frmProgramConfig_OrderCancelQuestion As String = "Wyświetlaj okno potwierdzenia anulowania zlecenia"
    Friend Shared _frmProgramConfig_System As String = "System giełdowy:"

    Friend Shared _frmProgramConfig_btnOK As String = "OK"
    Friend Shared _frmProgramConfig_btnCancel As String = "Anuluj"
End Class
