' Converts set-point bytes held in the shared array bytSollwert into displayed values and back,
' for the parameter selected by NmrSollwert. Each WertEingeben routine first takes the title from
' the parameter text and sets the range and SWText. Its WertAnzeigen partner then puts the current
' value into strSollIst, and the routine opens an input dialog. When bolFlag is true afterwards,
' it scales sinNeuesSoll back to raw byte(s) in DWert1 (and Dwert2), then either calls DatenSenden
' or, when ParamAusDatei is True, writes them into bytSollwert. Parameter addresses are four-digit
' hex strings, and subtracting AdrH times 256 turns one into an index into bytSollwert.
Partial Module Kennungen

    Public Sub WerteingebenE0(ByVal a As Integer)
        Dim strHinweis As String
        Dim strHex As String
        Dim SWMax As Integer 'Sollwert
        Dim SWBits As Integer
        Dim Byteber, ByteberN, ByteberP As Integer
        Dim sinByteber As Single
        Dim intStrich As Integer

        'Hinweistext
        '--------------------
        strHinweis = strParameterText(NmrSollwert)
        intStrich = strHinweis.IndexOf("-")
        ' IndexOf gives -1 when the text has no dash, and Remove(0, 0) then keeps the whole text;
        ' otherwise everything up to and including the first dash is dropped.
        If intStrich <> 0 Then strHinweis = strHinweis.Remove(0, intStrich + 1)
        TitelText = strHinweis
        '---------------------------------------------
        'Adresse holen
        strHex = ParaAdr(NmrSollwert)

        '-----------------------Soll_Max berechnen
        ' Without the Summierungsverstärkung branch below, the minimum is 0.
        sinSWmin = 0
        ' Only 017A and 019F are handled; each reads its scale word and its two limit bytes from
        ' its own offsets, and its mode bits from the byte at &H6F.
        If strHex = "017A" Then

            ' The scale word is stored high byte first, e.g. bytes 0 and 100 give SWMax 100.
            ' SWBits is 245 when the bit with value 4 in &H6F is clear and 196 (245 * 0.8) when it
            ' is set; it is the raw byte count that stands for SWMax.
            SWMax = bytSollwert(Val("&H74")) * 256 + bytSollwert(Val("&H75"))
            '----------------------- Bit7=0 --> gerade; Bit7=1 --> Lahm
            'Prop.Verst. + Sinf.
            If (bytSollwert(&H6F) And 4) = 0 Then SWBits = 245 Else SWBits = 245 * 0.8
            ' Mask 48 tests two bits: this branch runs unless both are set, and the next one runs
            ' if either is set, so with exactly one set (16 or 32) both run and both sinSWmax and
            ' sinSWmin are computed.
            If (bytSollwert(&H6F) And 48) < 48 Then
                'Endverstärkung
                ByteberP = 245 - bytSollwert(Val("&H76"))
                ByteberN = 245 - bytSollwert(Val("&H6C"))
                ' The maximum uses the smaller headroom of the two limit bytes below 245, e.g.
                ' bytes 45 and 20 give 200 and 225, so 200 is used.
                If ByteberP < ByteberN Then
                    sinByteber = ByteberP
                Else
                    sinByteber = ByteberN
                End If
                ' Below 255 the value keeps one decimal: SWMax 100, SWBits 245 and headroom 200
                ' give 100 / 245 * 200 * 10 = 816.3, stored in the Integer as 816, so sinSWmax is
                ' 81.6. From 255 on the result is rounded to a whole number.
                If SWMax < 255 Then
                    Byteber = SWMax / SWBits * sinByteber * 10
                    sinSWmax = Byteber / 10
                Else
                    Byteber = (SWMax / SWBits * sinByteber)
                    sinSWmax = Byteber
                End If
            End If
            If (bytSollwert(&H6F) And 48) Then
                'Summierungsverstärkung
                ByteberP = bytSollwert(Val("&H76")) '    'Schonhub  + Stellung
                ' Here the larger of the two raw limit bytes sets the minimum, scaled the same way
                ' as the maximum above.
                ByteberN = bytSollwert(Val("&H6C"))
                If ByteberP > ByteberN Then
                    sinByteber = ByteberP
                Else
                    sinByteber = ByteberN
                End If
                If SWMax < 255 Then
                    Byteber = SWMax / SWBits * sinByteber * 10
                    sinSWmin = Byteber / 10
                Else
                    Byteber = (SWMax / SWBits * sinByteber)
                    sinSWmin = Byteber
                End If
            End If
        End If
        ' Same calculation as for 017A, but with the scale word at &H42/&H43, limit bytes &H40 and
        ' &H41, the mode bit with value 8 and the two bits of mask 192.
        If strHex = "019F" Then

            SWMax = bytSollwert(Val("&H42")) * 256 + bytSollwert(Val("&H43"))

            '----------------------- Bit7=0 --> gerade; Bit7=1 --> Lahm
            ' Prop.Verst. + Sinf.
            If (bytSollwert(&H6F) And 8) = 0 Then SWBits = 245 Else SWBits = 245 * 0.8
            If (bytSollwert(&H6F) And 192) < 192 Then
                'Endverstärkung
                ByteberP = 245 - bytSollwert(Val("&H40"))
                ByteberN = 245 - bytSollwert(Val("&H41"))
                If ByteberP < ByteberN Then
                    sinByteber = ByteberP
                Else
                    sinByteber = ByteberN
                End If
                If SWMax < 255 Then
                    Byteber = SWMax / SWBits * sinByteber * 10
                    sinSWmax = Byteber / 10
                Else
                    Byteber = (SWMax / SWBits * sinByteber)
                    sinSWmax = Byteber
                End If
            End If
            If (bytSollwert(&H6F) And 192) Then
                'Summierungsverstärkung
                ByteberP = bytSollwert(Val("&H40"))
                ByteberN = bytSollwert(Val("&H41"))
                If ByteberP > ByteberN Then
                    sinByteber = ByteberP
                Else
                    sinByteber = ByteberN
                End If
                If SWMax < 255 Then
                    Byteber = SWMax / SWBits * sinByteber * 10
                    sinSWmin = Byteber / 10
                Else
                    Byteber = (SWMax / SWBits * sinByteber)
                    sinSWmin = Byteber
                End If
            End If
        End If
        ' sinSWmin starts at 0 above. sinSWmax is shared: when its branch is skipped, it keeps the
        ' value from the previous call.
        If sinSWmin < 0 Then sinSWmin = 0
        ' The computed range goes into the parameter tables, so SWText and later reads of ParaMin
        ' and ParaMax show it.
        ParaMin(NmrSollwert) = sinSWmin
        ParaMax(NmrSollwert) = sinSWmax
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' With an empty second argument WertAnzeigenE0 sets strSollIst to the current value before
        ' the dialog opens.
        WertAnzeigenE0(ParaAdr(NmrSollwert), "")

        If SWMax < 255 Then
            'grade Zahl im Bereich 0-250
            Dim f3 As New Form3
            f3.ShowDialog()
        Else
            'Hexzahl 
            HexByte = False
            Dim f5 As New Form5
            f5.ShowDialog()
        End If


        If bolFlag Then
            ' A zero scale word skips the write, which also keeps the divisions by SWMax below
            ' from running.
            If SWMax <> 0 Then
                'Adresse holen
                strHex = ParaAdr(NmrSollwert)
                ' Turns the absolute address into an index into bytSollwert; e.g. with AdrH "01",
                ' 017A gives &H7A = 122.
                EADR = CInt("&H" & strHex) - Val("&H" & AdrH) * 256
                '----------------------- Bit7=0 --> gerade; Bit7=1 --> Lahm
                If SWBits = 245 Then
                    'gerade
                    sinByteber = 245 / SWMax
                    sinByteber = sinByteber * sinNeuesSoll
                    ' Straight scaling is the inverse of WertAnzeigenE0: SWMax 100 and a new value
                    ' 40 give 245 / 100 * 40 = 98. A result below 1 or above 255 leaves the sub
                    ' without sending or storing anything.
                    If sinByteber < 1 Or sinByteber > 255 Then Exit Sub
                    Byteber = sinByteber
                Else
                    'Lahm
                    sinByteber = sinNeuesSoll * 196 / SWMax
                    ' Here 196 raw steps stand for SWMax: a new value 40 with SWMax 100 gives
                    ' 78.4, which becomes 78 when assigned to the Integer.
                    If sinByteber < 1 Or sinByteber > 255 Then Exit Sub
                    Byteber = sinByteber
                End If

                DWert1 = Byteber

                ' With ParamAusDatei False the byte in DWert1 goes to DatenSenden with the address
                ' string; otherwise it is stored only in bytSollwert.
                If ParamAusDatei = False Then
                    DatenSenden(1, strHex)
                Else
                    bytSollwert(EADR) = Byteber
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the stored byte of 017A or 019F in set-point units, using the inverse of the
    ''' conversion in WerteingebenE0; a non-empty B leaves strSollIst unchanged.
    ''' </summary>
    Public Sub WertAnzeigenE0(ByVal A As String, ByVal B As String)
        ' Sollwert anzeigen (1 Byte)
        Dim Byteber As Integer, ByteberN As Integer
        Dim SWBit As Byte
        Dim SWMax As Integer
        Dim sinSollIst As Single
        If B = "" Then
            ' For any other address SWBit and ByteberN stay 0, so the scale word comes from bytes
            ' 0 and 1 and the mask test always picks the 245 path.
            If A = "017A" Then SWBit = 4 : ByteberN = Val("&H74")
            If A = "019F" Then SWBit = 8 : ByteberN = Val("&H42")
            SWMax = bytSollwert(ByteberN) * 256 + bytSollwert(ByteberN + 1)

            Byteber = Val("&H" & A)
            ByteberN = Val("&H" & AdrH) * 256
            Byteber = Byteber - ByteberN
            ' Example: SWMax 100, mode bit clear and stored byte 98 give 100 / 245 * 98 = 40; with
            ' the bit set the divisor is 196.
            If (bytSollwert(&H6F) And SWBit) = 0 Then
                sinSollIst = SWMax / 245
                sinSollIst = sinSollIst * bytSollwert(Byteber)
            Else
                sinSollIst = (SWMax / 196) * bytSollwert(Byteber)
            End If

            ' Rounded to one decimal below 255 (40.04 becomes 40) and to a whole number from 255
            ' on, matching the range shown in WerteingebenE0.
            If SWMax < 255 Then
                ByteberN = sinSollIst * 10
                sinSollIst = ByteberN / 10
            Else
                ByteberN = sinSollIst
                sinSollIst = ByteberN
            End If
            strSollIst = sinSollIst
            Länge()
        End If

    End Sub

    ''' <summary>
    ''' Switches one bit in each of four output bytes. The low byte of the address (0101 to 0180)
    ''' names the bit, and RetFeA, RetFeV, RetFeS and RetFeI choose set (0) or clear (1) for the
    ''' first to fourth byte.
    ''' </summary>
    Public Sub WertEingebenE1(ByVal A As Integer)
        Dim str0, str2 As String
        Dim str4, str6 As String
        Dim strHinweis As String
        Dim intStrich As Integer
        Dim c As Byte
        Dim MaskeInv As Byte
        Dim strAdr0, strAdr2 As String
        Dim strAdr4, strAdr6 As String
        Dim strHex As String
        Dim AdrPA0, AdrPA1, AdrPA2, AdrPA3 As Byte
        '------------------------------------
        'Hinweistext
        strHinweis = strParameterText(NmrSollwert)
        intStrich = strHinweis.IndexOf("-")
        If intStrich <> 0 Then
            strHinweis = strHinweis.Remove(0, intStrich + 1)
            TitelText = strHinweis
        End If
        ' SWText uses text 125 when Datei contains A70-010 or A70-025, otherwise text 23.
        If Datei.IndexOf("A70-010") = -1 And Datei.IndexOf("A70-025") = -1 Then
            SWText = strtexte(23)
        Else
            SWText = strtexte(125)
        End If
        '------------------------------------------

        'Alte Werte in Bitfelder gliedern
        strHex = ParaAdr(NmrSollwert)
        ' strSollIst gets the current state of the chosen bit in all four bytes before Form8
        ' opens.
        WertAnzeigenE1(strHex)

        Dim f8 As New Form8
        f8.ShowDialog()

        '------------------------  Neuen Wert zeilenweise abspeichern
        If bolFlag Then
            strHex = ParaAdr(NmrSollwert)

            ' Each listed address has exactly one bit in its low byte, e.g. 0110 gives c = 16.
            If strHex = "0101" Then c = 1
            If strHex = "0102" Then c = 2
            If strHex = "0104" Then c = 4
            If strHex = "0108" Then c = 8
            If strHex = "0110" Then c = 16
            If strHex = "0120" Then c = 32
            If strHex = "0140" Then c = 64
            If strHex = "0180" Then c = 128

            ' MaskeInv is the mask that clears the chosen bit, e.g. c = 4 gives Not 4 = 251 (&HFB).
            ' An address not in the list above leaves c at 0, so MaskeInv is 255 and both Or and And
            ' leave every output byte unchanged.
            MaskeInv = Not c
            'Ausgangsadressen suchen
            strAdr0 = "60"
            strAdr2 = "62"
            strAdr4 = "64"
            strAdr6 = "66"
            ' Files of type .1KE or .2KE keep the four output bytes at &H80 to &H86 instead of
            ' &H60 to &H66.
            If Dateityp.IndexOf(".1KE") <> -1 Or Dateityp.IndexOf(".2KE") <> -1 Then
                strAdr0 = "80"
                strAdr2 = "82"
                strAdr4 = "84"
                strAdr6 = "86"
            End If
            ' All four bytes are read before any Select writes, so each update starts from the old
            ' value of its own byte.
            AdrPA0 = bytSollwert(Val("&H" & strAdr0))
            AdrPA1 = bytSollwert(Val("&H" & strAdr2))
            AdrPA2 = bytSollwert(Val("&H" & strAdr4))
            AdrPA3 = bytSollwert(Val("&H" & strAdr6))
            ' Adding 256 builds the send address, e.g. &H60 gives "160" and &H86 gives "186".
            str0 = Hex(Val("&H" & strAdr0) + 256)
            str2 = Hex(Val("&H" & strAdr2) + 256)
            str4 = Hex(Val("&H" & strAdr4) + 256)
            str6 = Hex(Val("&H" & strAdr6) + 256)
            ' Case 0 sets the bit and Case 1 clears it; any other value leaves the byte untouched
            ' and sends nothing.
            Select Case RetFeA
                Case 0
                    sinNeuesSoll = AdrPA0 Or c
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False Then
                        DatenSenden(1, str0)
                    Else
                        bytSollwert(Val("&H" & strAdr0)) = sinNeuesSoll
                    End If
                Case 1
                    sinNeuesSoll = AdrPA0 And MaskeInv
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False Then
                        DatenSenden(1, str0)
                    Else
                        bytSollwert(Val("&H" & strAdr0)) = sinNeuesSoll
                    End If
            End Select

            Select Case RetFeV
                Case 0
                    sinNeuesSoll = AdrPA1 Or c
                    DWert1 = sinNeuesSoll
                    ' Unlike the first byte, the second to fourth bytes are also written only into
                    ' bytSollwert, and not sent, while DatenFehler is 244.
                    If ParamAusDatei = False And DatenFehler <> 244 Then
                        DatenSenden(1, str2)
                    Else
                        bytSollwert(Val("&H" & strAdr2)) = sinNeuesSoll
                    End If
                Case 1
                    sinNeuesSoll = AdrPA1 And MaskeInv
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then
                        DatenSenden(1, str2)
                    Else
                        bytSollwert(Val("&H" & strAdr2)) = sinNeuesSoll
                    End If
            End Select
            Select Case RetFeS
                Case 0
                    sinNeuesSoll = AdrPA2 Or c
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then
                        DatenSenden(1, str4)
                    Else
                        bytSollwert(Val("&H" & strAdr4)) = sinNeuesSoll
                    End If
                Case 1
                    sinNeuesSoll = AdrPA2 And MaskeInv
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then
                        DatenSenden(1, str4)
                    Else
                        bytSollwert(Val("&H" & strAdr4)) = sinNeuesSoll
                    End If
            End Select
            Select Case RetFeI
                Case 0
                    sinNeuesSoll = AdrPA3 Or c
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then
                        DatenSenden(1, str6)
                    Else
                        bytSollwert(Val("&H" & strAdr6)) = sinNeuesSoll
                    End If
                Case 1
                    sinNeuesSoll = AdrPA3 And MaskeInv
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then
                        DatenSenden(1, str6)
                    Else
                        bytSollwert(Val("&H" & strAdr6)) = sinNeuesSoll
                    End If
            End Select
        End If


    End Sub

    ''' <summary>
    ''' Builds strSollIst from four texts joined by dashes, one per output byte, choosing the set or
    ''' the clear text by the chosen bit in that byte of bytSollwert.
    ''' </summary>
    Public Sub WertAnzeigenE1(ByVal a As String)

        Dim c As Integer
        Dim AdrPA0, AdrPA1, AdrPA2, AdrPA3 As Byte
        'Parallelausgänge
        '-----------------------
        strSollIst = ""
        AdrPA0 = bytSollwert(Val("&H60"))
        AdrPA1 = bytSollwert(Val("&H62"))
        AdrPA2 = bytSollwert(Val("&H64"))
        AdrPA3 = bytSollwert(Val("&H66"))
        If Dateityp.IndexOf(".1KE") <> -1 Or Dateityp.IndexOf(".2KE") <> -1 Then
            AdrPA0 = bytSollwert(Val("&H80"))
            AdrPA1 = bytSollwert(Val("&H82"))
            AdrPA2 = bytSollwert(Val("&H84"))
            AdrPA3 = bytSollwert(Val("&H86"))
        End If

        ' For an address not listed, c stays 0 and (x And 0) = 0 is true, so every byte shows its
        ' set text.
        If a = "0101" Then c = 1
        If a = "0102" Then c = 2
        If a = "0104" Then c = 4
        If a = "0108" Then c = 8
        If a = "0110" Then c = 16
        If a = "0120" Then c = 32
        If a = "0140" Then c = 64
        If a = "0180" Then c = 128

        'Feststellen ob Bit nun 0 oder 1
        If (AdrPA0 And c) = c Then
            strSollIst = strSollIst & strtexte(24) & "-"
        Else
            strSollIst = strSollIst & strtexte(25) & "-"
        End If
        If (AdrPA1 And c) = c Then
            strSollIst = strSollIst & strtexte(26) & "-"
        Else
            strSollIst = strSollIst & strtexte(27) & "-"
        End If
        If (AdrPA2 And c) = c Then
            strSollIst = strSollIst & strtexte(28) & "-"
        Else
            strSollIst = strSollIst & strtexte(29) & "-"
        End If
        If (AdrPA3 And c) = c Then
            strSollIst = strSollIst & strtexte(30)
        Else
            strSollIst = strSollIst & strtexte(31)
        End If
        Länge()
    End Sub

    ''' <summary>
    ''' Enters a 16-bit value scaled against a full-scale word Max, whose location depends on the
    ''' file type in Dateityp; for any other type Max stays 0.
    ''' </summary>
    Public Sub WerteingebenE2(ByVal a As Integer)
        'Ados
        Dim Max As Integer
        Dim strHinweis As String
        Dim intStrich As Integer

        'Adressen holen
        If Dateityp.IndexOf(".STW") <> -1 Then
            Max = bytSollwert(&H2C) * 256 + bytSollwert(&H2D)
        End If
        If Dateityp.IndexOf(".NAE") <> -1 Then
            Max = bytSollwert(&H3C) * 256 + bytSollwert(&H3D)
        End If
        If Dateityp.IndexOf(".1KE") <> -1 Then
            Max = bytSollwert(&H76) * 256 + bytSollwert(&H77)
        End If
        If Dateityp.IndexOf(".2KE") <> -1 Then
            Max = bytSollwert(&H76) * 256 + bytSollwert(&H77)
        End If

        'Hinweistext
        strHinweis = strParameterText(NmrSollwert)
        intStrich = strHinweis.IndexOf("-")
        If intStrich <> 0 Then
            strHinweis = strHinweis.Remove(0, intStrich + 1)
            TitelText = strHinweis
        End If

        'Max Wert Bereich
        sinSWmin = Val(ParaMin(NmrSollwert))
        ' Both range values come straight from the parameter tables, not from the stored bytes.
        sinSWmax = Val(ParaMax(NmrSollwert))

        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigenE2(ParaAdr(NmrSollwert), "")


        HexByte = False
        Dim f5 As New Form5
        f5.ShowDialog()

        'Sollwerte hoch und abspeichern
        If bolFlag Then
            strHinweis = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & strHinweis) - Val("&H" & AdrH) * 256


            ' Below program version 8, 360 display units span Max after an offset of 1. From 8 on
            ' the span is 450 when Max is 10000 and 418 otherwise. Example: version 8, Max 10000
            ' and new value 45 give 10000 * 45 / 450 = 1000.
            If Val(strProgrammVersion) < 8 Then
                sinNeuesSoll = sinNeuesSoll - 1
                sinNeuesSoll = Max * sinNeuesSoll / 360
            Else
                If Max = 10000 Then
                    sinNeuesSoll = Max * sinNeuesSoll / 450
                Else
                    sinNeuesSoll = Max * sinNeuesSoll / 418
                End If
            End If
            ' Assigning to the Integer rounds the result. The word is then split high byte first,
            ' so 1000 gives HighB 3 and LowB 232.
            Max = sinNeuesSoll

            HighB = Max \ 256
            LowB = Max - HighB * 256


            DWert1 = HighB
            Dwert2 = LowB

            ' Both bytes go out in one DatenSenden call with count 2, or into two neighbouring
            ' cells of bytSollwert.
            If ParamAusDatei = False Then
                DatenSenden(2, strHinweis)
            Else
                bytSollwert(EADR) = HighB
                bytSollwert(EADR + 1) = LowB
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inverse of WerteingebenE2: reads the raw word high byte first from bytSollwert, or parses B
    ''' as hex when B is given, and scales it to display units.
    ''' </summary>
    Public Sub WertAnzeigenE2(ByVal A As String, ByVal B As String)
        Dim Max, Max1 As Integer
        Dim wrd As Integer
        Dim Faktor As Single


        If Dateityp.IndexOf(".STW") <> -1 Then
            Max = bytSollwert(&H2C) * 256 + bytSollwert(&H2D)
        End If
        If Dateityp.IndexOf(".NAE") <> -1 Then
            Max = bytSollwert(&H3C) * 256 + bytSollwert(&H3D)
        End If
        If Dateityp.IndexOf(".1KE") <> -1 Then
            Max = bytSollwert(&H76) * 256 + bytSollwert(&H77)
        End If
        If Dateityp.IndexOf(".2KE") <> -1 Then
            Max = bytSollwert(&H76) * 256 + bytSollwert(&H77)
        End If


        If B = "" Then
            Max1 = Val("&H" & A)
            wrd = Val("&H" & AdrH) * 256
            wrd = Max1 - wrd
            Max1 = bytSollwert(wrd) * 256 + bytSollwert(wrd + 1)
        Else
            Max1 = Val("&H" & B)
        End If

        ' When Max is 0 Faktor stays 0, so 0 is shown and no division by zero happens. Example:
        ' raw 1000, Max 10000 and version 8 give 450 * 1000 / 10000 = 45; before version 8 the 1
        ' subtracted on entry is added back.
        If Max <> 0 Then
            If Val(strProgrammVersion) < 8 Then
                Faktor = 360 * Max1 / Max
                Faktor = Faktor + 1
            Else
                If Max = 10000 Then
                    Faktor = 450 * Max1 / Max
                Else
                    Faktor = 418 * Max1 / Max
                End If
            End If
        End If
        ' CLng rounds to a whole number before strSollIst takes it.
        strSollIst = CLng(Faktor)
        Länge()
    End Sub

    ''' <summary>
    ''' Enters a one-byte value on a linear scale of 0.1296 units per step above an offset of 2.55,
    ''' the inverse of WertAnzeigenE4.
    ''' </summary>
    Public Sub WertEingebenE4(ByVal A As Integer)
        'Ados
        Dim strHinweis As String
        Dim intStrich As Integer


        'Hinweistext
        strHinweis = strParameterText(NmrSollwert)
        intStrich = strHinweis.IndexOf("-")
        If intStrich <> 0 Then
            strHinweis = strHinweis.Remove(0, intStrich + 1)
            TitelText = strHinweis
        End If

        'Max Wert Bereich
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))

        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigenDB(ParaAdr(NmrSollwert), "")

        'sn=(Wo-sa)/k(78=1Volt)
        Dim f3 As New Form3
        f3.ShowDialog()
        If bolFlag Then
            'Sollwerte hoch und abspeichern
            strHinweis = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & strHinweis) - Val("&H" & AdrH) * 256
            ' Example: 15.51 gives (15.51 - 2.55) / 0.1296 = 100, which is sent or stored as the
            ' raw byte.
            sinNeuesSoll = ((sinNeuesSoll - 2.55) / 0.1296)

            DWert1 = sinNeuesSoll

            If ParamAusDatei = False Then
                DatenSenden(1, strHinweis)
            Else
                bytSollwert(EADR) = sinNeuesSoll
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows a raw byte, read from bytSollwert or parsed from B as hex, as byte * 0.1296 + 2.55
    ''' with one decimal.
    ''' </summary>
    Public Sub WertAnzeigenE4(ByVal a As String, ByVal B As String)
        'DB Wert anzeigen
        Dim word As Integer
        Dim Wert As Single
        Dim Byteber As Integer

        If B = "" Then
            Wert = Val("&H" & a)
            word = Val("&H" & AdrH) * 256
            word = Wert - word
            Wert = bytSollwert(word)
        Else
            'Direkteingabe
            Wert = Val("&H" & B)
        End If

        ' Scaling by 10, storing in the Integer and dividing by 10 rounds to one decimal: byte 100
        ' gives 15.51, then 155.1, 155 and 15.5.
        Wert = (Wert * 0.1296 + 2.55) * 10
        Byteber = Wert
        strSollIst = Byteber / 10
        Format1()
    End Sub

    ''' <summary>
    ''' Converts the hex byte in B to display units using the scale word at &amp;H42/&amp;H43, with
    ''' raw 49 as zero and 196 steps above it as full scale.
    ''' </summary>
    Public Sub WertAnzeigenF0(ByVal B As String)

        Dim intWert, Max As Integer
        Max = bytSollwert(&H42) * 256 + bytSollwert(&H43)
        Dim Wert As Single
        ' Example: B "F5" is 245, and minus 49 gives 196, so the result equals Max; values below
        ' 49 give negative results.
        Wert = Val("&H" & B) - 49
        Wert = Wert * Max / 196


        ' Assigning to the Integer rounds to a whole number.
        intWert = Wert

        strSollIst = intWert
        Länge()

    End Sub

End Module
