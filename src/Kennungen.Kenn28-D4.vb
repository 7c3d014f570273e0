' Converts parameter bytes held in the bytSollwert image into display text, and converts values
' entered in a dialog back into raw bytes. The WertAnzeigen routines take a hex address A and
' subtract AdrH*256 to index bytSollwert, or parse B as a raw hex value when B is not empty. They
' then scale the result into strSollIst and finish with Länge() or Format1(). The Werteingeben
' routines build TitelText, the limits and SWText from the parameter at NmrSollwert, call a
' display routine to preload strSollIst, and show Form5 or Form3 modally. When bolFlag is True
' afterwards, they encode sinNeuesSoll into DWert1 (and Dwert2 for words) and either call
' DatenSenden with the byte count and address or, with ParamAusDatei set, write into bytSollwert
' directly.
Option Strict Off
Option Explicit On
Partial Module Kennungen

#Region "Wert anzeigen"

    ''' <summary>
    ''' Shows the low nibble of the parameter byte as one hex digit, e.g. a stored &amp;H3A displays
    ''' "A".
    ''' </summary>
    Sub WertAnzeigen28(ByVal A As String, ByVal B As String)
        Dim tmp As Integer
        Dim intIndex As Integer
        If B = "" Then

            'Adressoffset berechnen
            tmp = CInt("&H" & A)
            ' Offset example: A = "0144" and AdrH = "01" give &H144 - &H100 = &H44, so byte 68 of
            ' bytSollwert is read.
            intIndex = CInt("&H" & (AdrH)) * 256
            intIndex = tmp - intIndex
            tmp = bytSollwert(intIndex)

        Else
            ' A non-empty B bypasses the array and is itself taken as the raw byte in hex.
            tmp = CInt("&H" & B)
        End If

        ' Masking drops the high nibble, which WertAnzeigen29 shows and Werteingeben29 edits.
        tmp = tmp And &HF
        strSollIst = Hex(tmp)
        Länge()

    End Sub

    Sub Werteingeben29(ByVal a As Integer)
        Dim tmp As Integer

        Dim S As String
        S = strParameterText(NmrSollwert)
        ' IndexOf gives -1 when there is no "-", so Remove(0, 0) keeps the whole text; a "-" at
        ' position 0 leaves TitelText unchanged.
        tmp = S.IndexOf("-")
        If tmp <> 0 Then
            S = S.Remove(0, tmp + 1)
            TitelText = "*" & S
        End If

        ' Limits are parsed as hex here, matching HexByte = True for the dialog, whereas the other
        ' editors read decimal limits.
        sinSWmin = Val("&H" & ParaMin(NmrSollwert))
        sinSWmax = Val("&H" & ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' Preloads strSollIst with the current value before the dialog opens.
        WertAnzeigen29(ParaAdr(NmrSollwert), "")
        Dim ab5 As New Form5
        HexByte = True
        ab5.ShowDialog()
        If bolFlag = True Then
            S = ParaAdr(NmrSollwert)
            ' Same offset into bytSollwert that the display routines compute.
            EADR = CInt("&H" & S) - CInt("&H" & (AdrH)) * 256

            tmp = CInt(sinNeuesSoll)
            ' Only the high nibble is replaced and the stored low nibble is kept: stored &H3A with
            ' entry 5 gives &H50 Or &HA = &H5A.
            tmp = tmp << 4
            LowB = bytSollwert(EADR) And &HF
            LowB = LowB Or tmp
            DWert1 = LowB
            ' Online, the single byte in DWert1 goes to address S; otherwise only the in-memory
            ' image changes.
            If ParamAusDatei = False Then
                DatenSenden(1, S)
            Else
                bytSollwert(EADR) = LowB
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows the high nibble, e.g. stored &amp;H3A gives 3; with a B wider than one byte, the shift
    ''' keeps all higher bits.
    ''' </summary>
    Sub WertAnzeigen29(ByVal A As String, ByVal B As String)
        Dim tmp As Integer
        Dim intIndex As Integer

        If B = "" Then

            'Adressoffset berechnen
            tmp = CInt("&H" & A)
            intIndex = CInt("&H" & (AdrH)) * 256
            intIndex = tmp - intIndex
            tmp = bytSollwert(intIndex)

        Else
            tmp = CInt("&H" & B)
        End If

        tmp = tmp >> 4
        strSollIst = Hex(tmp)
        Länge()

    End Sub


    Sub WerteingebenC0(ByVal a As Integer)
        Dim tmp As Integer
        Dim S As String
        S = strParameterText(NmrSollwert)
        tmp = S.IndexOf("-")
        If tmp <> 0 Then
            S = S.Remove(0, tmp + 1)
            TitelText = S
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigenC0(ParaAdr(NmrSollwert), "")
        HexByte = False
        Dim ab5 As New Form5
        ab5.ShowDialog()
        If bolFlag = True Then

            S = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & S) - Val("&H" & (AdrH)) * 256

            'Fehlerschwelle
            tmp = CInt(sinNeuesSoll / 5)
            ' Stored value is the entry divided by 5, with CInt rounding: 37 gives 7.4 → 7, which
            ' WertAnzeigenC0 shows as 35.
            DWert1 = tmp
            If ParamAusDatei = False Then
                DatenSenden(1, S)
            Else
                bytSollwert(EADR) = tmp
            End If

        End If
    End Sub

    Sub WertAnzeigenC0(ByVal A As String, ByVal B As String)
        Dim tmp As Integer
        Dim intIndex As Integer

        If B = "" Then

            'Adressoffset berechnen
            tmp = Val("&H" & A)
            intIndex = Val("&H" & (AdrH)) * 256
            intIndex = tmp - intIndex
            tmp = bytSollwert(intIndex)

        Else
            tmp = Val("&H" & B)
        End If

        ' Inverse of WerteingebenC0's division, shown in decimal.
        tmp = tmp * 5
        strSollIst = CStr(tmp)
        Länge()
    End Sub

    Sub WerteingebenC1(ByVal a As Integer)
        Dim tmp As Integer
        Dim S As String
        S = strParameterText(NmrSollwert)
        tmp = S.IndexOf("-")
        If tmp <> 0 Then
            S = S.Remove(0, tmp + 1)
            TitelText = S
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigenC1(ParaAdr(NmrSollwert), "")
        ' This editor uses Form3 and leaves HexByte as it was.
        Dim ab3 As New Form3
        ab3.ShowDialog()
        If bolFlag = True Then

            S = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & S) - Val("&H" & (AdrH)) * 256

            ' Encoding subtracts 0.2, clamps at 0 and stores tenths: 1.5 → 1.3 → 13, and
            ' WertAnzeigenC1 shows (13+2)/10 = 1.5; any entry below 0.2 stores 0.
            sinNeuesSoll = sinNeuesSoll - 0.2
            If sinNeuesSoll < 0 Then
                sinNeuesSoll = 0
            End If
            sinNeuesSoll = sinNeuesSoll * 10

            DWert1 = CInt(sinNeuesSoll)
            If ParamAusDatei = False Then
                DatenSenden(1, S)
            Else
                bytSollwert(EADR) = CInt(sinNeuesSoll)
            End If
        End If
    End Sub


    Sub WertAnzeigenC1(ByVal A As String, ByVal B As String)
        Dim tmp As Integer
        Dim intIndex As Integer

        If B = "" Then

            'Adressoffset berechnen
            tmp = CInt("&H" & A)
            intIndex = CInt("&H" & (AdrH)) * 256
            intIndex = tmp - intIndex
            tmp = bytSollwert(intIndex)

        Else
            tmp = CInt("&H" & B)
        End If

        ' Inverse of WerteingebenC1, so raw 0 shows 0.2.
        tmp = tmp + 2
        ' Under Option Strict Off the Double quotient converts to text implicitly; this routine
        ' ends with Format1 rather than Länge.
        strSollIst = tmp / 10
        Format1()

    End Sub


    Sub WerteingebenD0(ByVal a As Integer)
        Dim tmp1 As Integer
        Dim tmp2 As Integer
        Dim S As String
        S = strParameterText(NmrSollwert)
        tmp1 = S.IndexOf("-")
        If tmp1 <> 0 Then
            S = S.Remove(0, tmp1 + 1)
            TitelText = S
        End If
        ' Limits come from SpgFaktorN, not the parameter table: 1.08 and 2 times it, rounded into
        ' Integers; Str puts a leading space before positive numbers.
        tmp1 = SpgFaktorN * 1.08
        tmp2 = SpgFaktorN * 2
        SWText = strtexte(18) & Str(tmp1) & " - " & Str(tmp2) & strtexte(64)
        sinSWmin = tmp1
        sinSWmax = tmp2
        WertAnzeigenD0(ParaAdr(NmrSollwert), "")
        HexByte = False
        Dim ab5 As New Form5
        ab5.ShowDialog()
        If bolFlag = True Then
            ' Skipping the encoding when SpgFaktorN is 0 keeps the division below from dividing by
            ' zero; nothing is stored then.
            If SpgFaktorN <> 0 Then
                S = ParaAdr(NmrSollwert)
                EADR = CInt("&H" & S) - Val("&H" & (AdrH)) * 256
                ' Example with SpgFaktorN 400 and entry 600: (600-400)*255/400 = 127.5, which CInt
                ' rounds half to even to 128.
                sinNeuesSoll = (sinNeuesSoll - SpgFaktorN) * 255 / (SpgFaktorN)
                DWert1 = CInt(sinNeuesSoll)
                If ParamAusDatei = False Then
                    DatenSenden(1, S)
                Else
                    bytSollwert(EADR) = CInt(sinNeuesSoll)
                End If
            End If
        End If
    End Sub

    Sub WertAnzeigenD0(ByVal A As String, ByVal B As String)
        ' tmp is Short, so the scaled result below is rounded to a whole number.
        Dim tmp As Short
        Dim intIndex As Integer

        If B = "" Then

            'Adressoffset berechnen
            tmp = Val("&H" & A)
            intIndex = Val("&H" & (AdrH)) * 256
            intIndex = tmp - intIndex
            tmp = bytSollwert(intIndex)

        Else
            tmp = Val("&H" & B)
        End If

        ' Raw values up to 5 show as 0; above that, SpgFaktorN + raw*SpgFaktorN/255, e.g. 400 and
        ' raw 128 give 400 + 200.78 → 601.
        If tmp > 5 Then
            tmp = SpgFaktorN + (tmp * SpgFaktorN / 255)
        Else
            tmp = 0
        End If

        strSollIst = CStr(tmp)
        Länge()

    End Sub


    Sub WerteingebenD1(ByVal a As Integer)
        Dim tmp As Integer
        Dim S As String

        S = strParameterText(NmrSollwert)
        tmp = S.IndexOf("-")
        If tmp <> 0 Then
            S = S.Remove(0, tmp + 1)
            TitelText = S
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigenD1(ParaAdr(NmrSollwert), "")
        HexByte = False
        Dim ab5 As New Form5
        ab5.ShowDialog()
        If bolFlag = True Then
            S = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & S) - Val("&H" & (AdrH)) * 256
            ' Stored in steps of 20: entry 250 gives 12.5, CInt rounds half to even to 12, and
            ' WertAnzeigenD1 then shows 240.
            sinNeuesSoll = sinNeuesSoll / 20
            DWert1 = CInt(sinNeuesSoll)
            If ParamAusDatei = False Then
                DatenSenden(1, S)
            Else
                bytSollwert(EADR) = CInt(sinNeuesSoll)
            End If
        End If
    End Sub

    Sub WertAnzeigenD1(ByVal A As String, ByVal B As String)
        Dim tmp As Integer
        Dim intIndex As Integer

        If B = "" Then

            'Adressoffset berechnen
            tmp = Val("&H" & A)
            intIndex = Val("&H" & (AdrH)) * 256
            intIndex = tmp - intIndex
            tmp = bytSollwert(intIndex)

        Else
            tmp = Val("&H" & B)
        End If

        ' Inverse of WerteingebenD1's division by 20.
        tmp = tmp * 20

        strSollIst = CStr(tmp)
        Länge()
    End Sub

    Sub WerteingebenD2(ByVal a As Integer)
        Dim tmp As Integer, DrehwinkelO As Integer
        Dim tmn As Single, DrehwinkelODez As Single, DrehwinkelUDez As Single
        ' DrehwinkelO is a big-endian word whose position depends on the file type; if several
        ' extensions match, the last check wins, and with none it stays 0.
        If Dateityp.IndexOf(".STW") <> -1 Then
            DrehwinkelO = bytSollwert(CInt("&H2C")) * 256 + bytSollwert(CInt("&H2D"))
        End If
        If Dateityp.IndexOf(".NAE") <> -1 Then
            DrehwinkelO = bytSollwert(CInt("&H3C")) * 256 + bytSollwert(CInt("&H3D"))
        End If
        If Dateityp.IndexOf(".1KE") <> -1 Then
            DrehwinkelO = bytSollwert(CInt("&H76")) * 256 + bytSollwert(CInt("&H77"))
        End If
        If Dateityp.IndexOf(".2KE") <> -1 Then
            DrehwinkelO = bytSollwert(CInt("&H76")) * 256 + bytSollwert(CInt("&H77"))
        End If


        Dim S As String
        S = strParameterText(NmrSollwert)
        tmp = S.IndexOf("-")
        If tmp <> 0 Then
            S = S.Remove(0, tmp + 1)
            TitelText = S
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigenD2(ParaAdr(NmrSollwert), "")
        ' WertAnzeigenD2 prefixes "+/-", which is stripped so the dialog shows only the number.
        tmp = strSollIst.IndexOf("+/-")
        If tmp <> -1 Then
            strSollIst = strSollIst.Remove(0, tmp + 3)
        End If
        HexByte = False
        Dim ab5 As New Form5
        ab5.ShowDialog()
        If bolFlag = True Then

            S = ParaAdr(NmrSollwert)
            ' Two words are written in units of DrehwinkelO/360: upper = 120 + entry, lower = 120
            ' - entry. DrehwinkelO 3600 and entry 30 give tmn 10, upper 1500 and lower 900.
            tmp = DrehwinkelO
            tmn = tmp / 360
            DrehwinkelODez = tmn * (120 + sinNeuesSoll)
            DrehwinkelUDez = tmn * (120 - sinNeuesSoll)
            tmp = CInt(DrehwinkelODez)
            ' Split into bytes: 1500 = &H05DC gives HighB 5 and LowB 220, sent together by
            ' DatenSenden(2, S).
            HighB = tmp \ 256
            LowB = tmp - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If ParamAusDatei = False Then
                DatenSenden(2, S)
            Else
                EADR = CInt("&H" & S) - Val("&H" & (AdrH)) * 256
                bytSollwert(EADR) = HighB
                bytSollwert(EADR + 1) = LowB
            End If

            ' The lower word sits two bytes after the upper one; Hex returns no leading zeros, so
            ' "0144" becomes "146".
            tmp = Val("&H" & S)
            tmp = tmp + 2
            S = Hex(tmp)
            ' The Single-to-Integer assignment rounds the lower value here.
            tmp = DrehwinkelUDez
            HighB = tmp \ 256
            LowB = tmp - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If ParamAusDatei = False Then
                DatenSenden(2, S)
            Else
                EADR = CInt("&H" & S) - Val("&H" & (AdrH)) * 256
                bytSollwert(EADR) = HighB
                bytSollwert(EADR + 1) = LowB
            End If

        End If
    End Sub
    Sub WertAnzeigenD2(ByVal A As String, ByVal B As String)
        Dim DrehwinkelO As Integer
        Dim tmp As Integer, intIndex As Integer
        If Dateityp.IndexOf(".STW") <> -1 Then
            DrehwinkelO = bytSollwert(CInt("&H2C")) * 256 + bytSollwert(CInt("&H2D"))
        End If
        If Dateityp.IndexOf(".NAE") <> -1 Then
            DrehwinkelO = bytSollwert(CInt("&H3C")) * 256 + bytSollwert(CInt("&H3D"))
        End If
        If Dateityp.IndexOf(".1KE") <> -1 Then
            DrehwinkelO = bytSollwert(CInt("&H76")) * 256 + bytSollwert(CInt("&H77"))
        End If
        If Dateityp.IndexOf(".2KE") <> -1 Then
            DrehwinkelO = bytSollwert(CInt("&H76")) * 256 + bytSollwert(CInt("&H77"))
        End If
        ' With DrehwinkelO 0 nothing is displayed and strSollIst keeps its previous content.
        If DrehwinkelO <> 0 Then
            If B = "" Then

                'Adressoffset berechnen
                tmp = CInt("&H" & A)
                intIndex = CInt("&H" & (AdrH)) * 256
                intIndex = tmp - intIndex
                ' Reads a big-endian word from offset and offset+1.
                tmp = bytSollwert(intIndex) * 256 + bytSollwert(intIndex + 1)

            Else
                tmp = CInt("&H" & B)
            End If
            ' Inverse of the upper word: 1500*360/3600 = 150, minus 120 = 30, shown as "+/-30";
            ' results above 360 are capped.
            Dim DrehwinkelDez As Single = CSng(tmp * 360 / DrehwinkelO)
            DrehwinkelDez = DrehwinkelDez - 120
            If DrehwinkelDez > 360 Then DrehwinkelDez = 360
            Dim T As String = CStr(CLng(DrehwinkelDez))
            T = "+/-" & T
            strSollIst = T
            Länge()
        End If
    End Sub

    Sub WerteingebenD3(ByVal a As Integer)
        Dim tmp As Integer
        Dim Index As Integer
        ' Index is the big-endian word at &H42/&H43; when it is 0 the routine clears NmrSollwert
        ' and returns without a dialog.
        Index = bytSollwert(CInt("&H42")) * 256 + bytSollwert(CInt("&H43"))
        If Index = 0 Then
            NmrSollwert = 0
            Exit Sub
        End If
        Dim S As String
        S = strParameterText(NmrSollwert)
        tmp = S.IndexOf("-")
        If tmp <> 0 Then
            S = S.Remove(0, tmp + 1)
            TitelText = S
        End If
        ' ParaMin holds the codes S1, S2 or S3 instead of a number. With Index 400, S1 gives -100
        ' to 100, S2 gives 4 to 40, and S3 sets the maximum to 400 and shows strtexte(106). Any
        ' other text is read as the numeric minimum.
        If ParaMin(NmrSollwert) = "S1" Then
            sinSWmin = -(Index / 4)
            sinSWmax = Index / 4
        ElseIf ParaMin(NmrSollwert) = "S2" Then
            sinSWmin = Index / 100
            If sinSWmin = 0 Then
                sinSWmin = 1
            End If
            sinSWmax = Index / 10
        ElseIf ParaMin(NmrSollwert) = "S3" Then
            sinSWmax = Index
            MsgBox(strtexte(106), MsgBoxStyle.Exclamation, "ParaWin")
        Else
            sinSWmin = Val(ParaMin(NmrSollwert))
        End If

        SWText = strtexte(18) & sinSWmin & " - " & sinSWmax & " " & ParaDim(NmrSollwert)
        WertAnzeigenD3(ParaAdr(NmrSollwert), "")
        HexByte = False
        Dim ab5 As New Form5
        ab5.ShowDialog()
        If bolFlag = True Then
            S = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & S) - Val("&H" & (AdrH)) * 256
            Dim Faktor As Single
            ' Encoding is entry*196/Index, plus 49 except for S2: Index 400, S1, entry 100 gives
            ' 49 + 49 = 98, which WertAnzeigenD3 turns back into (98-49)*400/196 = 100.
            Faktor = 196 / Index
            sinNeuesSoll = sinNeuesSoll * Faktor
            If ParaMin(NmrSollwert) <> "S2" Then
                sinNeuesSoll = sinNeuesSoll + 49
            End If
            DWert1 = CInt(sinNeuesSoll)
            If ParamAusDatei = False Then
                DatenSenden(1, S)
            Else
                bytSollwert(EADR) = CInt(sinNeuesSoll)
            End If
        End If
        ' NmrSollwert is cleared on both exits of this routine.
        NmrSollwert = 0
    End Sub

    ''' <summary>
    ''' The display reads NmrSollwert to detect S2, so it must be set first; an Index of 0 yields 0.
    ''' </summary>
    Sub WertAnzeigenD3(ByVal A As String, ByVal B As String)
        Dim tmp As Integer
        Dim intIndex As Integer
        Dim Index As Integer
        Index = bytSollwert(CInt("&H42")) * 256 + bytSollwert(CInt("&H43"))
        Dim wert As Single
        If B = "" Then

            'Adressoffset berechnen
            tmp = Val("&H" & A)
            intIndex = Val("&H" & (AdrH)) * 256
            intIndex = tmp - intIndex
            wert = bytSollwert(intIndex)

        Else
            wert = Val("&H" & B)
        End If
        ' S2 values are stored without the 49 offset.
        If ParaMin(NmrSollwert) <> "S2" Then
            wert = wert - 49
        End If
        wert = (wert * Index) / 196
        tmp = CInt(wert)
        strSollIst = CStr(tmp)
        Länge()
    End Sub

    Sub WerteingebenD4(ByVal a As Integer)
        Dim tmp As Integer, NN As Integer
        Dim adresse As String, NN2 As Integer
        adresse = ParaAdr(NmrSollwert)
        If Dateityp.IndexOf(".STW") <> -1 Then
            ' For .STW files whose byte &H2E has both low bits clear, the parameters at 0144,
            ' 0146, 0148 and 014A return without a dialog.
            If ((bytSollwert(CInt("&H2E")) And 3) = 0) Then
                If adresse = "0144" Or adresse = "0146" Or adresse = "0148" Or adresse = "014A" Then
                    Exit Sub
                End If
            End If
            ' Decimal indexes 84 to 87 are &H54 to &H57; both values are big-endian words, and
            ' other file types leave Fnenn and Nnenn unchanged.
            Fnenn = bytSollwert(86) * 256 + bytSollwert(87)
            Nnenn = bytSollwert(84) * 256 + bytSollwert(85)
        End If
        If Dateityp.IndexOf(".1KE") <> -1 Or Dateityp.IndexOf(".2KE") <> -1 Then
            Fnenn = bytSollwert(CInt(Val("&H76"))) * 256 + bytSollwert(CInt(Val("&H77")))
            Nnenn = bytSollwert(CInt(Val("&Ha2"))) * 256 + bytSollwert(CInt(Val("&Ha3")))
        End If

        adresse = strParameterText(NmrSollwert)
        tmp = adresse.IndexOf("-")
        If tmp <> 0 Then
            adresse = adresse.Remove(0, tmp + 1)
            TitelText = adresse
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigenD4(ParaAdr(NmrSollwert), "")
        HexByte = False
        Dim ab5 As New Form5
        ab5.ShowDialog()
        If bolFlag = True Then
            adresse = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & adresse) - Val("&H" & (AdrH)) * 256
            tmp = CInt(sinNeuesSoll)
            NN = Fnenn
            NN2 = Nnenn
            ' An entry that rounds to 0 writes nothing.
            If tmp <> 0 Then
                ' The product is divided by the entry with integer division and capped at 61440
                ' (&HF000): Fnenn 50, Nnenn 1500 and entry 25 give 75000 \ 25 = 3000 = &H0BB8, so
                ' HighB 11 and LowB 184.
                Dim S As Single = NN * NN2 \ tmp
                tmp = CInt(S)
                If tmp > 61440 Then
                    tmp = 61440
                End If
                HighB = tmp \ 256
                LowB = tmp - (HighB * 256)
                DWert1 = HighB
                Dwert2 = LowB
                If ParamAusDatei = False Then
                    DatenSenden(2, adresse)
                    ' SollAbhängigkeit gets the address and the stored word, called through
                    ' Texte_dv online and directly in file mode.
                    Texte_dv.SollAbhängigkeit(adresse, tmp)
                Else
                    bytSollwert(EADR) = HighB
                    bytSollwert(EADR + 1) = LowB
                    SollAbhängigkeit(adresse, tmp)
                End If
            End If
        End If
    End Sub

#End Region

End Module
