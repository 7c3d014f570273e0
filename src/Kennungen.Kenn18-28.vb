' Each entry routine here takes the parameter selected by NmrSollwert, sets the shared title,
' range and text globals from the parameter tables, and calls its display partner to render the
' current value from the bytSollwert image into strSollIst. It then opens a modal dialog. If
' bolFlag comes back True, it turns the dialog result (sinNeuesSoll, FTxt or the RetFe flags) into
' bytes at an offset found by subtracting AdrH * 256 from the parameter's hex address. When
' ParamAusDatei is False those bytes go to DatenSenden through DWert1/Dwert2; otherwise they are
' written straight into bytSollwert. All state passes through module-level globals, so each
' display call must come before its dialog is shown.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module Kennungen

    ''' <summary>
    ''' Edits a signed value with three decimals, stored as a 16-bit big-endian word (high byte
    ''' first).
    ''' </summary>
    Public Sub Werteingeben18(ByVal a As Integer)

        Dim S As Integer
        Dim f18 As Komma3
        Dim SD As String

        ' The title is the parameter text after its first "-": "12-Sollwert" gives IndexOf 2 and
        ' Remove(0, 3) leaves "Sollwert". With no dash, IndexOf is -1 and Remove(0, 0) keeps the
        ' whole text. A dash at position 0 leaves TitelText unchanged.
        SD = strParameterText(NmrSollwert)
        S = SD.IndexOf("-")
        If S <> 0 Then
            SD = SD.Remove(0, S + 1)
            TitelText = SD
        End If

        ' For "S1" the range comes from bits of the byte at &H1B3. Bit &H4 selects -5..+5 V and is
        ' tested first. Bit &H8 selects 0..+10 V. If neither bit is set, control falls through and
        ' Val("S1") yields 0 for the minimum.
        If ParaMin(NmrSollwert) = "S1" Then
            If (bytSollwert(&H1B3) And &H4) <> 0 Then
                sinSWmin = -5.0#
                sinSWmax = 5.0#
                SWText = strtexte(18) & "-5 Volt bis +5 Volt"
                GoTo sp18
            End If
            If (bytSollwert(&H1B3) And &H8) <> 0 Then
                sinSWmin = 0.0#
                sinSWmax = 10.0#
                SWText = strtexte(18) & "0 Volt bis +10 Volt"
                GoTo sp18
            End If
        End If

        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
sp18:
        ' The current word is rendered before the dialog opens, so the dialog can show it.
        WertAnzeigen18(ParaAdr(NmrSollwert), "")

        f18 = New Komma3()
        ' HexByte False asks the dialog for decimal entry; Werteingeben28 sets it True instead.
        HexByte = False
        f18.ShowDialog()
        If bolFlag = True Then
            SD = ParaAdr(NmrSollwert)

            ' EADR is the index into bytSollwert. For example, address "0812" with AdrH "08" gives
            ' &H812 - &H800 = 18.
            EADR = Math.Round(CInt("&H" & SD) - (Val("&H" & AdrH) * 256))
            ' The value is scaled by 1000 and stored in two's complement. For example, -1.5 gives
            ' -1500, then 64036, which splits into HighB 250 and LowB 36.
            S = Math.Round((sinNeuesSoll * 1000))
            If S < 0 Then S += 65536 ' für negative Werte
            HighB = S \ 256
            LowB = S - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            ' Online, the two bytes in DWert1/Dwert2 go to DatenSenden with count 2 and the hex
            ' address. When parameters come from a file, only the local image changes.
            If ParamAusDatei = False Then
                DatenSenden(2, SD)
            Else
                bytSollwert(EADR) = HighB
                bytSollwert(EADR + 1) = LowB
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the high byte at the offset and the low byte after it, unless B already holds the word
    ''' as hex. The word is read as signed and divided by 1000. For example, bytes 250, 36 give
    ''' 64036, then -1500, then -1.5. Format3 then formats strSollIst.
    ''' </summary>
    Public Sub WertAnzeigen18(ByVal A As String, ByVal B As String)
        Dim SD As Integer
        Dim E As Integer
        Dim F As Single
        If B = "" Then
            SD = "&H" & (A)
            E = CInt("&H" & AdrH) * 256

            E = SD - E
            SD = bytSollwert(E) * 256 + bytSollwert(E + 1)
        Else
            SD = "&H" & (B)
        End If
        If SD >= 32768 Then SD -= 65536
        F = SD / 1000
        strSollIst = F
        Format3()

    End Sub

    Public Sub Werteingeben19(ByVal a As Integer)

    End Sub

    Public Sub WertAnzeigen19(ByVal A As String, ByVal B As String)

    End Sub

    Public Sub Werteingeben1A(ByVal a As Integer)

        Dim S, D, D1 As Integer
        Dim A1 As Auswahl
        Dim SD As String

        ' For these file types, ParaMin holds a single-bit mask, and the eight bit names are
        ' consecutive entries in strParameterText.
        If Dateityp.IndexOf("*.101") <> -1 Or Dateityp.IndexOf("*.102") <> -1 Or Dateityp.IndexOf("*.111") <> -1 _
        Or Dateityp.IndexOf("*.112") <> -1 Then
            D = 0
            D1 = NmrSollwert
            ' D1 steps back by the bit's position to reach the bit-0 entry. For example, mask "08"
            ' at entry 40 gives D1 = 37. Mask "01", or any value not listed, leaves D1 unchanged.
            Select Case ParaMin(NmrSollwert)
                Case "02" : D1 -= 1
                Case "04" : D1 -= 2
                Case "08" : D1 -= 3
                Case "10" : D1 -= 4
                Case "20" : D1 -= 5
                Case "40" : D1 -= 6
                Case "80" : D1 -= 7
            End Select
            ' The title is the entry just before the eight bit names: entry 36 in the example
            ' above.
            TitelText = strParameterText(D1 - 1)
            ' Fills Liste(0) to Liste(7) from eight consecutive entries, each stripped up to its
            ' first dash as for the title.
            Do
                SD = strParameterText(D1)
                S = SD.IndexOf("-")
                If S <> 0 Then
                    SD = SD.Remove(0, S + 1)
                End If
                Liste(D) = SD
                D1 += 1
                D += 1
            Loop While D < 8

        Else

            ' Otherwise the texts come from strtexte: "A1" uses title 139 with list 140..147, and
            ' "A2" uses 148 with 149..156. Any other value leaves D at 0, giving title 0 and list
            ' 1..8.
            If ParaMax(NmrSollwert) = "A1" Then D = 139
            If ParaMax(NmrSollwert) = "A2" Then D = 148
            TitelText = strtexte(D)
            D += 1
            For S = 0 To 7
                Liste(S) = strtexte(D)
                D += 1
            Next S

        End If
        WertAnzeigen1A(ParaAdr(NmrSollwert), "")
        A1 = New Auswahl()
        A1.ShowDialog()
        If bolFlag = True Then
            SD = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & SD) - (CInt("&H" & AdrH) * 256)
            DWert1 = sinNeuesSoll
            If ParamAusDatei = False Then
                DatenSenden(1, SD)
            Else
                ' The dialog returns the whole new byte, not just the selected bit, so the full
                ' byte is stored.
                bytSollwert(EADR) = sinNeuesSoll
            End If
        End If
        ' NmrSollwert is cleared only after every table lookup for this parameter is finished.
        NmrSollwert = 0
    End Sub

    Public Sub WertAnzeigen1A(ByVal A As String, ByVal B As String)
        Dim SD As Integer
        Dim D As Integer
        Dim by As Byte
        ' The bit mask is parsed from ParaMin before either source is read, so it applies to both.
        by = CByte("&H" & ParaMin(NmrSollwert))
        If B = "" Then
            D = CInt("&H" & A) - (CInt("&H" & AdrH) * 256)
            SD = bytSollwert(D)
        Else : SD = CInt("&H" & B)
        End If
        ' The whole current byte is placed in sinSWmax, where the dialog can use it.
        sinSWmax = SD

        strSollIst = strtexte(22)
        ' Text 21 is chosen only when every bit of the mask is set; otherwise text 22 stays.
        If (SD And by) = by Then strSollIst = strtexte(21)
        Länge()

    End Sub

    Public Sub Werteingeben20(ByVal a As Integer)
        Dim S As Integer
        Dim F20 As FText
        Dim SP, SP1 As Integer
        Dim D1, D3 As String

        D1 = strParameterText(NmrSollwert)
        S = D1.IndexOf("-")
        If S <> 0 Then
            D1 = D1.Remove(0, S + 1)
            TitelText = D1
        End If
        WertAnzeigen20(ParaAdr(NmrSollwert))
        ' FTxt receives strSollIst without its first 16 characters. SWText keeps only the first
        ' two characters.
        FTxt = strSollIst.Remove(0, 16)
        sinSWmax = VB.Val(ParaMax(NmrSollwert))
        S = Len(strSollIst) - 2
        SWText = strSollIst.Remove(2, S)
        F20 = New FText()

        F20.ShowDialog()

        ' Writes FTxt two characters per pass as their Asc codes: the first goes to DWert1, the
        ' second to Dwert2, at addresses SP and SP + 1. For example, "ABC" sends 65, 66 as a pair,
        ' then 67 alone at SP + 2. An empty FTxt writes nothing.
        If bolFlag = True Then
            SP = VB.Val("&H" & ParaAdr(NmrSollwert))

            EADR = SP - (VB.Val("&H" & AdrH) * 256)

            S = 1

            D3 = FTxt
            Do
                If Len(D3) >= 1 Then
                    D1 = D3
                    SP1 = Len(D1)
                    D1 = D1.Remove(1, SP1 - 1)
                    DWert1 = Asc(D1)
                    D3 = D3.Remove(0, 1)
                    ' With an odd length, the last character is a single byte. Online it is sent
                    ' with count 1 and the loop exits. From a file it is stored and EADR advances,
                    ' after which the loop ends because D3 is empty.
                    If Len(D3) = 0 Then
                        If ParamAusDatei = False Then
                            DatenSenden(1, Hex(SP))
                            Exit Do
                        Else
                            bytSollwert(EADR) = DWert1
                            EADR = EADR + 1
                        End If
                    End If

                End If
                If Len(D3) >= 1 Then

                    D1 = D3
                    SP1 = Len(D1)
                    D1 = D1.Remove(1, SP1 - 1)
                    Dwert2 = Asc(D1)
                    D3 = D3.Remove(0, 1)

                    If ParamAusDatei = False Then
                        DatenSenden(2, Hex(SP))
                    Else
                        bytSollwert(EADR) = DWert1
                        bytSollwert(EADR + 1) = Dwert2
                    End If

                End If
                EADR = EADR + 2
                SP = SP + 2
            Loop While D3 <> ""
        End If
    End Sub

    ''' <summary>
    ''' Alarm texts sit in 32-byte records starting at offset 512. The record's alarm number comes
    ''' from its offset, and its characters start 5 bytes into the record.
    ''' </summary>
    Public Sub WertAnzeigen20(ByVal A As String)
        Dim D As Integer
        Dim SD As Integer
        Dim S As Integer
        Dim E As String
        D = VB.Val("&H" & A) - (VB.Val("&H" & AdrH) * 256)
        SD = VB.Val(ParaMin(NmrSollwert))
        ' For example, offset 576 gives (576 - 512) / 32 + 1 = 3, shown as "03" after
        ' zero-padding.
        S = D - 512
        S = S / 32
        S += 1
        E = S
        If Len(E) = 1 Then E = "0" & E
        strSollIst = " Alarm " & E & "|"
        ' S counts from 6 until it exceeds ParaMin, so ParaMin = 20 reads 15 characters from
        ' offsets D+5 to D+19. A limit below 6 still reads one character, because the test comes
        ' after the body.
        S = 6
        Do
            strSollIst = strSollIst & Chr(bytSollwert(D + 5))
            D += 1
            S += 1
            ' A "|" is inserted after the eleventh character, when S reaches 17.
            If S = 17 Then strSollIst = strSollIst & "|"
        Loop Until S > SD
        strSollIst = "          " & strSollIst & "|"
    End Sub

    Public Sub WertEingeben21(ByVal A As Integer)

        Dim F21 As Form8
        Dim D As String
        Dim SP As Integer
        ' This EADR is local to this routine, so the index computed here does not change the
        ' module-level EADR.
        Dim EADR As Integer
        Dim H, L As Byte
        Dim le As Integer

        ' le is the byte spacing between the four flag bytes. It is 6 for the 101/102/111/112
        ' types and 4 for the listed MAN/KMS types, and a later match overrides an earlier one.
        ' When no type matches, le stays 0 and all four offsets coincide.
        If strProgrammtype.IndexOf("101") <> -1 Then le = 6
        If strProgrammtype.IndexOf("111") <> -1 Then le = 6
        If strProgrammtype.IndexOf("102") <> -1 Then le = 6
        If strProgrammtype.IndexOf("112") <> -1 Then le = 6
        If strProgrammtype.IndexOf("KWK1 MAN") <> -1 Then le = 4
        If strProgrammtype.IndexOf("KWK2_MAN") <> -1 Then le = 4
        If strProgrammtype.IndexOf("KW2M MAN") <> -1 Then le = 4
        If strProgrammtype.IndexOf("KMS371") <> -1 Then le = 4

        D = strParameterText(NmrSollwert)
        SP = D.IndexOf("-")
        If SP <> 0 Then
            D = D.Remove(0, SP + 1)
            TitelText = D
        End If
        SWText = strtexte(23)
        WertAnzeigen21(ParaAdr(NmrSollwert), ParaMin(NmrSollwert))
        F21 = New Form8()
        F21.ShowDialog()
        If bolFlag = True Then
            SP = VB.Val("&H" & ParaAdr(NmrSollwert))

            EADR = SP - (VB.Val("&H" & AdrH) * 256)
            ' H is the bit mask and L is its byte complement. For example, H = &H04 gives L =
            ' &HFB: &H13 Or H is &H17, and &H17 And L is &H13.
            H = VB.Val("&H" & ParaMin(NmrSollwert))
            L = Not (H)
            ' Each RetFe value 0 or 1 sets or clears the mask bit in one of the four bytes. Any
            ' other value leaves that byte unchanged.
            Select Case RetFeV
                Case 0
                    sinNeuesSoll = bytSollwert(EADR) Or H
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False Then
                        DatenSenden(1, Hex(SP))
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                    End If
                Case 1
                    sinNeuesSoll = bytSollwert(EADR) And L
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False Then
                        DatenSenden(1, Hex(SP))
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                    End If
            End Select
            ' The next flag byte lies le bytes further on, at both the device address and the
            ' image index.
            SP += le
            EADR += le
            Select Case RetFeI
                Case 0
                    sinNeuesSoll = bytSollwert(EADR) Or H
                    DWert1 = sinNeuesSoll
                    ' From the second byte on, a DatenFehler of 244 sends the result into
                    ' bytSollwert instead of DatenSenden.
                    If ParamAusDatei = False And DatenFehler <> 244 Then
                        DatenSenden(1, Hex(SP))
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                    End If
                Case 1
                    sinNeuesSoll = bytSollwert(EADR) And L
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then
                        DatenSenden(1, Hex(SP))
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                    End If
            End Select
            SP += le
            EADR += le
            ' For this third byte the meaning is reversed: 0 clears the bit and 1 sets it.
            Select Case RetFeA
                Case 0
                    sinNeuesSoll = bytSollwert(EADR) And L
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then
                        DatenSenden(1, Hex(SP))
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                    End If
                Case 1
                    sinNeuesSoll = bytSollwert(EADR) Or H
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then
                        DatenSenden(1, Hex(SP))
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                    End If
            End Select
            SP += le
            EADR += le
            Select Case RetFeS
                Case 0
                    sinNeuesSoll = bytSollwert(EADR) Or H
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then
                        DatenSenden(1, Hex(SP))
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                    End If
                Case 1
                    sinNeuesSoll = bytSollwert(EADR) And L
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then
                        DatenSenden(1, Hex(SP))
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                    End If
            End Select

        End If


    End Sub

    ''' <summary>
    ''' Builds four texts joined by "-" from the mask bit in each of the four flag bytes. The order
    ''' is byte 2·le, then 0, then 3·le, then le, which differs from the order in which
    ''' WertEingeben21 writes them.
    ''' </summary>
    Public Sub WertAnzeigen21(ByVal A As String, ByVal B As String)
        Dim D, E, F As Integer
        Dim le As Integer

        If strProgrammtype.IndexOf("101") <> -1 Then le = 6
        If strProgrammtype.IndexOf("111") <> -1 Then le = 6
        If strProgrammtype.IndexOf("102") <> -1 Then le = 6
        If strProgrammtype.IndexOf("112") <> -1 Then le = 6
        If strProgrammtype.IndexOf("KWK1 MAN") <> -1 Then le = 4
        If strProgrammtype.IndexOf("KWK2_MAN") <> -1 Then le = 4
        If strProgrammtype.IndexOf("KW2M MAN") <> -1 Then le = 4
        If strProgrammtype.IndexOf("KMS371") <> -1 Then le = 4

        D = CInt("&H" & A)
        E = CInt("&H" & AdrH) * 256
        E = D - E
        F = CInt("&H" & B)
        strSollIst = ""
        If (bytSollwert(E + (2 * le)) And F) = F Then
            strSollIst = strSollIst & strtexte(25) & "-"
        Else
            strSollIst = strSollIst & strtexte(24) & "-"
        End If
        If (bytSollwert(E) And F) = F Then
            strSollIst = strSollIst & strtexte(26) & "-"
        Else
            strSollIst = strSollIst & strtexte(27) & "-"
        End If
        If (bytSollwert(E + (3 * le)) And F) = F Then
            strSollIst = strSollIst & strtexte(28) & "-"
        Else
            strSollIst = strSollIst & strtexte(29) & "-"
        End If
        If (bytSollwert(E + le) And F) = F Then
            strSollIst = strSollIst & strtexte(30)
        Else
            strSollIst = strSollIst & strtexte(31)
        End If
        Länge()
    End Sub

    Public Sub Werteingeben22(ByVal a As Integer)
        Dim S As Integer
        Dim F05 As Form5
        Dim SD As String

        SD = strParameterText(NmrSollwert)
        S = SD.IndexOf("-")
        If S <> 0 Then
            SD = SD.Remove(0, S + 1)
            TitelText = SD
        End If

        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)

        WertAnzeigen22(ParaAdr(NmrSollwert), "")
        F05 = New Form5()
        HexByte = False
        F05.ShowDialog()
        If bolFlag = True Then
            SD = ParaAdr(NmrSollwert)

            EADR = (CInt("&H" & SD)) - (VB.Val("&H" & AdrH) * 256)
            ' The value is split as an unsigned word: 1000 gives HighB 3 and LowB 232. No sign
            ' handling is done here.
            S = sinNeuesSoll
            HighB = S \ 256
            LowB = S - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If ParamAusDatei = False Then
                DatenSenden(2, SD)
            Else
                bytSollwert(EADR) = HighB
                bytSollwert(EADR + 1) = LowB
            End If
        End If
    End Sub

    Public Sub WertAnzeigen22(ByVal A As String, ByVal B As String)
        Dim D As Integer
        If B = "" Then
            D = VB.Val("&H" & A)
            Dim E As Integer = VB.Val("&H" & AdrH) * 256
            E = D - E
            D = bytSollwert(E) * 256 + bytSollwert(E + 1)
        Else
            D = VB.Val("&H" & (B))
            ' A negative parse result is replaced by its magnitude, because D - 2*D equals -D.
            If D < 0 Then D = D - 2 * D
        End If

        strSollIst = D
        Länge()

        ' When bit 1 of the byte at &H70 is clear, these four addresses show dashes instead of
        ' their value.
        If (bytSollwert(&H70) And 2) = 0 Then
            If A = "08B0" Or A = "08B2" Or A = "08B4" Or A = "08B6" Then strSollIst = "   ----"
        End If
    End Sub

    Public Sub Werteingeben23(ByVal a As Integer)
        Dim S As Integer
        Dim F23 As FText
        Dim SP, SP1 As Integer
        Dim D1, D3 As String

        D1 = strParameterText(NmrSollwert)
        S = D1.IndexOf("-")
        If S <> 0 Then
            D1 = D1.Remove(0, S + 1)
            TitelText = D1
        End If
        WertAnzeigen23(ParaAdr(NmrSollwert))
        ' Same flow as Werteingeben20, but 18 leading characters are removed, because the label
        ' comes from strtexte(127).
        FTxt = strSollIst.Remove(0, 18)
        sinSWmax = VB.Val(ParaMax(NmrSollwert))
        S = Len(strSollIst) - 2
        SWText = strSollIst.Remove(2, S)
        F23 = New FText()

        F23.ShowDialog()

        If bolFlag = True Then
            SP = VB.Val("&H" & ParaAdr(NmrSollwert))

            EADR = SP - (VB.Val("&H" & AdrH) * 256)

            S = 1

            D3 = FTxt
            Do
                If Len(D3) >= 1 Then
                    D1 = D3
                    SP1 = Len(D1)
                    D1 = D1.Remove(1, SP1 - 1)
                    DWert1 = Asc(D1)
                    D3 = D3.Remove(0, 1)
                    If Len(D3) = 0 Then
                        If ParamAusDatei = False Then
                            DatenSenden(1, Hex(SP))
                            Exit Do
                        Else
                            bytSollwert(EADR) = DWert1
                            EADR = EADR + 1
                        End If
                    End If

                End If
                If Len(D3) >= 1 Then

                    D1 = D3
                    SP1 = Len(D1)
                    D1 = D1.Remove(1, SP1 - 1)
                    Dwert2 = Asc(D1)
                    D3 = D3.Remove(0, 1)

                    If ParamAusDatei = False Then
                        DatenSenden(2, Hex(SP))
                    Else
                        bytSollwert(EADR) = DWert1
                        bytSollwert(EADR + 1) = Dwert2
                    End If

                End If
                EADR = EADR + 2
                SP = SP + 2
            Loop While D3 <> ""
        End If
    End Sub

    Public Sub WertAnzeigen23(ByVal A As String)
        Dim D As Integer
        Dim SD As Integer
        Dim S As Integer
        Dim E As String

        D = VB.Val("&H" & A) - (VB.Val("&H" & AdrH) * 256)
        SD = VB.Val(ParaMin(NmrSollwert))
        ' Numbering is shifted by 23 records. For example, offset 1280 gives (1280 - 512) / 32 -
        ' 23 = 1, shown as "01".
        S = D - 512
        S = S / 32
        S = S - 23
        E = S
        If Len(E) = 1 Then E = "0" & E
        strSollIst = strtexte(127) & E & "|"
        S = 6
        Do
            strSollIst = strSollIst & Chr(bytSollwert(D + 5))
            D += 1
            S += 1
            If S = 17 Then strSollIst = strSollIst & "|"
        Loop Until S > SD
        strSollIst = "          " & strSollIst & "|"
    End Sub

    Public Sub Werteingeben28(ByVal a As Integer)
        Dim S As Integer
        Dim F05 As Form5
        Dim SD As String

        SD = strParameterText(NmrSollwert)
        S = SD.IndexOf("-")
        If S <> 0 Then
            SD = SD.Remove(0, S + 1)
            ' The title is marked with a leading "*".
            TitelText = "*" & SD
        End If

        ' The limits are read as hex and then shown as written, with hex entry enabled below.
        sinSWmin = Val("&H" & ParaMin(NmrSollwert))
        sinSWmax = Val("&H" & ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)

        WertAnzeigen28(ParaAdr(NmrSollwert), "")
        F05 = New Form5()
        HexByte = True
        F05.ShowDialog()

        If bolFlag = True Then
            SD = ParaAdr(NmrSollwert)

            EADR = (CInt("&H" & SD)) - (CInt("&H" & AdrH) * 256)
            S = sinNeuesSoll
            ' Only the low nibble is replaced: the upper four bits of the current byte are kept
            ' and the new value is ORed in. For example, &H5A with new value 3 becomes &H53.
            LowB = bytSollwert(EADR) And &HF0
            LowB = LowB Or S

            DWert1 = LowB
            If ParamAusDatei = False Then
                DatenSenden(1, SD)
            Else
                bytSollwert(EADR) = LowB
            End If
        End If

    End Sub

End Module
