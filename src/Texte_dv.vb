''' <summary>
''' Fills the shared text tables (menu captions, message strings, the file dialog filter) in German
''' or English according to Sprache, and writes single device parameters whose change forces other
''' parameters to follow. A change enters through BitAnhängigkeit or SollAbhängigkeit, which compute
''' the partner values in bytSollwert, place them in DWert1 and Dwert2, and call DatenSenden with
''' the partner's hex address. DatenSenden stages a telegram in TelWert, shows Form9 modally, then
''' calls Quittung, which requests the value again and stores the returned bytes in bytSollwert.
''' Module-level variables carry data between these calls: DWert1 and Dwert2 must be set before
''' DatenSenden, and Quittung reuses the EADR, HighA and LowA values left by the DatenSenden call
''' that invoked it.
''' </summary>
Module Texte_dv

    ''' <summary>
    ''' Upper-casing writes back into Sprache, so any mix of case such as "english" matches the
    ''' upper-case literals below. A value other than DEUTSCH or ENGLISH leaves Version, StartText,
    ''' DateiKennung and every MenuText entry as they were. Both branches assign the same index set,
    ''' 1 to 32 and 37 to 42; indices 0 and 33 to 36 are not written here. The "&amp;" in each
    ''' caption marks the letter after it as the menu access key.
    ''' </summary>
    Public Sub MenüTexte()      ' Einsetzen der Menütexte in das Programm (deutsch / englisch)
        Dim datum As String
        datum = "30.03.06"
        Sprache = Sprache.ToUpper
        If Sprache = "DEUTSCH" Then
            ' vbCrLf splits Version and StartText into display lines. StartText begins with vbCrLf
            ' plus vbLf, so it starts with empty lines before the program name.
            Version = "Version 2S70WIN02.07 " & vbCrLf & "vom " & datum
            StartText = vbCrLf & vbLf & "ParaWin" & vbCrLf & "Parametrierprogramm" & vbCrLf & "für Sellaro Geräte"
            DateiKennung = "-DE"
            ' Assignments are not in index order. Only the index pairs a German caption with its
            ' English counterpart, so a new caption must use the same index in both branches.
            MenuText(1) = "&Einstellungen"
            MenuText(16) = "&Ident Nummer"
            MenuText(8) = "&Fertigungsnummer"
            MenuText(9) = "&Netz-/Sammelschienenspannung"
            MenuText(10) = "&Generatorspannung"
            MenuText(32) = "&Uhrzeit des Gerätes"
            MenuText(4) = "&Beenden"
            MenuText(2) = "&Parameter"
            MenuText(3) = "Parameter aus &Datei"
            MenuText(7) = "Parameter aus &Gerät"
            MenuText(30) = "&Funktionsgruppen"
            MenuText(6) = "&Schließen"
            ' Indices 5 and 15, 6 and 19, 39 and 41, and 40 and 42 get identical German captions.
            ' The English branch words 6 and 19 differently.
            MenuText(5) = "&Istwerte"
            MenuText(15) = "&Istwerte"
            MenuText(20) = "Spannungs&wächter"
            MenuText(17) = "&Eingänge"
            MenuText(18) = "&Ausgänge"
            MenuText(25) = "Sonsti&ges"
            MenuText(19) = "&Schließen"
            MenuText(11) = "&Datenausgabe"
            MenuText(12) = "&Parameterliste"
            MenuText(26) = "&Anschluss"
            MenuText(13) = "Para&meter speichern"
            MenuText(23) = "Parameter zum &Gerät"
            MenuText(21) = "&Optionen"
            MenuText(22) = "&Schnittstelle Gerät"
            MenuText(31) = "Verbinden über &Modem"
            MenuText(28) = "&Protokoll"
            MenuText(14) = "S&prache"
            MenuText(24) = "&Verzeichnis für Sollwerte"
            MenuText(27) = "&Werkseinstellung"
            MenuText(29) = "&Abgleich"
            MenuText(37) = "&Version"
            MenuText(38) = "&Manual Parametrierung"
            MenuText(39) = "Ausgabe zum &Drucker"
            MenuText(40) = "&Speichern in Datei"
            MenuText(41) = "Ausgabe zum &Drucker"
            MenuText(42) = "&Speichern in Datei"
        ElseIf Sprache = "ENGLISH" Then
            ' Reached only for an exact ENGLISH after upper-casing. This differs from Texte, which
            ' treats every non-ENGLISH value as German.
            Version = "Version 2S70WIN02.07 " & vbCrLf & "dated " & datum
            StartText = vbCrLf & vbLf & "ParaWin" & vbCrLf & "Programming of" & vbCrLf & "Sellaro Electronics"
            DateiKennung = "-EN"
            MenuText(1) = "&Settings"
            MenuText(16) = "&Ident Number"
            MenuText(8) = "&Factory Number"
            MenuText(9) = "&Mains-/Bus bar Voltage"
            MenuText(10) = "&Generator Voltage"
            MenuText(32) = "&Unit's Date/Time"
            MenuText(4) = "&End"
            MenuText(2) = "&Parameter"
            MenuText(3) = "Parameter from &File"
            MenuText(7) = "Parameter from &Unit"
            MenuText(30) = "&Function Groups"
            MenuText(6) = "&Close Parameter"
            MenuText(5) = "Actual &Values"
            MenuText(15) = "&Actual Values"
            MenuText(20) = "&Voltage Monitor"
            MenuText(17) = "&Inputs Signals"
            MenuText(18) = "&Outgoing Signal"
            MenuText(25) = "Other &Values"
            MenuText(19) = "&Close Actual Values"
            MenuText(11) = "Data &In/Out"
            MenuText(12) = "List of &Parameter"
            MenuText(26) = "List of &Connection"
            MenuText(13) = "&Store Parameter"
            MenuText(23) = "Parameter to &Unit"
            MenuText(21) = "&Options"
            MenuText(22) = "&COM Port"
            MenuText(31) = "Connect via &Modem"
            MenuText(28) = "&Protocol"
            MenuText(14) = "&Language"
            MenuText(24) = "&Directory of Parameter"
            MenuText(27) = "&Factory settings"
            MenuText(29) = "&Adjustment"
            MenuText(37) = "&Version"
            MenuText(38) = "&Manual Parameterisation"
            MenuText(39) = "&Print List"
            MenuText(40) = "&Store List"
            MenuText(41) = "&Print List"
            MenuText(42) = "&Store List"
        End If
    End Sub

    ''' <summary>
    ''' IdentSoll(0) to (4) get fixed literals, (8) to (10) get the current values of Customer,
    ''' Factory and Fertigung, and every other slot up to 20 is set to an empty string. Texte runs
    ''' last, so the message table follows whatever Sprache holds when CfgLaden is called.
    ''' </summary>
    Public Sub CfgLaden()    ' Standardwerte laden nur bei Deklaration oder falls aus 
        IdentSoll(0) = "4171"
        IdentSoll(1) = "SONNE"
        IdentSoll(2) = "BE8E"
        IdentSoll(3) = "10022"
        IdentSoll(4) = "0669"
        IdentSoll(5) = ""
        IdentSoll(6) = ""
        IdentSoll(7) = ""
        ' .NET strings are immutable, so assigning a new string to Customer, Factory or Fertigung
        ' later does not change the IdentSoll slots filled here.
        IdentSoll(8) = Customer
        IdentSoll(9) = Factory
        IdentSoll(10) = Fertigung
        IdentSoll(11) = ""
        IdentSoll(12) = ""
        IdentSoll(13) = ""
        IdentSoll(14) = ""
        IdentSoll(15) = ""
        IdentSoll(16) = ""
        IdentSoll(17) = ""
        IdentSoll(18) = ""
        IdentSoll(19) = ""
        IdentSoll(20) = ""
        Texte()
    End Sub

    Public Sub Texte()      ' Einsetzen der Texte in das Programm (deutsch / englisch)

        ' Only ENGLISH selects the English texts. Every other value, DEUTSCH or anything
        ' unrecognised, falls into the German branch. Unlike MenüTexte, strtexte is therefore
        ' filled on every call.
        Sprache = Sprache.ToUpper
        If Sprache <> "ENGLISH" Then
            ' Messages are picked by index, for example 41, 42, 45, 107, 108 and 129 in this
            ' module. Both branches must keep the same meaning at the same index. An index set in
            ' only one branch keeps whatever value it had after a language switch.
            strtexte(0) = ""
            ' strtexte(1) is built in the WinForms FileDialog.Filter format, with description and
            ' pattern alternating and separated by "|". It holds 23 pairs and ends with the "*.*"
            ' catch-all. Add a new device type as "|description|pattern" before the catch-all. A
            ' missing half breaks the alternation, and assigning such a string to a dialog's
            ' Filter raises ArgumentException.
            strtexte(1) = "KEA 101 (*.101)|*.101"
            strtexte(1) &= "|KEA 102 (*.102)|*.102"
            strtexte(1) &= "|KEA 111 (*.111)|*.111"
            strtexte(1) &= "|KEA 112 (*.111)|*.112"
            strtexte(1) &= "|KEA 071 - 083 (*.STW)|*.STW"
            strtexte(1) &= "|KEA 091 (*.1KE)|*.1KE"              ' 2S040DE/EN   nur 15 Zeile Beschriftung
            strtexte(1) &= "|KEA 092 (*.2KE)|*.2KE"
            strtexte(1) &= "|KEU 371 (*.MS3)|*.MS3"
            strtexte(1) &= "|KIW 041, Stromwächter (*.IW0)|*.IW0"
            strtexte(1) &= "|KIW 043, Stromwächter (*.IW#)|*.IW#"
            strtexte(1) &= "|KANI 9611 (*.ANI)|*.ANI"           ' Versionsserie: 9601
            strtexte(1) &= "|KDAK 9711 (*.711)|*.711"
            strtexte(1) &= "|KLRE, Lambda-1 Regler (*.LRE)|*.LRE" ' Versionsserie: 9605
            strtexte(1) &= "|KLRM, Lambdaregler, Magermotor (*.LRM)|*.LRM" ' Versionsserie: 9605
            strtexte(1) &= "|KMS 070 (*.810)|*.810"
            strtexte(1) &= "|KMS VDS (*.VDS)|*.VDS"
            strtexte(1) &= "|KMU, universeller Messertumformer (*.KMU)|*.KMU"
            strtexte(1) &= "|KNAE, Spannungswächter (*.NAE)|*.NAE"
            strtexte(1) &= "|KSY 041 (*.SY0)|*.SY0"
            strtexte(1) &= "|KWK1 MAN (*.WK1)|*.WK1"
            strtexte(1) &= "|KWK2 MAN (*.WK2)|*.WK2"
            strtexte(1) &= "|KWK2 MAN Magermotor (*.W2M)|*.W2M"
            strtexte(1) &= "|Alle Dateien (*.*)|*.*"
            strtexte(2) = "Fehler beim Öffnen der Datei"
            strtexte(3) = "3 x 100 Volt"
            strtexte(4) = "230 / 400 Volt"
            strtexte(5) = "3 x 400 Volt"
            strtexte(6) = "127 / 230 Volt"
            strtexte(7) = ""
            strtexte(8) = ""
            strtexte(9) = ""
            strtexte(10) = "Bitte Eingabe überprüfen!" & vbCrLf & "Die Eingabe ist ein Eckwert."
            strtexte(11) = "3 x 100 Volt"
            strtexte(12) = "230 / 400 Volt"
            strtexte(13) = "3 x 400 Volt"
            strtexte(14) = "127 / 230 Volt"
            strtexte(15) = ""
            strtexte(16) = ""
            strtexte(17) = ""
            strtexte(18) = "Gültige Eingabe: "
            strtexte(19) = "Netz-/Sammelschienenspannung"
            strtexte(20) = "Generatorspannung"
            ' The yes and no texts are padded to the same four-character width, "  Ja" and "Nein"
            ' here and " Yes" and "  No" in English.
            strtexte(21) = "  Ja"
            strtexte(22) = "Nein"
            ' The legend in strtexte(23) explains the one-letter codes in 24 to 31. Those codes
            ' abbreviate the words in 32 to 39 in the same order, for example 24 "A" with 32
            ' "Arbeitsstrom" here and 24 "M" with 32 "Make-contact" in English. Edit all three
            ' groups together within a branch.
            strtexte(23) = "Fehlerkodierung:" & vbCrLf & "A - Arbeitsstrom     R - Ruhestrom       " & vbCrLf & "V - verzögert        U - unverzögert     " & vbCrLf & "S - Abstellung       W - Warnung         " & vbCrLf & "I - Gen. bleibt ein  0- Gen. aus         "
            strtexte(24) = "A"
            strtexte(25) = "R"
            strtexte(26) = "V"
            strtexte(27) = "U"
            strtexte(28) = "S"
            strtexte(29) = "W"
            strtexte(30) = "I"
            strtexte(31) = "0"
            strtexte(32) = "Arbeitsstrom"
            strtexte(33) = "Ruhestrom"
            strtexte(34) = "verzögert"
            strtexte(35) = "unverzögert"
            strtexte(36) = "Abstellung"
            strtexte(37) = "Warnung"
            strtexte(38) = "Gen. bleibt ein"
            strtexte(39) = "Gen. aus"
            strtexte(40) = "Sie müssen erst Parameter aus" & vbCrLf & "einer Datei oder einem Gerät laden!"
            ' DatenSenden and Quittung show strtexte(41) for any failed exchange that has no more
            ' specific code.
            strtexte(41) = "Time Out bei Datentransfer"
            ' DatenSenden shows strtexte(42) when DatenFehler is 244.
            strtexte(42) = "Betriebsart muss OFF sein."
            strtexte(43) = "Geben Sie die Ident Nummer ein."
            strtexte(44) = "Schnittstelle zum Gerät"
            ' DatenSenden shows strtexte(45) when Ident is False after TestIdent.
            strtexte(45) = "Falsche Ident Nummer"
            strtexte(46) = "Checksumme falsch"
            strtexte(47) = "Änderung" & vbCrLf & "abbrechen"
            strtexte(48) = "Projekt: "
            strtexte(49) = "Bedienungsanleitung"
            strtexte(50) = "Datei ParaWin.CFG nicht gefunden"
            strtexte(51) = "Sollwerte speichern"
            strtexte(52) = "Keine Kennung"
            strtexte(53) = "Fehler in CFG-Datei"
            ' "Deutsch" and "English" are the same in both branches, so each language is offered
            ' under its own name whatever the current language is.
            strtexte(54) = "Sprache"  ' DIE Texte 
            strtexte(55) = "Deutsch"  ' DEUTSCH und
            strtexte(56) = "English"  ' ENGLISCH
            strtexte(57) = ""
            strtexte(58) = ""
            strtexte(59) = ""
            strtexte(60) = ""
            strtexte(61) = "Datei ist gespeichert am "
            strtexte(62) = "Datenverbindung hergestellt."
            strtexte(63) = "Abbruch"
            strtexte(64) = " Volt"
            strtexte(65) = "Ordner für Sollwerte"
            strtexte(66) = "Nennfrequenz"
            strtexte(67) = "Parameter werden geholt ..."
            strtexte(68) = "Parameter werden übertragen ..."
            strtexte(69) = "Schnittstelle wählen"
            strtexte(70) = "Schnittstelle belegt oder nicht verfügbar." & vbCrLf & "Schnittstelle über 'Optionen'  einstellen."
            strtexte(71) = "Kein Protokoll gefunden." & vbCrLf & "Überprüfen Sie die Schnittstelle und Datenverbindung." & vbCrLf & "Stellen Sie dann die Datenverbindung über 'Optionen' und 'Protokoll' her."
            strtexte(72) = "Keine Datenverbindung. Protokoll wird gesucht."
            strtexte(73) = "Prüfen Protokoll "
            strtexte(74) = "Sollwerte gehören nicht zu Analogwerten"
            strtexte(75) = "Nennbereich beachten, "
            strtexte(76) = "Analogkanal wählen"
            strtexte(77) = "Abgleichen"
            strtexte(78) = "Der Analogkanal ist für " & vbCrLf
            strtexte(79) = "Der Analogkanal ist nicht abgleichbar"
            strtexte(80) = "Neuen Abgleich übernehmen?"
            strtexte(81) = "60 °C simulieren und OK-Button."
            strtexte(82) = "20 °C simulieren und OK-Button."
            strtexte(83) = "120 °C simulieren und OK-Button."
            strtexte(84) = "Kleineres Signal simulieren und OK-Button."
            strtexte(85) = "Anzeige für diesen Punkt und OK-Button."
            strtexte(86) = "Größeres Signal simulieren und OK-Button."
            strtexte(87) = "Nullpunkt simulieren und OK-Button."
            strtexte(88) = "482 Ohm simulieren und OK-Button."
            strtexte(89) = "100°C simulieren und OK-Button."
            strtexte(90) = "300°C simulieren und OK-Button."
            strtexte(91) = "20°C simulieren und OK-Button."
            strtexte(92) = "80°C simulieren und OK-Button."
            strtexte(93) = "10°C simulieren und OK-Button."
            strtexte(94) = "Kanalnummer der Vergleichsmessstelle." & vbCrLf & "Keine Vergleichsmessstelle = Kanal 0."
            strtexte(95) = "Kanalnummer"
            strtexte(96) = "Erfasste Werte nicht korrekt."
            strtexte(97) = "Anzeige"
            strtexte(98) = "Soll ein Nullpunkt festgelegt werden?"
            strtexte(99) = "Wert multiplizieren mit:"
            strtexte(100) = "Wert dividieren durch:"
            strtexte(101) = "Wert, der subtrahiert wird:"
            ' The " _" line continuations only split the source. The displayed line breaks come
            ' from the embedded vbCrLf pieces.
            strtexte(102) = "                   Datenkoppler KLIF gefunden." & vbCrLf & "Falls kein Datenverkehr, überprüfen Sie die Einstellung des" & vbCrLf & _
                        "KLIF und die Datenverbindung zum Gerät. Drücken Sie die" & vbCrLf & _
                        "Reset-Taste des KLIF. Der KLIF sucht dann die Verbindung" & vbCrLf & _
                        "zum Gerät. Es müssen mindestens eine gelbe und die grüne" & vbCrLf & _
                        "LED leuchten."
            strtexte(103) = "Datenkoppler KLIF angeschlossen?"
            strtexte(104) = "ParaWin Datenverbindung"
            strtexte(105) = "Dieser Parameter erfordert eine Hardwareänderung."
            strtexte(106) = "Dieser Parameter ist durch den Bereich" & vbCrLf & " des Messwertumformers begrenzt."
            strtexte(107) = "Kontrollieren Sie die Werte des Frequenznormals."
            strtexte(108) = "Alle Abhängigen Schaltpunkte werden geändert." & vbCrLf & "Bitte etwas Geduld...."
            strtexte(109) = "Falsche Parameterdatei."
            strtexte(110) = "Unterschiedliche Programmversionen!" & vbCrLf & "Sollen Daten trotzdem übertragen werden?"
            strtexte(111) = "Zeile 1"
            strtexte(112) = "Zeile 2"
            strtexte(113) = "Bezeichnung"
            strtexte(114) = "Abgleich AD-Wandler"
            strtexte(115) = "Simulierte Werte zu klein." & vbCrLf & "Abgleich wird angebrochen."
            strtexte(116) = "Simulierte Werte zu groß." & vbCrLf & "Abgleich wird angebrochen."
            strtexte(117) = "Differenz zwischen Abgleichpunkten zu klein." & vbCrLf & " Abgleich wird angebrochen."
            strtexte(118) = "Auflegen"
            strtexte(119) = "Rufnummer"
            strtexte(120) = "Datum/Zeit des PC"
            strtexte(121) = "Datum/Zeit des Gerätes"
            strtexte(122) = "Datenverbindung gestört"
            strtexte(123) = "Sammelalarm II ein"
            strtexte(124) = "Sammelalarm II aus"
            ' strtexte(125) repeats the legend of strtexte(23), but its last line uses the
            ' Sammelalarm II on/off wording of entries 123 and 124 instead of the generator
            ' wording.
            strtexte(125) = "Fehlerkodierung:" & vbCrLf & "A - Arbeitsstrom        R - Ruhestrom       " & vbCrLf & _
                       "V - verzögert           U - unverzögert     " & vbCrLf & _
                       "S - Abstellung          W - Warnung         " & vbCrLf & _
                       "I - Sammelalarm II ein  0- Sammelalarm II aus "
            strtexte(126) = "Wert ausserhalb der Grenzen"
            strtexte(127) = "   Kanal "
            strtexte(128) = " Nicht möglich! "
            strtexte(129) = " Parametrierung nicht frei! "
            strtexte(130) = "Abgleich KEA 101 - K112"
            strtexte(131) = "Phasenlage"
            strtexte(132) = "Wert"
            strtexte(133) = "Minimum"
            strtexte(134) = "Maximum"
            strtexte(135) = "Min. Differenz"
            strtexte(136) = "Der Adobe Reader ist nicht installiert" & vbCrLf & "oder die Datei des Manuals wurde nicht gefunden."
            strtexte(137) = "Dieser Parameter ist geschützt."
            strtexte(138) = "Schalten Sie für ca. 30 Sekunden die " & vbCrLf & "Versorgungsspannung der Automatik aus" & vbCrLf & "(Resetfunktion), damit die Parameter " & vbCrLf & "übernommen werden."
            '2S088DE/EN    und Texte für 2S100DE/EN und 2S102DE/EN             
            strtexte(139) = "Funktion für CAN 0"
            strtexte(140) = "Bedientableau"
            strtexte(141) = "Reserviert"
            strtexte(142) = "Reserviert"
            strtexte(143) = "Reserviert"
            strtexte(144) = "Reserviert"
            strtexte(145) = "Reserviert"
            strtexte(146) = "Reserviert"
            strtexte(147) = "Deaktiviert"
            strtexte(148) = "Funktion für CAN 1"
            strtexte(149) = "Reserviert"
            strtexte(150) = "Reserviert"
            strtexte(151) = "Reserviert"
            strtexte(152) = "Reserviert"
            strtexte(153) = "CAN Interface"
            strtexte(154) = "Reserviert"
            strtexte(155) = "Service"
            strtexte(156) = "Deaktiviert"
            strtexte(157) = "Uhr stellen"

        ElseIf Sprache = "ENGLISH" Then
            ' Version 2S070, 2S078, 2S080,  und als Vorlage für Version 2S088
            strtexte(0) = ""
            ' The filter string repeats the German branch verbatim, descriptions included. A
            ' change to the filter list has to be made in both branches.
            strtexte(1) = "KEA 101 (*.101)|*.101"
            strtexte(1) &= "|KEA 102 (*.102)|*.102"
            strtexte(1) &= "|KEA 111 (*.111)|*.111"
            strtexte(1) &= "|KEA 112 (*.111)|*.112"
            strtexte(1) &= "|KEA 071 - 083 (*.STW)|*.STW"
            strtexte(1) &= "|KEA 091 (*.1KE)|*.1KE"  ' 2S040DE/EN nur 15Z. Beschriftung
            strtexte(1) &= "|KEA 092 (*.2KE)|*.2KE"
            strtexte(1) &= "|KEU 371 (*.MS3)|*.MS3"
            strtexte(1) &= "|KIW 041, Stromwächter (*.IW0)|*.IW0"
            strtexte(1) &= "|KIW 043, Stromwächter (*.IW#)|*.IW#"
            strtexte(1) &= "|KANI 9611 (*.ANI)|*.ANI"   ' Versionsserie: 9601
            strtexte(1) &= "|KDAK 9711 (*.711)|*.711"
            strtexte(1) &= "|KLRE, Lambda-1 Regler (*.LRE)|*.LRE" ' Versionsserie: 9605
            strtexte(1) &= "|KLRM, Lambdaregler, Magermotor (*.LRM)|*.LRM" ' Versionsserie: 9605
            strtexte(1) &= "|KMS 070 (*.810)|*.810"
            strtexte(1) &= "|KMS VDS (*.VDS)|*.VDS"
            strtexte(1) &= "|KMU, universeller Messertumformer (*.KMU)|*.KMU"
            strtexte(1) &= "|KNAE, Spannungswächter (*.NAE)|*.NAE"
            strtexte(1) &= "|KSY 041 (*.SY0)|*.SY0"
            strtexte(1) &= "|KWK1 MAN (*.WK1)|*.WK1"
            strtexte(1) &= "|KWK2 MAN (*.WK2)|*.WK2"
            strtexte(1) &= "|KWK2 MAN Magermotor (*.W2M)|*.W2M"
            strtexte(1) &= "|Alle Dateien (*.*)|*.*"
            strtexte(2) = "Error at File opening"
            strtexte(3) = "3 x 100 volts"
            strtexte(4) = "230 / 400 volts"
            strtexte(5) = "3 x 400 volts"
            strtexte(6) = "127 / 230 volts"
            strtexte(7) = ""
            strtexte(8) = ""
            strtexte(9) = ""
            strtexte(10) = "Check Input." & vbCrLf & "The desired Value is at the Limit."
            strtexte(11) = "3 x 100 volts"
            strtexte(12) = "230 / 400 volts"
            strtexte(13) = "3 x 400 volts"
            strtexte(14) = "127 / 230 volts"
            strtexte(15) = ""
            strtexte(16) = ""
            strtexte(17) = ""
            strtexte(18) = "Valid Input: "
            strtexte(19) = "Mains-/Bus bar Voltage"
            strtexte(20) = "Generator Voltage"
            strtexte(21) = " Yes"
            strtexte(22) = "  No"
            ' The English legend uses the letters M, B, D and U where German uses A, R, V and U.
            ' Codes 24 to 31 and words 32 to 39 below follow this English legend.
            strtexte(23) = "Encoding of Alarms:" & vbCrLf & "M - for Make-contact   B - for Break-contact" & vbCrLf & _
                           "D - delayed            U - undelayed " & vbCrLf & _
                           "S - Engine stops       W - warning alarm" & vbCrLf & _
                           "0 - Gen. CB. trips     I - CB. remains on"
            strtexte(24) = "M"
            strtexte(25) = "B"
            strtexte(26) = "D"
            strtexte(27) = "U"
            strtexte(28) = "S"
            strtexte(29) = "W"
            strtexte(30) = "I"
            strtexte(31) = "0"
            strtexte(32) = "Make-contact"
            strtexte(33) = "Break-contact"
            strtexte(34) = "delayed"
            strtexte(35) = "undelayed"
            strtexte(36) = "engine stops"
            strtexte(37) = "warning alarm"
            strtexte(38) = "Gen. CB. remains on"
            strtexte(39) = "Gen. CB. trips"
            strtexte(40) = "Load first Parameter from " & vbCrLf & "a File or a Unit!"
            strtexte(41) = "Time Out at Data Transfer"
            strtexte(42) = "Operation Mode must be 'OFF'."
            strtexte(43) = "Enter Ident Number."
            strtexte(44) = "COM Port to Unit"
            strtexte(45) = "Ident Number is wrong"
            strtexte(46) = "Check Sum is wrong"
            strtexte(47) = ""
            strtexte(48) = "Project: "
            strtexte(49) = "Operation Manual"
            strtexte(50) = "File ParaWin.CFG not found"
            strtexte(51) = "Store Parameter"
            strtexte(52) = "Error in Parameter Encoding"
            strtexte(53) = "Error in CFG-File"
            strtexte(54) = "Language"  ' DIE Texte     
            strtexte(55) = "Deutsch"  ' DEUTSCH und
            strtexte(56) = "English"  ' ENGLISCH
            strtexte(57) = ""
            strtexte(58) = ""
            strtexte(59) = ""
            strtexte(60) = ""
            strtexte(61) = "File was stored "
            strtexte(62) = "Data link successful"
            strtexte(63) = "Abort"
            strtexte(64) = " volts"
            strtexte(65) = "Directory of Parameter"
            strtexte(66) = "Rated Frequency"
            strtexte(67) = "Fetching Parameter ..."
            strtexte(68) = "Transmitting Parameter ..."
            strtexte(69) = "Select Com Port"
            strtexte(70) = "Com port is used or not available." & vbCrLf & "Select com port via menu 'Options' ."
            strtexte(71) = "Found no protocol." & vbCrLf & "Check the Comport and the data link." & vbCrLf & "Make the data link by menus 'Options' and 'Protocol'."
            strtexte(72) = "No data transfer. Searching for protocol."
            strtexte(73) = " Testing  protocol "
            strtexte(74) = "Parameter are not for this analogue values"
            strtexte(75) = "Observe rated rage, "
            strtexte(76) = "Select analogue channel"
            strtexte(77) = "Alignment"
            strtexte(78) = "This channel is for" & vbCrLf
            strtexte(79) = "This channel cannot be aligned."
            strtexte(80) = "Save new alignment?"
            strtexte(81) = "Simulate 60 °C, then OK-Button"
            strtexte(82) = "Simulate 20 °C, then OK-Button"
            strtexte(83) = "Simulate 120 °C, then OK-Button"
            strtexte(84) = "Simulate lower level, then OK-Button."
            strtexte(85) = "Reading for this level, then OK-Button."
            strtexte(86) = "Simulate upper level, then OK-Button."
            strtexte(87) = "Simulate level=zero, then OK-Button."
            strtexte(88) = "Simulate 482 ohms, then OK-Button."
            strtexte(89) = "Simulate 100°C, then OK-Button."
            strtexte(90) = "Simulate 300°C, then OK-Button."
            strtexte(91) = "Simulate 20°C, then OK-Button."
            strtexte(92) = "Simulate 80°C, then OK-Button."
            strtexte(93) = "Simulate 10°C, then OK-Button."
            strtexte(94) = "Channel with reference temperature." & vbCrLf & "No reference temperature  = channel 0."
            strtexte(95) = "Channel number"
            strtexte(96) = "Measured values false."
            strtexte(97) = "Reading"
            strtexte(98) = "Set a certain zero point?"
            strtexte(99) = "Multiply value by:"
            strtexte(100) = "Divide value by:"
            strtexte(101) = "Substrate from value:"
            strtexte(102) = "                           Found KLIF 0407." & vbCrLf & _
                    "If still no data transfer, check the setting of the data coupler KLIF." & vbCrLf & _
                    "Press the reset button. The KLIF then checks the data link until at least" & vbCrLf & _
                    "one yellow and the green LED light up."
            strtexte(103) = " KLIF 0407 used?"
            strtexte(104) = "ParaWin Data link"
            strtexte(105) = "This parameter needs a modification of the unit."
            strtexte(106) = "This parameter is limited by the range" & vbCrLf & " of the load transducer."
            strtexte(107) = "Check the setting of the frequency controller."
            strtexte(108) = "All corresponding limits will be calculated." & vbCrLf & "Please remain patient...."
            strtexte(109) = "Wrong parameter file."
            strtexte(110) = "Different unit versions!" & vbCrLf & "Send data in spite of it?"
            strtexte(111) = "Line 1"
            strtexte(112) = "Line 2"
            strtexte(113) = "Actual Text"
            strtexte(114) = "Adjustment of AD-Converter"
            strtexte(115) = "Simulated values to low." & vbCrLf & "Adjustment will be aborted."
            strtexte(116) = "Simulated values to high." & vbCrLf & "Adjustment will be aborted."
            strtexte(117) = "Difference between Low and High to small." & vbCrLf & " Adjustment will be aborted."
            strtexte(118) = "Cut Line"
            strtexte(119) = "Call Number"
            strtexte(120) = "Date/Time of PC"
            strtexte(121) = "Date/Time of Unit"
            strtexte(122) = "Data link faulty"
            strtexte(123) = "Common alarm II on"
            strtexte(124) = "Common alarm II off"
            strtexte(125) = "Encoding of Alarms:" & vbCrLf & "M - for Make-contact    B - for Break-contact" & vbCrLf & _
                        "D - delayed             U - undelayed " & vbCrLf & _
                        "S - Engine stops        W - warning alarm" & vbCrLf & _
                        "o - Common alarm II off I - Common alarm II on"
            strtexte(126) = "Value out of Limits"
            strtexte(127) = " Channel "
            strtexte(128) = " Not possible! "
            strtexte(129) = " Programming not allowed! "
            strtexte(130) = "Alignment of KEA 101 - KEA 112"
            strtexte(131) = "Phases"
            strtexte(132) = "Value"
            strtexte(133) = "Minimum"
            strtexte(134) = "Maximum"
            strtexte(135) = "Min. Difference"
            strtexte(136) = "The Adobe Reader is not installed" & vbCrLf & "or the file of the Manual was not found."
            strtexte(137) = "This parameter is protected."
            strtexte(138) = "Disconnect the supply of the control unit" & vbCrLf & "for about 30 seconds (Reset function) to let" & vbCrLf & "the parameters become true."
            '2S088DE/EN    und Texte für 2S100DE/EN und 2S102DE/EN             
            strtexte(139) = "Functions for CAN 0"
            strtexte(140) = "Remote operationg panel"
            strtexte(141) = "MDEC"
            strtexte(142) = "Common Control System"
            strtexte(143) = "Load demand"
            strtexte(144) = "Reserved"
            strtexte(145) = "Reserved"
            strtexte(146) = "Reserved"
            strtexte(147) = "Disabled"
            strtexte(148) = "Functions for CAN 1"
            strtexte(149) = "Speed governor"
            strtexte(150) = "Load charing"
            strtexte(151) = "IVECO"
            strtexte(152) = "J 1939"
            strtexte(153) = "CAN Interface"
            strtexte(154) = "Reserved"
            strtexte(155) = "Service"
            strtexte(156) = "Disabled"
            strtexte(157) = "Set clock"
        End If
    End Sub

    ''' <summary>
    ''' Writes anz bytes (1 or 2) to the device address given as a hex string. The data comes from
    ''' the module variables DWert1 and, for two bytes, Dwert2, which the caller sets first. The
    ''' order is: ident check, address split and range check, telegram staging, modal Form9, then
    ''' either an error message or Quittung. For an anz other than 1 or 2, nothing is sent after the
    ''' address check passes.
    ''' </summary>
    Public Sub DatenSenden(ByVal anz As Integer, ByVal source As String)    '  Daten senden an Datenkoppler
        Dim xFehler As Integer

        TestIdent()
        If Ident = False Then
            ' Style 48 + 0 is the exclamation icon with only an OK button. The method returns
            ' before any address or telegram variable is touched.
            MsgBox(strtexte(45), 48 + 0, "ParaWin")
            Exit Sub
        End If
        Dim DateiSenden As New Form9
        ' Example: source "012F" gives EADR 303, HighA 1 and LowA 47 (&H2F). These module
        ' variables keep their values after return, and Quittung reads them.
        EADR = CInt("&H" & source)
        HighA = EADR \ 256
        LowA = EADR - HighA * 256
        ' This check accepts only addresses 0 to &HFFFF. Anything larger gives HighA above 255,
        ' and any negative EADR makes HighA or LowA negative.
        If HighA > 255 Or HighA < 0 Or LowA >= 256 Or LowA < 0 Then
            MsgBox("Adress too low or too high.", MsgBoxStyle.Exclamation, "ParaWin")
            Exit Sub
        End If
        If anz = 1 Then
            ' Dwert2 is forced to 0 for a one-byte write. This lets the shared range check below
            ' pass whatever an earlier two-byte write left in it.
            Dwert2 = 0
            If DWert1 > 255 Or DWert1 < 0 Or Dwert2 >= 256 Or Dwert2 < 0 Then
                MsgBox("Data too low or too high.", MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End If
            xFehler = 0
            bolFlag = False
            ' Telegram layout: [0] slave address, [1] &H37, [2] the number of entries filled (7
            ' here, indices 0 to 6), [3] 4, [4] and [5] the high and low address bytes, [6] the
            ' data byte. Quittung uses the same layout with [3] set to 5.
            TelWert(0) = SlaveAdress
            TelWert(1) = &H37
            TelWert(2) = &H7
            TelWert(3) = 4
            TelWert(4) = HighA
            TelWert(5) = LowA
            TelWert(6) = DWert1
            ' Form9 is shown modally between staging TelWert and reading DatenFehler and
            ' TelWert(3), so the outcome is available only after the dialog closes. A form shown
            ' with ShowDialog is hidden, not disposed, when it closes, so Dispose is called
            ' explicitly.
            DateiSenden.ShowDialog()
            DateiSenden.Dispose()
            ' The error path is taken for a nonzero DatenFehler, or for a TelWert(3) of &HF0 or
            ' more even when DatenFehler is 0. Code 244 shows strtexte(42), 245 shows
            ' strtexte(129), and anything else shows the timeout text. Every case ends without
            ' Quittung, so bytSollwert keeps its old value. DatenFehler keeps the code, and
            ' BitAnhängigkeit and SollAbhängigkeit test it for 244 and 245 before each further
            ' send.
            If DatenFehler <> 0 Or TelWert(3) >= &HF0 Then 'DatenFehler = 2 - 10 bei ausgeschalteten Versorgungsspannung oder defektem Anschlusskabel
                If DatenFehler = 244 Then 'DatenFehler = 244 falsche Betriebsart
                    MsgBox(strtexte(42), MsgBoxStyle.Exclamation, "ParaWin")
                Else
                    If DatenFehler = 245 Then 'DatenFehler = 245 Parametrierung nicht frei
                        MsgBox(strtexte(129), MsgBoxStyle.Exclamation, "ParaWin")
                    Else
                        MsgBox(strtexte(41), MsgBoxStyle.Exclamation, "ParaWin")
                        Exit Sub
                    End If
                End If
            ElseIf DatenFehler = 244 Then 'DatenFehler = 244 falsche Betriebsart
                MsgBox(strtexte(42), MsgBoxStyle.Exclamation, "ParaWin")
            Else
                If DatenFehler = 245 Then 'DatenFehler = 245 Parametrierung nicht frei
                    MsgBox(strtexte(129), MsgBoxStyle.Exclamation, "ParaWin")
                Else
                    ' Only the success path reaches Quittung. Quittung reads the written byte back
                    ' and stores it in bytSollwert, using the EADR, HighA and LowA set above.
                    Quittung(1)
                End If
            End If
        ElseIf anz = 2 Then
            If DWert1 > 255 Or DWert1 < 0 Or Dwert2 >= 256 Or Dwert2 < 0 Then
                MsgBox("Data too low or too high.", MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End If
            xFehler = 0
            bolFlag = False
            TelWert(0) = SlaveAdress
            TelWert(1) = &H37
            ' Eight entries are filled here, indices 0 to 7, so TelWert(2) is 8.
            TelWert(2) = 8
            TelWert(3) = 4
            TelWert(4) = HighA
            TelWert(5) = LowA
            TelWert(6) = DWert1
            TelWert(7) = Dwert2
            DateiSenden.ShowDialog()
            DateiSenden.Dispose()
            If DatenFehler <> 0 Or TelWert(3) >= &HF0 Then 'DatenFehler = 2 - 10 bei ausgeschalteten Versorgungsspannung oder defektem Anschlusskabel
                If DatenFehler = 244 Then 'DatenFehler = 244 bei falscher Betriebsart
                    MsgBox(strtexte(42), MsgBoxStyle.Exclamation, "ParaWin")
                Else
                    If DatenFehler = 245 Then 'DatenFehler = 245 Parametrierung nicht frei
                        MsgBox(strtexte(129), MsgBoxStyle.Exclamation, "ParaWin")
                    Else
                        MsgBox(strtexte(41), MsgBoxStyle.Exclamation, "ParaWin")
                        Exit Sub
                    End If
                End If
            ElseIf DatenFehler = 244 Then 'DatenFehler = 244 bei falscher Betriebsart
                MsgBox(strtexte(42), MsgBoxStyle.Exclamation, "ParaWin")
            Else
                If DatenFehler = 245 Then 'DatenFehler = 245 Parametrierung nicht frei
                    MsgBox(strtexte(129), MsgBoxStyle.Exclamation, "ParaWin")
                Else
                    ' Quittung(2) reads both bytes back into bytSollwert in the same order they
                    ' were sent.
                    Quittung(2)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sends a read request (TelWert(3) = 5) for the address held in HighA and LowA. TelWert(6) is
    ''' 1 or 2 for the byte count, or 4 when KMU is True. After the dialog, the bytes in TelWert(4)
    ''' and TelWert(5) are stored at the matching bytSollwert index. EADR, HighA and LowA must come
    ''' from the DatenSenden call just made. For an a other than 1 or 2, only the delay below runs.
    ''' </summary>
    Public Sub Quittung(ByVal a As Integer)  ' Bestätigung, falls andere Parameter von einer erfolgten Änderung abhängen
        Dim frmStatus As New Form9
        Dim xFehler As Integer
        Dim Adr As Integer

        ' Thread.Sleep blocks the calling thread for 500 ms before either request. The test is on
        ' the text of Dateityp, independent of the KMU flag used below.
        If Dateityp.IndexOf("KMU") <> -1 Then 'KMU braucht nach dem Schreiben des Tabellenwertes eine Verzögerung bis zum Lesen Befehl
            System.Threading.Thread.Sleep(500)
        End If
        If a = 1 Then
            xFehler = 0
            bolFlag = False
            TelWert(0) = SlaveAdress
            TelWert(1) = &H37
            TelWert(2) = &H7
            TelWert(3) = 5
            TelWert(4) = HighA
            TelWert(5) = LowA
            TelWert(6) = 1
            ' With KMU True the request carries 4 instead of the byte count. How many bytes are
            ' stored below does not change.
            If KMU Then
                TelWert(6) = 4
            End If
            frmStatus.ShowDialog()
            frmStatus.Dispose()
            ' Unlike DatenSenden, this checks only DatenFehler and not TelWert(3). Any nonzero
            ' code, 244 and 245 included, shows the timeout text and leaves bytSollwert unchanged.
            If DatenFehler <> 0 Then 'DatenFehler = 2 - 10 bei ausgeschalteten Versorgungsspannung oder defektem Anschlusskabel
                MsgBox(strtexte(41), MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End If
            ' The index is the address minus the page AdrH × 256. Example: AdrH "01" and EADR
            ' &H12F (303) give 303 − 256 = 47, which is bytSollwert(&H2F). With AdrH "08", address
            ' 09CE would map to &H1CE, the index BitAnhängigkeit uses for that address.
            Adr = CInt("&H" & AdrH) * 256
            Adr = EADR - Adr
            bytSollwert(Adr) = TelWert(4)
        ElseIf a = 2 Then
            xFehler = 0
            bolFlag = False
            TelWert(0) = SlaveAdress
            TelWert(1) = &H37
            TelWert(2) = &H7
            TelWert(3) = 5
            TelWert(4) = HighA
            TelWert(5) = LowA
            TelWert(6) = 2
            If KMU Then
                TelWert(6) = 4
            End If
            frmStatus.ShowDialog()
            frmStatus.Dispose()
            If DatenFehler <> 0 Then 'DatenFehler = 2 - 10 bei ausgeschalteten Versorgungsspannung oder defektem Anschlusskabel
                MsgBox(strtexte(41), MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End If
            Adr = CInt("&H" & AdrH) * 256
            Adr = EADR - Adr
            ' The two bytes are stored high first, TelWert(4) at Adr and TelWert(5) at Adr + 1.
            ' This matches the DWert1/Dwert2 order of the write.
            bytSollwert(Adr) = TelWert(4)
            bytSollwert(Adr + 1) = TelWert(5)
        End If
    End Sub

    ''' <summary>
    ''' Keeps coupled bits consistent after the bit value bit changes in parameter Param (a hex
    ''' address). With a = 0, bit is an Or mask that sets the bit; with a = 1, it is an And mask
    ''' that clears it. Some cases compare bit to a value regardless of a. Each case updates the
    ''' partner byte in bytSollwert, copies it to DWert1 and calls DatenSenden. The send happens
    ''' only when ParamAusDatei is False, the last exchange did not leave 244 or 245 in DatenFehler,
    ''' and Ident is True. Otherwise only the local copy changes.
    ''' </summary>
    Public Sub BitAnhängigkeit(ByVal a As Integer, ByVal Param As String, ByVal bit As Byte)
        Dim beginn As String
        Dim eadresse As Integer

        If Dateityp.IndexOf(".STW") <> -1 Then

            ' These file-name cases only clear NmrSollwert and change no bytes. 251 (&HFB) and 247
            ' (&HF7) are the complement masks of 4 and 8, so both setting and clearing those two
            ' bits of 016F are covered.
            If Datei.IndexOf("A70-020") <> -1 _
            Or Datei.IndexOf("A70-022") <> -1 _
            Or Datei.IndexOf("A70-028") <> -1 _
            Or Datei.IndexOf("A70-029") <> -1 Then
                'Spannungswächterenabled nicht mehr Abstellung, aber Spannungswächter aktivieren
                'Param004, Param005
                If Param = "016F" And bit = 4 Then
                    NmrSollwert = 0
                    ' Werteliste neu anlegen
                End If
                'Param008, Param009
                If Param = "016F" And bit = 8 Then
                    NmrSollwert = 0
                End If
                'nur wenn alle Spannungswächter: U<,U<<,U>,U>> enabled (wegen Abstellung) dann U<<, U>> Abstellung wählbar
                'Param251, Param247 Setzen von U<< und U>>
                'automatischer Auftrag
                If Param = "016F" And bit = 251 Then
                    NmrSollwert = 0
                End If
                If Param = "016F" And bit = 247 Then
                    NmrSollwert = 0
                End If
            End If
            ' Param026, Param027    Setzen der Anzugsverzögerung, Parameter zeigen
            If a = 0 And Param = "0168" Then
                bytSollwert(&H2F) = bytSollwert(&H2F) Or bit
                DWert1 = bytSollwert(&H2F)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(1, "012F")
                End If
                NmrSollwert = 0
            End If
            ' Example: a = 1, mask &HFB and bytSollwert(&H68) = &H0C give &H08, which is written
            ' to 0168.
            If a = 1 And Param = "012F" Then
                bytSollwert(&H68) = bytSollwert(&H68) And bit
                DWert1 = bytSollwert(&H68)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(1, "0168")
                End If
                NmrSollwert = 0
            End If
            ' Param034,  FNenn für Abgleich in Hz        beim Codieren dieses Parameters muss eine Warnung auf dem Bildschirm erscheinen.
            If Param = "012E" And bit = 1 Then
                bytSollwert(&H2E) = bytSollwert(&H2E) And 253
                DWert1 = bytSollwert(&H2E)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(1, "012E")
                End If
                ' The warning depends on bit 7 (&H80) of the local byte after the change, whether
                ' or not it was sent.
                If (bytSollwert(&H2E) And &H80) <> 0 Then
                    MsgBox(strtexte(107), MsgBoxStyle.Exclamation, "ParaWin")
                End If
                NmrSollwert = 0
            ElseIf Param = "012E" And bit = 2 Then
                bytSollwert(&H2E) = bytSollwert(&H2E) And 254
                DWert1 = bytSollwert(&H2E)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(1, "012E")
                End If
                If (bytSollwert(&H2E) And &H80) <> 0 Then
                    MsgBox(strtexte(107), MsgBoxStyle.Exclamation, "ParaWin")
                End If
                NmrSollwert = 0
            Else
                ' 253 and 254 are the clear masks of values 2 and 1. Clearing either shows the
                ' warning every time, and no byte is written.
                If Param = "012E" And bit = 253 Or Param = "012E" And bit = 254 Then
                    MsgBox(strtexte(107), MsgBoxStyle.Exclamation, "ParaWin")
                End If
                If Param = "012E" And bit = 253 Then
                    NmrSollwert = 0
                End If
                If Param = "012E" And bit = 254 Then
                    NmrSollwert = 0
                End If
                ' d has bits 2 to 7 forced to 1, so only bits 0 and 1 of byte &H6F can clear the
                ' matching bits of &H5D. Example: &H6F = &H01 gives d = &HFD, and &H5D = &H03 then
                ' sends &H01. bytSollwert(&H5D) is not changed here; after a send, Quittung stores
                ' the device's reply there.
                If Param = "015D" Then
                    Dim d As Byte
                    d = bytSollwert(&H6F) Or &HFC '&HFC = NegativOut und Negativin werden nur geschrieben, wenn HiLoGain = 0  sonst Fehler
                    DWert1 = bytSollwert(&H5D) And d
                    If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                        DatenSenden(1, "015D")
                    End If
                End If
            End If
        End If

        If Dateityp.IndexOf(".NAE") <> -1 Then
            If Param = "013E" Then
                ' The .NAE case sends &H3E masked by &H7E, but its send condition does not test
                ' DatenFehler for 244 or 245. bytSollwert(&H3E) is left as it was.
                DWert1 = bytSollwert(&H7E) And bytSollwert(&H3E)
                If ParamAusDatei = False And Ident = True Then
                    DatenSenden(1, "013E")
                End If
            End If
        End If

        ' Here the same mirroring works on page offset &H800. 09ED pairs with 09CE (indices &H1ED
        ' and &H1CE), and 09EC pairs with 09CF (indices &H1EC and &H1CF). Setting propagates in
        ' one direction and clearing in the other, as with 0168 and 012F.
        If Dateityp.IndexOf(".101") <> -1 Or Dateityp.IndexOf(".102") <> -1 _
        Or Dateityp.IndexOf(".111") <> -1 Or Dateityp.IndexOf(".112") <> -1 Then
            'Param116, Anzugsverzögerung  (Versionen 2S040, 2S063???)
            If a = 0 And Param = "09ED" Then
                bytSollwert(&H1CE) = bytSollwert(&H1CE) Or bit
                DWert1 = bytSollwert(&H1CE)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(1, "09CE")
                End If
                NmrSollwert = 0
            End If
            If a = 1 And Param = "09CE" Then
                bytSollwert(&H1ED) = bytSollwert(&H1ED) And bit
                DWert1 = bytSollwert(&H1ED)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(1, "09ED")
                End If
                NmrSollwert = 0
            End If

            'Param116, Anzugsverzögerung  (Versionen 2S70  2S80)
            If a = 0 And Param = "09EC" Then
                bytSollwert(&H1CF) = bytSollwert(&H1CF) Or bit
                DWert1 = bytSollwert(&H1CF)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(1, "09CF")
                End If
                NmrSollwert = 0
            End If
            If a = 1 And Param = "09CF" Then
                bytSollwert(&H1EC) = bytSollwert(&H1EC) And bit
                DWert1 = bytSollwert(&H1EC)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(1, "09EC")
                End If
                NmrSollwert = 0
            End If

            'Param147, wird nur bei 2S70, 2S80 programmiert    siehe PSet.pcdefs 
            If Param = "0870" Then
                ' For 0870 only NmrSollwert is cleared, whatever a and bit are.
                NmrSollwert = 0
            End If
            'Param179, Anschluss SOT  (Versionen 2S040, 2S063)
            If a = 0 And Param = "09B3" And bit = 4 Then
                bytSollwert(&H1B3) = bytSollwert(&H1B3) And &HF7
                DWert1 = bytSollwert(&H1B3)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(1, "09B3")
                End If
                NmrSollwert = 0
            End If
            If a = 0 And Param = "09B3" And bit = 8 Then
                bytSollwert(&H1B3) = bytSollwert(&H1B3) And &HFB
                DWert1 = bytSollwert(&H1B3)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(1, "09B3")
                End If
                NmrSollwert = 0
            End If
            'Param179, Anschluss SOT  (Versionen 2S70  2S80)
            beginn = "09B3"
            ' &H9B3 − &H800 gives index &H1B3 (435), the same byte as the literal cases above.
            ' Setting value 16 forces value 2 on. Clearing value 2 (mask &HFD, a = 1) forces value
            ' 16 off (And &HEF).
            eadresse = CInt("&H" & beginn) - &H800
            If a = 0 And Param = beginn And bit = 16 Then
                bytSollwert(eadresse) = bytSollwert(eadresse) Or &H2
                DWert1 = bytSollwert(eadresse)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(1, beginn)
                End If
                NmrSollwert = 0
            End If
            If a = 1 And Param = beginn And bit = &HFD Then
                bytSollwert(eadresse) = bytSollwert(eadresse) And &HEF
                DWert1 = bytSollwert(eadresse)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(1, beginn)
                End If
                NmrSollwert = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Recomputes setpoints that depend on parameter Param (hex address) after it takes the value
    ''' Sollwert. For .STW files this means voltage-ratio conversion between two address groups, a
    ''' full rescale when 0156 changes, or just clearing NmrSollwert, and each such case returns at
    ''' once. Other paths handle over- and undervoltage checks for four file names, channel-use bits
    ''' for .1KE/.2KE, and a reload for .ANI. Results are sent through DatenSenden, or, when not
    ''' sending, written straight into bytSollwert with the high byte first.
    ''' </summary>
    Public Sub SollAbhängigkeit(ByVal Param As String, ByVal Sollwert As Integer)
        'Param020, Soll Uns
        'Param021, Param022, Sollwerte von Grenzwert 1, 2
        'Param024, Param025, Sollwerte von Grenzwert 1, 2

        'Für 2S070, 2S080, 2S088
        'Protokoll 1KE, Sollwerte von 0188 0189 018a 018b 018c 018d 018e 018f anpassen
        'entsprechend der Regeln des KEA 091,
        'Sachnummer A70_014 A70_014 A70_021, A70_027
        'Dateien *.1KE *.2KE

        'Protokoll ANI, Sollwerte von 0120 - 012F anpassen, siehe Stammdatei *.ANI
        Dim Ubus As Integer
        Dim Ugen As Integer
        Dim HSollbesonders As Integer
        Dim Soll As Single
        Dim Nmr As Integer
        Dim Param1 As String
        Dim i As Integer

        ' Nmr is the address as a number, for example "0193" gives 403. The decimal tests below
        ' stand for hex addresses: 403 to 409 are 0193 to 0199, 324 to 338 are 0144 to 0152, 342
        ' is 0156, 322 is 0142 and 340 is 0154.
        Nmr = CInt("&H" & Param)

        If Dateityp.IndexOf(".STW") <> -1 Then
            '2S070, 2S080, 2S088 Kontrolle
            'Param020, Soll Netzspannung,   Sollwerte von grenzwert1, 2
            Ugen = bytSollwert(&H2C) * 256 + bytSollwert(&H2D)
            Ubus = bytSollwert(&H56) * 256 + bytSollwert(&H57)
            If (Nmr = 403) Or (Nmr = 405) Or (Nmr = 407) Or (Nmr = 409) Then
                ' Example: Ubus 400, Ugen 100 and Sollwert 250 give Soll 1000, so HighB is 3 and
                ' LowB is 232, sent to Hex(403 − 115) = "120". Hex omits leading zeros, which
                ' CInt("&H" & ...) in DatenSenden accepts. CInt rounds halves to the nearest even
                ' number.
                Soll = (Ubus * Sollwert) / Ugen
                HSollbesonders = CInt(Soll)
                HighB = HSollbesonders \ 256
                LowB = HSollbesonders - HighB * 256
                DWert1 = HighB
                Dwert2 = LowB
                Param1 = Hex(Nmr - 115)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(2, Param1)
                Else
                    ' Without a send, EADR is computed here directly, which overwrites the shared
                    ' value. With AdrH "01", address &H120 gives index 32, and the pair is stored
                    ' there high byte first.
                    EADR = CInt("&H" & Param1) - (CInt("&H" & AdrH) * 256)
                    bytSollwert(EADR) = HighB
                    bytSollwert(EADR + 1) = LowB
                End If
                Exit Sub
            End If
            '2S070, 2S080, 2S088 Kontrolle
            'Param021, Param022, Sollwerte von Grenzwert 1, 2
            'Param024, Param025, Sollwerte von Grenzwert 1, 2
            If (Nmr >= 324) And (Nmr <= 338) Then
                ' This is the inverse ratio into addresses 0183 to 0191 (Nmr + 63). Example: Ugen
                ' 100, Ubus 400 and Sollwert 1000 give 250, so HighB is 0 and LowB is 250, sent to
                ' "183". Any result above 61440 (&HF000), or any negative result, becomes 61440.
                Soll = (Ugen * Sollwert) / Ubus
                HSollbesonders = CInt(Soll)
                If HSollbesonders > 61440 Or HSollbesonders < 0 Then
                    HSollbesonders = 61440
                End If
                HighB = HSollbesonders \ 256
                LowB = HSollbesonders - HighB * 256
                DWert1 = HighB
                Dwert2 = LowB
                Param1 = Hex(Nmr + 63)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(2, Param1)
                Else
                    EADR = CInt("&H" & Param1) - CInt("&H" & AdrH) * 256
                    bytSollwert(EADR) = HighB
                    bytSollwert(EADR + 1) = LowB
                End If
                Exit Sub
            End If
            '2S070, 2S080, 2S088 Übertragung        wenn u < 200000
            'Param038, Param039, Param067, Param068, Param070, Param071, Param072, Param073, Param074, Param075,
            'Param076, Param077, Param078, Param079, Param083, Param084, sowie der Skalen Param 01AB (43B-435), 01AC, 01AD und01AF 
            'Param115 und Param122 sind byteweise aufgebaut
            'und werden deshalb ohne Umrechnung übertragen
            'Param155 und Param157 sind Absolutwerte und werden deshalb umgerechnet übertragen   (gilt nicht mehr bei 2S80)

            If Nmr = 342 Then   ' als sehr gut wird die Übertragung bei dieser Variante angesehen, Fehlerquelle bei Berechnung
                'des max. gen. Stromes in Param 155 und Param156 bei 2S070, 2S080
                If Fnenn = 0 Then
                    MsgBox("Value 0156 is 0000", MsgBoxStyle.Exclamation, "ParaWin")
                    Exit Sub
                End If
                If ParamAusGerät = True Then
                    MsgBox(strtexte(108), MsgBoxStyle.Exclamation, "ParaWin")
                End If
                ' Bytes 32 to 35 (addresses 120 to 123) are scaled by Ubus / Fnenn. Example: 50 ×
                ' 400 / 200 = 100. CByte rounds and raises OverflowException above 255. After a
                ' send, Quittung's read-back updates bytSollwert(i) whenever the page AdrH is 01.
                For i = 32 To 35
                    DWert1 = CByte((bytSollwert(i) * Ubus) / Fnenn)
                    Param1 = Hex(i + 256)
                    If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                        DatenSenden(1, Param1)
                    Else
                        bytSollwert(i) = DWert1
                    End If
                Next
                ' Eight high-first words at 68 to 82 (addresses 144 to 152, the group handled by
                ' the 324 to 338 case) get the same scaling. The Double quotient is rounded on
                ' assignment to the Integer, then limited to 61440 as above.
                For i = 68 To 82 Step 2
                    HSollbesonders = (((bytSollwert(i) * 256 + bytSollwert(i + 1)) * Ubus) / Fnenn)
                    If HSollbesonders > 61440 Or HSollbesonders < 0 Then
                        HSollbesonders = 61440
                    End If
                    HighB = HSollbesonders \ 256
                    LowB = HSollbesonders - HighB * 256
                    DWert1 = HighB
                    Dwert2 = LowB
                    Param1 = Hex(i + 256)
                    If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                        DatenSenden(2, Param1)
                    Else
                        bytSollwert(i) = HighB
                        bytSollwert(i + 1) = LowB
                    End If
                Next
                ' Byte 155 is scaled by 4 × Ubus / Ugen and sent to address "17B". Without a send,
                ' it is stored back at index 155.
                DWert1 = CByte((bytSollwert(155) * 4 * Ubus) / Ugen)
                Param1 = Hex(379)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(1, Param1)
                Else
                    bytSollwert(155) = DWert1
                End If
                ' The word at indices 156 and 157 gets the same 4 × Ubus / Ugen factor and goes to
                ' address "17C", or back into those two indices. This word has no 61440 limit.
                HSollbesonders = (((bytSollwert(156) * 256 + bytSollwert(157)) * 4 * Ubus) / Ugen)
                HighB = HSollbesonders \ 256
                LowB = HSollbesonders - HighB * 256
                DWert1 = HighB
                Dwert2 = LowB
                Param1 = Hex(380)
                If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                    DatenSenden(2, Param1)
                Else
                    bytSollwert(156) = HighB
                    bytSollwert(157) = LowB
                End If
                NmrSollwert = 0
                ' This is the same bit-7 test on &H2E that BitAnhängigkeit uses before showing
                ' strtexte(107).
                If (bytSollwert(&H2E) And &H80) <> 0 Then ' oder ist relevant ?? 
                    MsgBox(strtexte(107), MsgBoxStyle.Exclamation, "ParaWin")
                End If
                Exit Sub
            End If
            ' For 0142 and 0154, .STW files only clear NmrSollwert and leave. Because of this
            ' early return, the 0142 test further down matters only for other file types.
            If Nmr = 322 Then   'bei WK1 Auftragsbezogen  
                NmrSollwert = 0
                Exit Sub
            End If
            If Nmr = 340 Then   'bei WK1 Auftragsbezogen 
                NmrSollwert = 0
                Exit Sub
            End If

        End If

        ' For .STW files this is reached only when none of the cases above returned. The 1KE/2KE
        ' and ANI branches are ElseIf parts of this If, so they run only when Datei matches none
        ' of these four names.
        If Datei.IndexOf("A70-020") <> -1 _
        Or Datei.IndexOf("A70-022") <> -1 _
        Or Datei.IndexOf("A70-028") <> -1 _
        Or Datei.IndexOf("A70-029") <> -1 Then
            ' Param 025, Soll Obergrenzwert
            If Param = "0174" Or Param = "0142" Then   '  hier wird der Auftrag ausgelöst und kann dann ausgeprüft werden
                NmrSollwert = 0
            End If
            ' For U> (0176) the partner byte is &H7A (address 017A), governed by bit 16 of &H6F.
            ' With the bit clear, &H7A is reset when its sum with Sollwert exceeds 245. Example:
            ' 20 + 230 = 250, so 0 is written. With the bit set, &H7A is reset when it is below
            ' Sollwert. The two bit tests exclude each other, so at most one reset happens.
            If Param = "0176" Then    ' U>
                If (bytSollwert(&H6F) And 16) = 0 Then
                    If (bytSollwert(&H7A) + Sollwert) > 245 Then
                        bytSollwert(&H7A) = 0
                        DWert1 = bytSollwert(&H7A)
                        If ParamAusDatei = False And DatenFehler <> 245 And DatenFehler <> 244 And Ident = True Then
                            DatenSenden(1, "017A")
                        End If
                        NmrSollwert = 0
                    End If
                End If
                If (bytSollwert(&H6F) And 16) = 16 Then
                    If bytSollwert(&H7A) < Sollwert Then
                        bytSollwert(&H7A) = 0
                        DWert1 = bytSollwert(&H7A)
                        If ParamAusDatei = False And DatenFehler <> 245 And DatenFehler <> 244 And Ident = True Then
                            DatenSenden(1, "017A")
                        End If
                        NmrSollwert = 0
                    End If
                End If
            ElseIf Param = "016C" Then    ' U>> 
                ' For U>> (016C) the same rule applies to &H7A, governed by bit 32 of &H6F.
                If (bytSollwert(&H6F) And 32) = 0 Then
                    If (bytSollwert(&H7A) + Sollwert) > 245 Then
                        bytSollwert(&H7A) = 0
                        DWert1 = bytSollwert(&H7A)
                        If ParamAusDatei = False And DatenFehler <> 245 And DatenFehler <> 244 And Ident = True Then
                            DatenSenden(1, "017A")
                        End If
                        NmrSollwert = 0
                    End If
                End If
                If (bytSollwert(&H6F) And 32) = 32 Then
                    If bytSollwert(&H7A) < Sollwert Then
                        bytSollwert(&H7A) = 0
                        DWert1 = bytSollwert(&H7A)
                        If ParamAusDatei = False And DatenFehler <> 245 And DatenFehler <> 244 And Ident = True Then
                            DatenSenden(1, "017A")
                        End If
                        NmrSollwert = 0
                    End If
                End If
            ElseIf Param = "0140" Then    ' U<
                ' For U< (0140) the partner byte is &H9F (address 019F), governed by bit 64 of
                ' &H6F, with the same 245-sum and less-than rules.
                If (bytSollwert(&H6F) And 64) = 0 Then
                    If (bytSollwert(&H9F) + Sollwert) > 245 Then
                        bytSollwert(&H9F) = 0
                        DWert1 = bytSollwert(&H9F)
                        If ParamAusDatei = False And DatenFehler <> 245 And DatenFehler <> 244 And Ident = True Then
                            DatenSenden(1, "019F")
                        End If
                        NmrSollwert = 0
                    End If
                End If
                If (bytSollwert(&H6F) And 64) = 64 Then
                    If bytSollwert(&H9F) < Sollwert Then
                        bytSollwert(&H9F) = 0
                        DWert1 = bytSollwert(&H9F)
                        If ParamAusDatei = False And DatenFehler <> 245 And DatenFehler <> 244 And Ident = True Then
                            DatenSenden(1, "019F")
                        End If
                        NmrSollwert = 0
                    End If
                End If
            ElseIf Param = "0141" Then    ' U<<
                ' For U<< (0141) the rule works on &H9F, governed by bit &H80 of &H6F.
                If (bytSollwert(&H6F) And &H80) = 0 Then
                    If (bytSollwert(&H9F) + Sollwert) > 245 Then
                        bytSollwert(&H9F) = 0
                        DWert1 = bytSollwert(&H9F)
                        If ParamAusDatei = False And DatenFehler <> 245 And DatenFehler <> 244 And Ident = True Then
                            DatenSenden(1, "019F")
                        End If
                        NmrSollwert = 0
                    End If
                End If
                If ((bytSollwert(&H6F) And &H80) = &H80) Then
                    If (bytSollwert(&H9F) < Sollwert) Then
                        bytSollwert(&H9F) = 0
                        DWert1 = bytSollwert(&H9F)
                        If ParamAusDatei = False And DatenFehler <> 245 And DatenFehler <> 244 And Ident = True Then
                            DatenSenden(1, "019F")
                        End If
                        NmrSollwert = 0
                    End If
                End If
            End If

        'für 1KE und 2KE  Übertragung zum Analogkanal wenn Analogkanal nicht frei
        ElseIf (Dateityp.IndexOf(".1KE") <> -1 Or Dateityp.IndexOf(".2KE") <> -1) AndAlso Sollwert > 0 Then
            ' Runs only for a Sollwert above 0; AndAlso skips the Dateityp test result otherwise.
            ' Each address 0188 to 018F sets one bit of &H7F, and the bits do not follow address
            ' order: 0188 sets 1, 0189 sets 2, 018C sets 4, 018D sets 8, 018A sets 16, 018B sets
            ' 32, 018E sets 64 and 018F sets 128. Bits are only ever set here. Any other Param
            ' leaves without clearing NmrSollwert.
            If Param = "0188" Then
                bytSollwert(&H7F) = bytSollwert(&H7F) Or 1
            ElseIf Param = "0189" Then
                bytSollwert(&H7F) = bytSollwert(&H7F) Or 2
            ElseIf Param = "018A" Then
                bytSollwert(&H7F) = bytSollwert(&H7F) Or 16
            ElseIf Param = "018B" Then
                bytSollwert(&H7F) = bytSollwert(&H7F) Or 32
            ElseIf Param = "018C" Then
                bytSollwert(&H7F) = bytSollwert(&H7F) Or 4
            ElseIf Param = "018D" Then
                bytSollwert(&H7F) = bytSollwert(&H7F) Or 8
            ElseIf Param = "018E" Then
                bytSollwert(&H7F) = bytSollwert(&H7F) Or 64
            ElseIf Param = "018F" Then
                bytSollwert(&H7F) = bytSollwert(&H7F) Or 128
            Else
                Exit Sub
            End If
            ' The whole byte goes to 017F. The local copy is already updated, and after a send
            ' Quittung overwrites it with the device's reply.
            DWert1 = bytSollwert(&H7F)
            If ParamAusDatei = False And DatenFehler <> 244 And DatenFehler <> 245 And Ident = True Then
                DatenSenden(1, "017F")
            End If
            NmrSollwert = 0
        ElseIf Dateityp.IndexOf(".ANI") <> -1 AndAlso (CInt("&H" & Param) >= &H120 And CInt("&H" & Param) <= &H12F) Then
            KonDateiLaden()
            NmrSollwert = 0
        End If

    End Sub

End Module
