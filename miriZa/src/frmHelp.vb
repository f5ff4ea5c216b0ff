''' <summary>
''' Shows a help window that explains one order type. Each supported type has a fixed RTF document
''' held in its own instance field, and the window title comes from clsTexts. The constructor builds
''' the designer controls, sets a fallback title, then passes the order type to fShowHelp. fShowHelp
''' picks the matching document and title with a Select Case and loads the document into the rtfHelp
''' rich text box. Because fShowHelp is Friend and replaces both title and content, an open window
''' can be switched to another order type without being rebuilt.
''' </summary>
Friend Class frmHelp
    ''' <summary>
    ''' Help document for trailing stop orders. It is stored as RTF markup, not plain text, so the
    ''' rich text box can show the centred bold heading, the justified body, the underlined italic
    ''' example labels and two bulleted paragraphs. The header declares ANSI code page 1250 and a
    ''' font table with five entries. Fonts f1 to f3 use charset 238 and carry the accented text,
    ''' written as \'hh hex escapes. f4 is the Symbol font, used only in the \pntext and \pn groups
    ''' that draw the bullets. The pieces are joined with &amp; and line continuations, so spaces at
    ''' the end of a piece are part of the markup.
    ''' </summary>
    Dim strTrailingStop As String = "{\rtf1\ansi\ansicpg1250\deff0\nouicompat\deflang1045{\fonttbl{\f0\fnil\fcharset0 Arial;}{\f1\fnil\fcharset238 Arial;}{\f2\fnil\fcharset238 Arial CE;}{\f3\fnil\fcharset238 Tahoma;}{\f4\fnil\fcharset2 Symbol;}} " & _
         "{\*\generator Riched20 6.2.9200}\viewkind4\uc1  " & _
         "\pard\qc\fs24\lang1033   \b\fs32 Zlecenie TRAILING STOP\par  " & _
         "\pard\qj\b0\fs24\par " & _
         "\tab Zlecenie Trailing Stop jest zmodyfikowanym zleceniem Stop Loss pomagaj\f1\lang1045\'b9cym chroni\'e6 wypracowane zyski. W przypadku zlecenia Stop Loss ustalamy poziom, przy kt\'f3rym chcemy zamkn\'b9\'e6 pozycj\'ea, aby zminimalizowa\'e6 strat\'ea lub zrealizowa\'e6 zysk, natomiast poziom ten mo\'bfe by\'e6 zmieniony jedynie przez u\'bfytkownika. W przypadku zlecenia Trailing Stop ustalamy poziom Stop a w miar\'ea jak podnosi si\'ea kurs, podnosi si\'ea r\'f3wnie\'bf poziom Stop. Je\'bfeli natomiast kurs zaczyna spada\'e6, poziom stop nie ulega zmianie. Dla otwartych pozycji kr\'f3tkich poziom Stop jest systematycznie obni\'bfany, natomiast nigdy nie jest podnoszony. W programie \f2 MiriZa\f0\lang1033  mamy do wyboru dwa algorytmy zmiany poziomu StopLoss:\par \par  " & _
             "\pard{\pntext\f4\'B7\tab}{\*\pn\pnlvlblt\pnf4\pnindent0{\pntxtb\'B7}}\fi-360\li720\qj\b p\f1\lang1045\'b3ynny \b0 - \f2 poziom stop jest podnoszony w momencie je\'bfeli tylko cena ustanowi nowe maksimum wzgl\'eadem ceny obowi\'b9zuj\'b9cej w momencie ustanawiania zlecenia stop.\f0\lang1033\par  " & _
             "\pard\qj\par " & _
             "\ul\i Przyk\f1\lang1045\'b3ad:\ulnone\i0  Cena akcji sp\'f3\'b3ki XYZ w momencie sk\'b3adania zlecenia Trailing Stop wynosi 150 z\'b3. Poziom Stop ustawiamy na poziomie 140 z\'b3.\par " & _
             "Je\'bfeli cena akcji wzro\f3\'9c\f0\lang1033 nie do 150,10 z\f1\lang1045\'b3, w\'f3wczas poziom stop automatycznie zostanie podniesiony do poziomu 140,10 z\'b3.\par " & _
             "Je\'bfeli cena akcji wzro\f3\'9c\f0\lang1033 nie o kolejne 10 gr., czyli do poziomu 150,20 z\f1\lang1045\'b3, poziom stop w\'eadruje do poziomu 140,20 z\'b3.\par " & _
             "Nast\'eapnie cena spada do poziomu 149,80 z\'b3. Poziom Stop w zleceniu Trailing Stop pozostaje na poziomie 140,20 z\'b3.\par \par  " & _
             "\pard{\pntext\f4\'B7\tab}{\*\pn\pnlvlblt\pnf4\pnindent0{\pntxtb\'B7}}\fi-360\li720\qj\b skokowy \b0 - poziom stop jest podnoszony skokami o sta\'b3e odleg\'b3o\'9cci. Wielko\'9c\'e6 skoku stanowi odleg\'b3o\'9c\'e6 poziomu Stop do ceny akcji z momentu sk\'b3adania zlecenia.\par  " & _
             "\pard\qj\par " & _
             "\ul\i Przyk\'b3ad:\ulnone\i0  Cena akcji sp\'f3\'b3ki XYZ w momencie sk\'b3adania zlecenia Trailing Stop wynosi 150 z\'b3. Poziom Stop ustalamy na poziomie 140 z\'b3\f2 .\f0\lang1033\par " & _
             "Je\f1\lang1045\'bfeli cena wzro\f3\'9c\f0\lang1033 nie do poziomu 151 z\f1\lang1045\'b3, poziom Stop pozostaje na poziomie 140 z\'b3.\par " & _
             "Dopiero w momencie, gdy cena osi\f3\'b9\f0\lang1033 ga poziom 160 z\f1\lang1045\'b3, Stop jest przenoszony na poziom 150 z\'b3.\par \par " & _
             "W momencie, gdy cena zaczyna zmierza\'e6 w przeciwnym kierunku ni\'bf otwarta zosta\'b3a pozycja i osi\f3\'b9\f0\lang1033 ga poziom Stop, w\'f3wczas program wysy\f1\lang1045\'b3a polecenie zamkni\'eacia pozycji (wystawiane jest zlecenie PKC/PCR\f2  lub zlecenie z LIMITEM w zale\'bfno\'9cci od wyboru u\'bfytkownika\f0\lang1033 ).\par \par " & _
             "\b UWAGA! Zlecenie mo\f1\lang1045\'bfe by\'e6 realizowane tylko w czasie dzia\'b3ania programu \f2 MiriZa\f0\lang1033 .\par  " & _
             "\pard\sa200\sl276\slmult1\qj\b0\par }"

    ''' <summary>
    ''' Help document for OCO orders, where a stop-loss level and a take-profit level are set
    ''' together on the same shares and the program closes the position when either is reached. It
    ''' has no bullet list, so its font table has four entries and no Symbol font. Body text
    ''' switches between charset 0 Arial (f0) and the charset 238 fonts around accented words, using
    ''' paired \f and \lang changes. Any edit must keep braces balanced and backslashes escaped,
    ''' because the final brace closes the group opened by {\rtf1.
    ''' </summary>
    Dim strOCO As String = "{\rtf1\ansi\ansicpg1250\deff0\nouicompat\deflang1045{\fonttbl{\f0\fnil\fcharset0 Arial;}{\f1\fnil\fcharset238 Arial;}{\f2\fnil\fcharset238 Tahoma;}{\f3\fnil\fcharset238 Arial CE;}} {\*\generator Riched20 6.2.9200}\viewkind4\uc1  " & _
           "\pard\qc\fs24\lang1033    \b\fs32 Zlecenie zale\f1\lang1045\'bfne OCO (ONE CANCELS OTHER)\par  " & _
           "\pard\b0\fs24\par " & _
           "Zlecenie zale\'bfne OCO umo\'bfliwia wystawienie jednocze\f2\'9c\f0\lang1033 nie dw\'f3ch zlece\f1\lang1045\'f1 na te same akcje. Cecha ta pozwala inwestorowi na posiadanych akcjach wystawi\'e6 jednocze\f2\'9c\f0\lang1033 nie zlecenie obronne (Stop loss) jak i zlecenie realizacji wypracowanego zysku (Take profit).\par \par " & _
           "\ul\i Przyk\f1\lang1045\'b3ad:\ulnone\i0\f3  \f0\lang1033 Inwestor zakupi\f1\lang1045\'b3 150 akcji sp\'f3\'b3ki XYZ po cenie 50 z\'b3 za sztuk\'ea. Chcia\'b3by, aby w przypadku ruchu ceny niezgodnym z zak\'b3adanym kierunkiem, uci\f2\'b9\f1\'e6 straty na poziomie 45 z\'b3, ale jednocze\f2\'9c\f0\lang1033 nie chcia\f1\lang1045\'b3by zrealizowa\'e6 zysk, je\'bfeli cena osi\f2\'b9\f0\lang1033 gnie poziom 60 z\f1\lang1045\'b3." & _
           "\par \par " & _
           "Korzystaj\f2\'b9\f0\lang1033 c jedynie ze zlece\f1\lang1045\'f1 dost\'eapnych na GPW, musia\'b3by np. ustawi\'e6 zlecenie (Stop Loss/Stop Limit) na poziomie 45 z\'b3 i obserwowa\'e6 ca\'b3y czas kurs akcji. Je\'bfeli cena cofnie si\'ea do 45 z\'b3, w\'f3wczas wykonane zostanie zlecenie obronne i pozycja zostanie zamkni\'eata. Natomiast, gdy cena wzro\f2\'9c\f0\lang1033 nie do 60 z\f1\lang1045\'b3, musi najpierw anulowa\'e6 zlecenie obronne a nast\'eapnie r\'eacznie wystawi\'e6 zlecenie sprzeda\'bfy akcji." & _
           "\par \par " & _
           "Maj\f2\'b9\f0\lang1033 c do dyspozycji zlecenie OCO, wystarczy by inwestor wystawi\f1\lang1045\'b3 jedno zlecenie ustalaj\f2\'b9\f0\lang1033 c jednocze\f2\lang1045\'9c\f0\lang1033 nie poziom obronny (Stop Loss) oraz poziom realizacji zysku (Take profit). Je\f2\lang1045\'9c\f0\lang1033 li cena akcji osi\f2\lang1045\'b9\f0\lang1033 gnie jeden z tych poziom\'f3w, program sam automatycznie wy\f2\lang1045\'9c\f0\lang1033 le na gie\f1\lang1045\'b3d\'ea zlecenie zamkni\'eacia pozycji (zlecenie PKC/PCR \f3 lub zlecenie z LIMITEM\f0\lang1033 )." & _
           "\par \par " & _
           "\b UWAGA! Zlecenie mo\f1\lang1045\'bfe by\'e6 realizowane tylko w czasie dzia\'b3ania programu \f3 MiriZa\f0\lang1033 ." & _
           "\par  " & _
           "\pard\sa200\sl276\slmult1\b0\par }"

    ''' <summary>
    ''' Help document for IF OCO orders, which add an activation price to OCO. The activation price
    ''' first opens the position, and the order then becomes an OCO that protects it. Its example
    ''' activates at 20,50, with a stop loss at 14,90 and a take profit at 30. Like the other
    ''' documents, it uses a comma as the decimal separator because the text is written for Polish
    ''' readers.
    ''' </summary>
    Dim strIF_OCO As String = "{\rtf1\ansi\ansicpg1250\deff0\nouicompat\deflang1045{\fonttbl{\f0\fnil\fcharset0 Arial;}{\f1\fnil\fcharset238 Arial CE;}{\f2\fnil\fcharset238 Arial;}{\f3\fnil\fcharset238 Tahoma;}} {\*\generator Riched20 6.2.9200}\viewkind4\uc1  " & _
              "\pard\qc\fs24\lang1033    \b\fs32 Zlecenie IF OCO\par  " & _
              "\pard\b0\fs24\par  " & _
              "\pard\qj\f1\lang1045\tab\f0\lang1033 Zlecenie IF OCO jest rozszerzeniem zlecenia OCO (One Cancels Other) o mo\f2\lang1045\'bfliwo\f3\'9c\f2\'e6 otwarcia pozycji. O ile zleceniem OCO mo\'bfemy zabezpiecza\'e6 ju\'bf otwart\f3\'b9\f0\lang1033  pozycji, o tyle w zleceniu IF\f1\lang1045  \f0\lang1033 OCO mo\f2\lang1045\'bfemy zleci\'e6 systemowi otwarcie pozycji przy okre\f3\'9c\f0\lang1033 lonej cenie, kt\'f3ra zostanie od razu po wykonaniu zabezpieczona zleceniem OCO." & _
              "\par \par " & _
              "\ul\i Przyk\f2\lang1045\'b3ad:\ulnone\i0\f1  \f0\lang1033 Inwestor przewiduje wzrosty sp\'f3\f2\lang1045\'b3ki XYZ w najbli\'bfszym czasie, kt\'f3rej cena obecnie waha si\'ea na granicach 15 - 20 z\'b3. Chcia\'b3by otworzy\'e6 pozycj\'ea, je\'bfeli pokonany zostanie poziom 20,50 z\'b3 i jednocze\f3\'9c\f0\lang1033 nie zrealizowa\f2\lang1045\'e6 zysk na poziomie 30 z\'b3 lub ograniczy\'e6 strat\'ea na poziomie 14,90 z\'b3." & _
              "\par \par " & _
              "W tym celu sk\'b3ada zlecenie IF OCO z limitem aktywacji na poziomie 20,50 jednocze\f3\'9c\f0\lang1033 nie ustalaj\f3\lang1045\'b9\f0\lang1033 c Stop Loss na poziomie 14,90 z\f2\lang1045\'b3 i Take Profit na poziomie 30 z\'b3." & _
              "\par \par " & _
              "Je\'bfeli cena wzro\f3\'9c\f0\lang1033 nie do 20,50 z\f2\lang1045\'b3, na gie\'b3d\'ea zostanie automatycznie wys\'b3ane zlecenie zakupu akcji (zlecenie PKC) a zlecenie IF OCO zostaje zamienione w zlecenie OCO. Nast\'eapnie, w przypadku, gdy cena osi\f3\'b9\f0\lang1033 gnie 30 z\f2\lang1045\'b3 program wy\f3\'9c\f0\lang1033 le zlecenie sprzeda\f2\lang1045\'bfy akcji (\f1 zlecenie \f0\lang1033 PKC\f2\lang1045 /PCR\f1  lub zlecenie z LIMITEM\f0\lang1033 ) realizuj\f3\lang1045\'b9\f0\lang1033 c zysk inwestora lub, je\f3\lang1045\'9c\f0\lang1033 li nie dojdzie do zak\f2\lang1045\'b3adanego poziomu 30 z\'b3, ale spadnie do poziomu 14,90 z\'b3, program zamknie pozycj\'ea (zlecenie PKC/PCR\f1  lub zlecenie z LIMITEM\f0\lang1033 ) ograniczaj\f3\lang1045\'b9\f0\lang1033 c straty inwestora." & _
              "\par  " & _
              "\pard\par \b UWAGA! Zlecenie mo\f2\lang1045\'bfe by\'e6 realizowane tylko w czasie dzia\'b3ania programu \f1 MiriZa\f0\lang1033 ." & _
              "\par  " & _
              "\pard\sa200\sl276\slmult1\b0\par }"

    Dim strDDA As String = "{\rtf1\ansi\ansicpg1250\deff0\deflang1045{\fonttbl{\f0\fnil\fcharset0 Arial;}{\f1\fnil\fcharset238{\*\fname Arial;}Arial CE;}} " & _
          "{\*\generator Msftedit 5.41.15.1515;}\viewkind4\uc1\pard\qc\lang1033\fs24 " & _
          " \b Zlecenie DDA (DO DYSPOZYCJI AUTOMATU)\par \pard\b0\par " & _
          "\lang1045\f1\tab\lang1033\f0 Zlecenie DDA umo\u380?liwia wys\u322?anie du\u380?ego zlecenia na rynek z podzia\u322?em na mniejsze pakiety, kt\'f3re wysy\u322?ane s\lang1045\f1\'b9\lang1033\f0  na rynek, co pewien okre\lang1045\f1\'9c\lang1033\f0 lony czas." & _
          "\par \par " & _
          "\ul\i Przyk\u322?ad:\lang1045\ulnone\i0\f1  \lang1033\f0 Inwestor sprzedaje 20 000 akcji sp\'f3\u322?ki XYZ. Jednak\u380?e nie chcia\u322?by, aby akcje by\u322?y sprzedawane pakietami po 1000. Wobec tego ustawia zlecenie DDA okre\lang1045\f1\'9c\lang1033\f0 laj\lang1045\f1\'b9\lang1033\f0 ca dat\u281? i godzin\u281? wys\u322?ania pierwszego pakietu oraz cen\u281?, po jakiej wystawione b\u281?d\lang1045\f1\'b9\lang1033\f0  akcj\u281?. Nast\u281?pnie okre\lang1045\f1\'9c\lang1033\f0 la, co jaki czas b\u281?d\lang1045\f1\'b9\lang1033\f0  kolejne pakiety wysy\u322?ane.\par \par " & _
          "\b UWAGA! Zlecenie mo\u380?e by\u263? realizowane tylko w czasie dzia\u322?ania programu \lang1045\f1 MiriZa\lang1033\f0 ." & _
          "\par \pard\sa200\sl276\slmult1\b0\par }"

    ''' <summary>
    ''' Help document for PKC orders, which execute at any price against the opposite side of the
    ''' book. In the example, five sell orders are resting, and a 100-share buy fills 50 at 15,30
    ''' (10 + 30 + 10) and the remaining 50 at 15,50 from the fourth entry. The numbered lines are
    ''' separate \par paragraphs, not an RTF list. Its third font, Calibri (f2), is selected only in
    ''' the last, empty paragraph.
    ''' </summary>
    Dim strPKC As String = "{\rtf1\ansi\ansicpg1250\deff0\deflang1045{\fonttbl{\f0\fnil\fcharset0 Arial;}{\f1\fnil\fcharset238{\*\fname Arial;}Arial CE;}{\f2\fnil\fcharset0 Calibri;}} " & _
             "{\*\generator Msftedit 5.41.21.2510;}\viewkind4\uc1\pard\qc\lang1033\fs24 " & _
             " \b\fs32 Zlecenie PKC (Po Ka\u380?dej Cenie)\par \pard\b0\fs24\par \pard\qj\lang1045\f1\tab\lang1033\f0 Zlecenie PKC (po ka\u380?dej cenie) jest zleceniem gie\u322?dowym o najwy\u380?szym priorytecie. W zleceniu tym nie okre\lang1045\f1\'9c\lang1033\f0 lamy ceny zakupu/sprzeda\u380?y akcji tylko ich ilo\lang1045\f1\'9c\lang1033\f0\u263?. Transakcja \lang1045\f1 realizowana jest po najlepszych kursach jakie si\'ea pojawiaj\'b9 z przeciwnej strony arkusza zlece\'f1 i mo\'bfe by\'e6 zrealizowane w kilku transakcjach po r\'f3\'bfnych cenach.\lang1033\f0\par " & _
             "\par " & _
             "\ul\i Przyk\u322?ad:\lang1045\ulnone\i0\f1  \lang1033\f0 Inwestor zamierza kupi\u263? 100 akcji sp\'f3\u322?ki XYZ po ka\u380?dej cenie. W systemie gie\u322?dowym oczekuj\lang1045\f1\'b9\lang1033\f0  kolejno zlecenia sprzeda\u380?y:\par " & _
             "1. 10 akcji XYZ po 15,30\par " & _
             "2. 30 akcji XYZ po 15,30\par " & _
             "3. 10 akcji XYZ po 15,30\par " & _
             "4. 50 akcji XYZ po 15,50\par " & _
             "5. 15 akcji XYZ po 15,50\par " & _
             "...\par " & _
             "Sk\u322?adaj\lang1045\f1\'b9\lang1033\f0 c w tym momencie zlecenie PKC zakupu akcji sp\'f3\u322?ki XYZ inwestor dokonuje zakupu:\par " & _
             "50 akcji po 15,30\par " & _
             "50 akcji po 15,50\par \par \lang1045\f1 " & _
             "W sytuacji, gdy nasze zlecenie PKC nie mo\'bfe by\'e6 w ca\'b3o\'9cci zrealizowane, w\'f3wczas niezrealizowana cz\'ea\'9c\'e6 b\'eadzie nadal oczekiwa\'b3a w arkuszu z limitem PKC.\lang1033\f0\par " & _
             "\pard\sa200\sl276\slmult1\qj\lang1045\f1 Zlecenie PKC mo\'bfe by\'e6 r\'f3wnie\'bf przyj\'eate do systemu, je\'bfeli nie ma \'bfadnego zlecenia oczekuj\'b9cego po drugiej stronie arkusza.\lang1033\f0\par " & _
             "\pard\sa200\sl276\slmult1\f2\fs22\par " & _
             "}"

    ''' <summary>
    ''' Help document for limit orders: a buy never fills above its limit and a sell never fills
    ''' below it. The example places a 100-share buy at 120 while the best offer is 123, so the
    ''' order waits in the book. The text also notes that the buy can fill below the limit when
    ''' cheaper offers are already resting.
    ''' </summary>
    Dim strLimit As String = "{\rtf1\ansi\ansicpg1250\deff0\deflang1045{\fonttbl{\f0\fnil\fcharset0 Arial;}{\f1\fnil\fcharset238{\*\fname Arial;}Arial CE;}} " & _
          "{\*\generator Msftedit 5.41.21.2509;}\viewkind4\uc1\pard\qc\lang1033\b\fs32 Zlecenie z LIMITEM ceny\par \pard\b0\fs24\par \lang1045\f1\tab\lang1033\f0 Zlecenia z limitem ceny s\lang1045\f1\'b9\lang1033\f0  jednym z najcz\u281?\lang1045\f1\'9c\lang1033\f0 ciej stosowanych typ\'f3w zlece\u324? gie\u322?dowych. W zleceniach tych okre\lang1045\f1\'9c\lang1033\f0 lamy limit ceny, po jakim jeste\lang1045\f1\'9c\lang1033\f0 my w stanie kupi\u263? lub sprzeda\u263? papiery. W zleceniu tego typu mamy pewno\lang1045\f1\'9c\lang1033\f0\u263?, \u380?e zakup nie zostanie wykonany po cenie wy\u380?szej ni\u380? ta okre\lang1045\f1\'9c\lang1033\f0 lona przy sk\u322?adaniu zlecenia, ani sprzeda\u380? nie b\u281?dzie po cenie ni\u380?szej ni\u380? wyznaczona." & _
          "\par \par " & _
          "\ul\i Przyk\u322?ad:\lang1045\ulnone\i0\f1  \lang1033\f0 Inwestor wystawia zlecenie zakupu 100 akcji sp\'f3\u322?ki XYZ po cenie 120 z\u322? za sztuk\u281?.\par \par " & _
          "Je\u380?eli w systemie gie\u322?dowym najlepsza oferta sprzeda\u380?y sp\'f3\u322?ki XYZ jest po cenie 123 z\u322? w\'f3wczas zlecenie oczekuje w systemie do momentu pojawienia si\u281? oferty sprzeda\u380?y po cenie 120 z\u322? lub ni\u380?szej. Je\u380?eli do momentu up\u322?ywu terminu wa\u380?no\lang1045\f1\'9c\lang1033\f0 ci zlecenia nie pojawi si\u281? \u380?adna oferta sprzeda\u380?y po cenie mniejszej b\lang1045\f1\'b9\lang1033\f0 d\lang1045\f1\'9f\lang1033\f0  r\'f3wnej 12 z\u322?, w\'f3wczas zlecenie nie zostanie zrealizowane." & _
          "\par \par " & _
          "Je\lang1045\f1\'9c\lang1033\f0 li podczas sk\u322?adania zlecenia zakupu akcji, w gie\u322?dowym arkuszu b\u281?d\lang1045\f1\'b9\lang1033\f0  oczekiwa\u322?y zlecenia sprzeda\u380?y akcji sp\'f3\u322?ki XYZ po cenie ni\u380?szej ni\u380? 120 z\u322? w\'f3wczas zakup odb\u281?dzie si\u281? w cenie ni\u380?szej ni\u380? ustalony limit." & _
          "\par \pard\sa200\sl276\slmult1\par } "

    ''' <summary>
    ''' Help document for stop loss orders, which carry an activation limit and then execute as PKC;
    ''' the example buys at 100 and activates at 90. strLimit and strStopLimit share its two-font
    ''' layout. Most text is in Arial with charset 0, and Arial CE with charset 238 is switched in
    ''' with \lang1045\f1 only for letters written as \'hh escapes.
    ''' </summary>
    Dim strStopLoss As String = "{\rtf1\ansi\ansicpg1250\deff0\deflang1045{\fonttbl{\f0\fnil\fcharset0 Arial;}{\f1\fnil\fcharset238{\*\fname Arial;}Arial CE;}} " & _
          "{\*\generator Msftedit 5.41.21.2509;}\viewkind4\uc1\pard\qc\lang1033\b\fs32 Zlecenie STOP LOSS\fs24\par \pard\b0\par \lang1045\f1\tab\lang1033\f0 Zlecenie STOP LOSS jest typem zlecenia z limitem aktywacji i jego zadaniem jest ochrona inwestora przed poniesieniem dotkliwych strat lub realizacj\u281? wypracowanego zysku w przypadku odwr\'f3cenia trendu. Sk\u322?adaj\lang1045\f1\'b9\lang1033\f0 c zlecenie STOP LOSS, konieczne jest podanie limit aktywacji zlecenia, natomiast realizacja nast\u281?puje po ka\u380?dej cenie (zlecenie PKC)." & _
          "\par \par " & _
          "\ul\i Przyk\u322?ad:\lang1045\ulnone\i0\f1  \lang1033\f0 Inwestor dokona\u322? zakupu 100 akcji sp\'f3\u322?ki XYZ po cenie 100 z\u322? za sztuk\u281?. Poziom, przy kt\'f3rym chce zamkn\lang1045\f1\'b9\lang1033\f0\u263? pozycj\u281?, aby unikn\lang1045\f1\'b9\lang1033\f0\u263? dalszych strat to 90 z\u322?. Wobec tego sk\u322?ada zlecenie obronne STOP LOSS z limitem aktywacji 90 z\u322?. Je\u380?eli cena akcji sp\'f3\u322?ki XYZ spadnie do 90 z\u322? w\'f3wczas nast\u281?puje sprzeda\u380? akcji po ka\u380?dej cenie (zlecenie PKC)." & _
          "\par \pard\sa200\sl276\slmult1\par }"

    ''' <summary>
    ''' Help document for stop limit orders, which differ from stop loss by closing at a chosen
    ''' price rather than at any price. Its example pairs an activation limit of 90,50 with a sell
    ''' limit of 90. The trigger therefore sits 0,50 above the lowest price the resulting sell order
    ''' will accept.
    ''' </summary>
    Dim strStopLimit As String = "{\rtf1\ansi\ansicpg1250\deff0\deflang1045{\fonttbl{\f0\fnil\fcharset0 Arial;}{\f1\fnil\fcharset238{\*\fname Arial;}Arial CE;}} " & _
          "{\*\generator Msftedit 5.41.21.2509;}\viewkind4\uc1\pard\qc\lang1033\b\fs32 Zlecenie STOP LIMIT\par \pard\b0\fs24\par \lang1045\f1\tab\lang1033\f0 Zlecenie Stop Limit jest zleceniem podobnym do zlecenia Stop Loss. R\'f3\u380?nica pomi\u281?dzy nimi polega na tym, \u380?e w zleceniu Stop Loss zamkni\u281?cie pozycji nast\u281?powa\u322?o po ka\u380?dej cenie, natomiast w zleceniu Stop Limit mo\u380?emy okre\lang1045\f1\'9c\lang1033\f0 li\u263? cen\u281? zamkni\u281?cia." & _
          "\par \par " & _
          "\ul\i Przyk\u322?ad:\lang1045\ulnone\i0\f1  \lang1033\f0 Inwestor dokona\u322? zakupu 100 akcji sp\'f3\u322?ki XYZ po cenie 100 z\u322? za sztuk\u281?. Strat\u281?, jak\lang1045\f1\'b9\lang1033\f0  jest w stanie zaakceptowa\u263? to 10 z\u322? na jednej akcji, ale nie ma zamiaru sprzedawa\u263? taniej ni\u380? 90 z\u322?. Wobec tego sk\u322?ada zlecenie STOP LIMIT z limitem aktywacji na poziomie 90,50 z\u322? i limitem sprzeda\u380?y 90 z\u322?. Je\u380?eli cena akcji spadnie do poziomu 90,50 z\u322?, w koszyku zlece\u324? pojawi si\u281? zlecenie sprzeda\u380?y akcji po 90 z\u322?. Je\lang1045\f1\'9c\lang1033\f0 li po przeciwnej stronie (w koszyku zlece\u324?) b\u281?dzie widnia\u322?a oferta kupna po cenie r\'f3wnej lub wy\u380?szej 90 z\u322?, w\'f3wczas akcje zostan\lang1045\f1\'b9\lang1033\f0  sprzedane (zgodnie z systemem sprzeda\u380?y na gie\u322?dzie)." & _
          "\par \pard\sa200\sl276\slmult1\par } "

    ''' <summary>
    ''' Help document for PCR (market price) orders. Such an order fills at once at the best
    ''' opposite price, is rejected when the opposite side is empty, and leaves any unfilled part as
    ''' a limit order at that price. In the example, a 100-share buy against 50 offered at 90 fills
    ''' 50 and leaves 50 waiting with a 90 limit. Unlike strPKC or strLimit, its default font f0 is
    ''' Arial CE with charset 238, so accented letters appear as \'hh escapes without any font
    ''' switch.
    ''' </summary>
    Dim strPCR As String = "{\rtf1\ansi\ansicpg1250\deff0\deflang1045{\fonttbl{\f0\fswiss\fprq2\fcharset238{\*\fname Arial;}Arial CE;}{\f1\fswiss\fprq2\fcharset238 Calibri;}{\f2\fnil\fcharset0 Calibri;}} " & _
          "{\*\generator Msftedit 5.41.21.2510;}\viewkind4\uc1\pard\qc\b\f0\fs32 Zlecenie PCR (Po Cenie Rynkowej)\par \pard\b0\fs24\par " & _
          "\tab Zlecenie PCR pozwala naby\'e6 akcje po najlepszej cenie aktualnie dost\'eapnej na rynku. Realizowane jest natychmiast po z\'b3o\'bfeniu, po najlepszej cenie, jak\'b9 mo\'bfna aktualnie uzyska\'e6 na rynku, czyli po cenie najlepszego zlecenia oczekuj\'b9cego w arkuszu po przeciwnej stronie." & _
          "\par Zlecenie PCR nie zostanie przyj\'eate przez system, je\'bfeli po przeciwnej stronie w arkuszu zlece\'f1 nie b\'eadzie \'bfadnego zlecenia przeciwstawnego.\par \par " & _
          "\ul\i Przyk\'b3ad:\ulnone\i0  Inwestor wystawia zlecenie zakupu 100 akcji sp\'f3\'b3ki XYZ po cenie rynkowej. " & _
          "\par Je\'bfeli w arkuszu zlece\'f1 widnieje zlecenie sprzeda\'bfy 150 akcji po 80 z\'b3, w\'f3wczas zlecenie zostaje zrealizowane w ca\'b3o\'9cci po 80 z\'b3." & _
          "\par Je\'bfeli w arkuszu zlece\'f1 widnieje zlecenie sprzeda\'bfy 50 akcji po 90 z\'b3, w\'f3wczas Inwestor nabywa 50 akcji po cenie 90 z\'b3, natomiast w koszyku pozostaje zlecenie kupna 50 akcji z limitem ceny 90 z\'b3." & _
          "\par \pard\sa200\sl276\slmult1\par " & _
          "\pard\nowidctlpar\sa200\sl276\slmult1\f1\fs22\par " & _
          "\pard\sa200\sl276\slmult1\lang1033\f2\par }"

    ''' <summary>
    ''' Help document for PCRO orders, which execute at the opening, closing, single or balancing
    ''' price. It has only one descriptive paragraph and no worked example. The text notes that an
    ''' unfilled part stays in the book as a limit order at the price of the last trade.
    ''' </summary>
    Dim strPCRO As String = "{\rtf1\ansi\ansicpg1250\deff0\deflang1045{\fonttbl{\f0\fnil\fcharset0 Arial;}{\f1\fnil\fcharset238{\*\fname Arial;}Arial CE;}} " & _
           "{\*\generator Msftedit 5.41.21.2509;}\viewkind4\uc1\pard\qc\lang1033\b\fs32 Zlecenie PCRO (Po Cenie Rynkowej na Otwarcie)\par \pard\b0\fs24\par \lang1045\f1\tab\lang1033\f0 Zlecenie PCRO realizowane jest po kursie otwarcia, zamkni\u281?cia, jednolitym i okre\lang1045\f1\'9c\lang1033\f0 lonym w wyniku r\'f3wnowa\u380?enia. Podobnie jak PCR nie musi by\u263? zrealizowane w ca\u322?o\lang1045\f1\'9c\lang1033\f0 ci, a niezrealizowana cz\u281?\lang1045\f1\'9c\lang1033\f0\u263? pozostaje w arkuszu jako zlecenie z limitem ceny r\'f3wnym kursowi, po jakim zosta\u322?a zrealizowana ostatnia transakcja (kurs otwarcia, zamkni\u281?cia, jednolity lub po r\'f3wnowa\u380?eniu). W fazie interwencji nie mo\u380?na zlecenia modyfikowa\u263?. " & _
           "\par \par " & _
           "\pard\sa200\sl276\slmult1\par } "

    ''' <summary>
    ''' Help document for PEG orders, whose limit follows the best limit on their own side of the
    ''' book up to an optional cap and loses priority each time it moves. The font table has a
    ''' single entry, Arial CE with charset 238, and \deftab708 sets the default tab width in twips.
    ''' The example shows the buy side at three points in time as hanging-indent lists built with
    ''' \fi-360\li720 and \tab. In those snapshots the PEG order joins at 19,50, moves to 20,00 when
    ''' a 20 bid arrives, and stays at 20 when a higher bid would pass its cap.
    ''' </summary>
    Dim strPEG As String = "{\rtf1\ansi\ansicpg1250\deff0\deflang1045\deflangfe1045\deftab708{\fonttbl{\f0\fswiss\fprq2\fcharset238{\*\fname Arial;}Arial CE;}} " & _
           "{\*\generator Msftedit 5.41.21.2510;}\viewkind4\uc1\pard\qc\b\f0\fs32 ZLECENIE PEG\par " & _
           "\pard\fi708\qj\b0\fs24\par " & _
           "Zlecenie PEG, jest to zlecenie z ruchomym limitem kupna/sprzeda\'bfy, pod\'b9\'bfaj\'b9cym za zmianami kursu referencyjnego. Kurs referencyjny stanowi limit najlepszego zlecenia po tej samej stronie arkusza co zlecenie PEG." & _
           "\par \par " & _
           "\pard\qj Gdy kurs akcji idzie w g\'f3r\'ea, i inwestorzy sk\'b3adaj\'b9 zlecenia z coraz wy\'bfszymi limitami kupna, automatycznie limit zlecenia PEG przesuwa si\'ea wraz z limitem zlecenia po najwy\'bfszej cenie. Dla zlece\'f1 kupna, kurs ten b\'eadzie si\'ea podnosi\'b3, a dla zlecenia sprzeda\'bfy obni\'bfa\'b3." & _
           "\par \par " & _
           "Podczas sk\'b3adania zlecenia PEG mo\'bfliwe jest ustalenie dodatkowego limitu, po przekroczeniu kt\'f3rego podstawowy limit zlecenia PEG przestaje by\'e6 automatycznie aktualizowany przez system. Dzi\'eaki temu, inwestor zabezpiecza si\'ea przed zawarciem zlecenia po kursie, kt\'f3ry jest zbyt wysoki (zlecenia kupna) lub zbyt niski (zlecenia sprzeda\'bfy). Je\'bfeli kurs referencyjny spadnie poni\'bfej (kupno) lub wzro\'9cnie powy\'bfej (sprzeda\'bf) wyznaczonego limitu, aktualizacja jest wznawiana przez system gie\'b3dowy." & _
           "\par \par " & _
           "Zlecenie PEG traci sw\'f3j priorytet za ka\'bfdym razem, kiedy jest limit jest aktualizowany." & _
           "\par \par " & _
           "\ul\i Przyk\'b3ad:\ulnone\i0  W arkuszu ofert kupna sp\'f3\'b3ki XYZ oczekuj\'b9 nast\'eapuj\'b9ce zlecenia:\par " & _
           "\pard\fi-360\li720\qj 1.\tab 50 akcji XYZ po 19,50 (LIMIT)\par " & _
           "2.\tab 10 akcji XYZ po 19,50 (LIMIT)\par " & _
           "3.\tab 15 akcji XYZ po 19,20 (LIMIT)\par " & _
           "\pard\li720\qj\par \pard\qj " & _
           "Inwestor sk\'b3ada zlecenie kupna 15 akcji sp\'f3\'b3ki XYZ jako zlecenie PEG z dodatkowym limitem na poziomie 20 z\'b3:\par " & _
           "\pard\fi-360\li720\qj 1.\tab 50 akcji XYZ po 19,50 (LIMIT)\par " & _
           "2.\tab 10 akcji XYZ po 19,50 (LIMIT)\par " & _
           "3.\tab 15 akcji XYZ po 19,50 (PEG)\par " & _
           "4.\tab 15 akcji XYZ po 19,20 (LIMIT)\par " & _
           "\pard\li720\qj\par \pard\qj " & _
           "W momencie, gdy pojawia si\'ea nowe zlecenie z limitem na poziomie 20 z\'b3, zlecenie PEG jest aktualizowane:\par " & _
           "\pard\fi-360\li720\qj 1.\tab 30 akcji XYZ po 20,00 (LIMIT)\par " & _
           "2.\tab 15 akcji XYZ po 20,00 (PEG)\par " & _
           "3.\tab 50 akcji XYZ po 19,50 (LIMIT)\par " & _
           "4.\tab 10 akcji XYZ po 19,50 (LIMIT)\par " & _
           "5.\tab 15 akcji XYZ po 19,20 (LIMIT)\par " & _
           "\pard\li720\qj\par \pard\qj " & _
           "Je\'bfeli w arkuszu zlece\'f1 pojawi\'b3o by si\'ea zlecenie kupna z limitem na poziomie np. 21,50 z\'b3, w\'f3wczas zlecenie PEG pozosta\'b3o by z limitem 20, gdy\'bf na tym poziomie, przy sk\'b3adaniu zlecenia PEG, zosta\'b3a okre\'9clona g\'f3rna granica ceny zakupu." & _
           "\par \par " & _
           "Gdy po przeciwnej stronie pojawi si\'ea zlecenie sprzeda\'bfy 45 akcji po 20 z\'b3, w\'f3wczas zlecenie PEG zostaje zrealizowane." & _
           "\par " & _
           "}"

    ''' <summary>
    ''' Opens the window for the given order type. InitializeComponent must run first, because
    ''' fShowHelp writes to rtfHelp, and that control is created by the designer code.
    ''' </summary>
    Friend Sub New(ByVal OrderType As clsOrder.enuOrderType)

        InitializeComponent()
        ' Fallback title, kept only when OrderType matches no branch in fShowHelp; every matched
        ' branch overwrites it.
        Me.Text = "Help"
        ' The document fields are already filled at this point, because Visual Basic runs field
        ' initializers before the constructor body.
        fShowHelp(OrderType)
    End Sub
    ''' <summary>
    ''' Maps an order type to a title and an RTF document and places both on the form. A later call
    ''' on an open window replaces the earlier topic, because assigning Rtf discards what the box
    ''' held. Setting Rtf parses the markup, so a malformed document string makes the RichTextBox
    ''' raise an exception instead of showing partial text.
    ''' </summary>
    Friend Sub fShowHelp(ByVal OrderType As clsOrder.enuOrderType)

        ' There is no Case Else, so an order type without a branch leaves both the title and the
        ' box as they were before the call.
        Select Case OrderType
            ' Each branch pairs one clsOrder.enuOrderType member with a clsTexts title and one
            ' document field. Adding a help topic therefore means adding a field above and a
            ' branch here.
            Case clsOrder.enuOrderType.TRAILING_STOP
                Me.Text = clsTexts._frmHelp_TrailingStop
                Me.rtfHelp.Rtf = strTrailingStop

            Case clsOrder.enuOrderType.OCO
                Me.Text = clsTexts._frmHelp_OCO
                Me.rtfHelp.Rtf = strOCO

            ' IF_OCO has its own document rather than reusing strOCO, because its text adds the
            ' activation step that opens the position before the OCO part applies.
            Case clsOrder.enuOrderType.IF_OCO
                Me.Text = clsTexts._frmHelp_IFOCO
                Me.rtfHelp.Rtf = strIF_OCO

            Case clsOrder.enuOrderType.DDA
                Me.Text = clsTexts._frmHelp_DDA
                Me.rtfHelp.Rtf = strDDA

            ' PKC and PCR use separate documents: PKC leaves an unfilled part waiting at a PKC
            ' limit, while PCR leaves it at the price of its first fill.
            Case clsOrder.enuOrderType.PKC
                Me.Text = clsTexts._frmHelp_PKC
                Me.rtfHelp.Rtf = strPKC

            Case clsOrder.enuOrderType.LIMIT
                Me.Text = clsTexts._frmHelp_LIMIT
                Me.rtfHelp.Rtf = strLimit

            Case clsOrder.enuOrderType.STOP_LOSS
                Me.Text = clsTexts._frmHelp_STOPLOSS
                Me.rtfHelp.Rtf = strStopLoss

            ' STOP_LIMIT and STOP_LOSS differ only in the closing price described, any price
            ' versus a chosen one, so each needs its own document.
            Case clsOrder.enuOrderType.STOP_LIMIT
                Me.Text = clsTexts._frmHelp_STOPLIMIT
                Me.rtfHelp.Rtf = strStopLimit

            Case clsOrder.enuOrderType.PCR
                Me.Text = clsTexts._frmHelp_PCR
                Me.rtfHelp.Rtf = strPCR

            ' The PCRO document is the only one without an example, so this branch shows just the
            ' descriptive paragraph.
            Case clsOrder.enuOrderType.PCRO
                Me.Text = clsTexts._frmHelp_PCRO
                Me.rtfHelp.Rtf = strPCRO

            ' PEG shows the longest document; the rich text box shows the several list snapshots
            ' together, and whether the user can scroll depends on rtfHelp's settings.
            Case clsOrder.enuOrderType.PEG
                Me.Text = clsTexts._frmHelp_PEG
                Me.rtfHelp.Rtf = strPEG

        End Select
    End Sub
End Class
