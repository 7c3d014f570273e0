' Formats and edits several kinds of device parameters held in the byte image bytSollwert. Each
' WertAnzeigen routine takes either a four-digit hex address A or a raw hex value B, turns it into
' display text in strSollIst and then calls Länge. An address becomes an image offset by
' subtracting AdrH*256. Each Werteingeben routine sets TitelText and SWText, shows the current
' value through its WertAnzeigen partner and opens a modal form. When bolFlag is True afterwards,
' it converts sinNeuesSoll back to raw bytes. It then either sends them with DatenSenden through
' DWert1/Dwert2, or, when ParamAusDatei is True, writes them into bytSollwert.
Partial Module Kennungen
    Sub WertAnzeigenD4(ByVal A As String, ByVal B As String)
        Dim C As Single
        Dim I As Integer
        ' Fnenn and Nnenn are shared fields read as big-endian words from offsets that depend on
        ' the file type. For any other type they keep their last values.
        If Dateityp.IndexOf(".STW") <> -1 Then
            Fnenn = bytSollwert(&H56) * 256 + bytSollwert(&H57)
            Nnenn = bytSollwert(&H54) * 256 + bytSollwert(&H55)
        End If
        If Dateityp.IndexOf(".1KE") <> -1 Or Dateityp.IndexOf(".2KE") <> -1 Then
            Fnenn = bytSollwert(Val("&H76")) * 256 + bytSollwert(Val("&H77"))
            Nnenn = bytSollwert(Val("&HA2")) * 256 + bytSollwert(Val("&HA3"))
        End If
        ' With a raw value in B the result is Nnenn*Fnenn divided by it. E.g. Fnenn 50, Nnenn 1500
        ' and B "0100" give 75000/256 = 292.97, rounded to 293 by the Integer assignment.
        If B <> "" Then
            ' This compares text, not numbers, so the threshold only holds when B is four
            ' uppercase hex digits. A zero raw value shows 0 as well.
            If B >= "F000" Or Val("&H" & B) = 0 Then
                strSollIst = "0"
                Länge()
            Else
                C = Val("&H" & B)
                I = Nnenn * Fnenn / C
                strSollIst = I
                Länge()
            End If
            Exit Sub
        End If
        ' Without B, A is an address. E.g. "0144" with AdrH "01" reads image bytes 0x44 and 0x45.
        If B = "" Then
            I = Val("&H" & A)
            Dim II As Integer = Val("&H" & AdrH) * 256
            Dim III As Integer = I - II
            I = bytSollwert(III) * 256 + bytSollwert(III + 1)
            ' A zero word returns before strSollIst or Länge are touched, so the previous display
            ' text stays.
            If I = 0 Then Exit Sub
            II = Fnenn
            III = Nnenn
            ' This uses integer division, so the same numbers as above give 292, not 293.
            C = ((II * III) \ I)
        End If
        strSollIst = C
        ' In .STW images where the low two bits of byte 0x2E are both clear, these four addresses
        ' show a dash placeholder instead of a number.
        If (bytSollwert(&H2E) And 3) = 0 And Dateityp.IndexOf(".STW") <> -1 Then
            If A = "0144" Or A = "0146" Or A = "0148" Or A = "014A" Then strSollIst = " ----"
        End If
        Länge()
    End Sub

    Sub WertAnzeigenD5(ByVal A As String, ByVal B As String)
        Dim inmax As Integer
        ' A file type not listed leaves inmax at 0.
        If Dateityp.IndexOf(".STW") <> -1 Then inmax = bytSollwert(&H2C) * 256 + bytSollwert(&H2D)
        If Dateityp.IndexOf(".NAE") <> -1 Then inmax = bytSollwert(&H3C) * 256 + bytSollwert(&H3D)
        If Dateityp.IndexOf(".1KE") <> -1 Then inmax = bytSollwert(&H76) * 256 + bytSollwert(&H77)
        If Dateityp.IndexOf(".2KE") <> -1 Then inmax = bytSollwert(&H76) * 256 + bytSollwert(&H77)
        Dim iA As Integer
        Dim I As Integer
        If B = "" Then
            iA = Val("&H" & A)
            I = Val("&H" & AdrH) * 256
            I = iA - I
            iA = bytSollwert(I) * 256 + bytSollwert(I + 1)
        Else
            iA = Val("&H" & B)
        End If
        ' The raw value is scaled to 0..360 and clamped, e.g. raw 16384 with inmax 32768 gives
        ' 180. With inmax 0 nothing is shown and Länge is not called.
        If inmax <> 0 Then
            Dim R As Single = (360 * iA) / inmax
            If R < 0 Then
                R = 0
            End If
            If R > 360 Then R = 360
            strSollIst = CStr(CLng(R))
            Länge()
        End If
    End Sub

    ''' <summary>
    ''' Edits a value the device stores as a reciprocal: the entry is divided into the same constant
    ''' WertAnzeigenD6 uses, so reading it back gives roughly the entered number.
    ''' </summary>
    Sub WerteingebenD6(ByVal a As Integer)
        Fnenn = bytSollwert(&H56) * 256 + bytSollwert(&H57)
        Dim strA As String = strParameterText(NmrSollwert)
        Dim b As Integer
        ' With no dash IndexOf gives -1 and Remove(0, 0) keeps the whole text as the title. A dash
        ' at position 0 leaves TitelText unchanged.
        b = strA.IndexOf("-")
        If b <> 0 Then
            strA = strA.Remove(0, b + 1)
            TitelText = strA
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigenD6(ParaAdr(NmrSollwert), "")
        HexByte = False
        Dim tst As New Form5
        tst.ShowDialog()
        If bolFlag = True Then
            strA = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & strA) - Val("&H" & AdrH) * 256
            Dim IS1 As Single
            Dim I As Integer = sinNeuesSoll
            ' A zero entry is skipped, as it is the divisor.
            If I <> 0 Then
                ' Bit 1 of byte 0x2E selects 10000000 instead of 250000, and file names containing
                ' "A70-018" always use 250000. E.g. entry 1000 gives 250 (bytes 0, 250) or 10000
                ' (bytes 39, 16).
                If bytSollwert(&H2E) And 2 Then
                    IS1 = 10000000 / I
                Else
                    IS1 = 250000 / I
                End If
                If Datei.IndexOf("A70-018") <> -1 Then
                    IS1 = 250000 / I
                End If
                I = IS1
                HighB = I \ 256
                LowB = I - HighB * 256
                DWert1 = HighB
                Dwert2 = LowB
                ' SollAbhängigkeit gets the raw word in both the send and the image-write path.
                If ParamAusDatei = False Then
                    DatenSenden(2, strA)
                    SollAbhängigkeit(strA, I)
                Else
                    bytSollwert(EADR) = HighB
                    bytSollwert(EADR + 1) = LowB
                    SollAbhängigkeit(strA, I)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A non-empty B leaves strSollIst unchanged and only calls Länge. A zero word returns without
    ''' calling Länge.
    ''' </summary>
    Sub WertAnzeigenD6(ByVal A As String, ByVal B As String)
        If B = "" Then
            Dim MyI As Integer = Val("&H" & A)
            Dim MyII As Integer = Val("&H" & AdrH) * 256
            MyII = MyI - MyII
            MyI = bytSollwert(MyII) * 256 + bytSollwert(MyII + 1)
            If MyI = 0 Then Exit Sub
            Dim Sollwert As Single
            ' Same constant choice as WerteingebenD6, e.g. raw 250 with the bit clear shows 1000.
            If bytSollwert(&H2E) And 2 Then
                Sollwert = 10000000 / MyI
            Else
                Sollwert = 250000 / MyI
            End If
            If Datei.IndexOf("A70-018") <> -1 Then
                Sollwert = 250000 / MyI
            End If
            MyI = Sollwert
            strSollIst = MyI
        End If
        Länge()
    End Sub

    ''' <summary>
    ''' Same flow as WerteingebenD6, but the entry is stored as the raw word without scaling and
    ''' without calling SollAbhängigkeit, e.g. 1000 becomes bytes 3 and 232.
    ''' </summary>
    Sub WerteingebenD7(ByVal a As Integer)
        Dim strA As String = strParameterText(NmrSollwert)
        Dim b As Integer
        b = strA.IndexOf("-")
        If b <> 0 Then
            strA = strA.Remove(0, b + 1)
            TitelText = strA
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigenD7(ParaAdr(NmrSollwert), "")
        Dim tst As New Form5

        HexByte = False
        tst.ShowDialog()
        If bolFlag = True Then
            strA = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & strA) - Val("&H" & AdrH) * 256
            Dim I As Integer = sinNeuesSoll
            HighB = I \ 256
            LowB = I - HighB * 256

            DWert1 = HighB
            Dwert2 = LowB
            If ParamAusDatei = False Then
                DatenSenden(2, strA)
            Else
                bytSollwert(EADR) = HighB
                bytSollwert(EADR + 1) = LowB
            End If
        End If
    End Sub

    Sub WertAnzeigenD7(ByVal A As String, ByVal B As String)
        Dim I As Integer
        If B = "" Then
            Dim MyI As Integer = Val("&H" & A)
            Dim MyII As Integer = Val("&H" & AdrH) * 256
            MyII = MyI - MyII
            MyI = bytSollwert(MyII) * 256 + bytSollwert(MyII + 1)
            I = MyI
        Else
            I = Val("&H" & B)
        End If
        strSollIst = I
        Länge()
    End Sub

    ''' <summary>
    ''' Edits a one-byte value scaled against a full-scale word found elsewhere in the image.
    ''' </summary>
    Sub WerteingebenD8(ByVal a As Integer)
        Dim strA As String = strParameterText(NmrSollwert)
        Dim b As Integer
        b = strA.IndexOf("-")
        If b <> 0 Then
            strA = strA.Remove(0, b + 1)
            TitelText = strA
        End If
        strA = ParaAdr(NmrSollwert)
        Dim bit As Byte
        Dim pseudo As Integer
        ' The address picks the mode bit in byte 0x6F and the offset of the full-scale word. Any
        ' other address leaves both at 0, so bytes 0 and 1 are read and the unipolar branch is
        ' always taken.
        If strA = "0176" Or strA = "016C" Then bit = 4 : pseudo = Val("&H74")
        If strA = "0140" Or strA = "0141" Then pseudo = Val("&H42") : bit = 8
        Dim maxwert As Integer = bytSollwert(pseudo) * 256 + bytSollwert(pseudo + 1)
        sinSWmax = maxwert
        ' Clear bit gives a range from 1% of maxwert to maxwert. A set bit gives -maxwert/4 to
        ' maxwert. These limits are written back into ParaMin/ParaMax.
        If (bytSollwert(&H6F) And bit) = 0 Then
            sinSWmin = maxwert * 0.01
        Else
            sinSWmin = -(maxwert / 4)
        End If
        ParaMin(NmrSollwert) = sinSWmin
        ParaMax(NmrSollwert) = sinSWmax
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigenD8(ParaAdr(NmrSollwert), "")
        Dim tst As Form3
        If maxwert < 255 Then
            tst = New Form3
            tst.ShowDialog()
        Else
            HexByte = False
            Dim tst2 As New Form5
            tst2.ShowDialog()
        End If
        If bolFlag = False Then Exit Sub
        ' This is checked only after the dialog, as maxwert is the divisor below.
        If maxwert = 0 Then Exit Sub
        Dim I As Integer
        Dim S As Single
        strA = ParaAdr(NmrSollwert)
        EADR = CInt("&H" & strA) - Val("&H" & AdrH) * 256
        ' Unipolar raw is entry*245/maxwert, e.g. 500 of 1000 gives 122.5, stored as 122 because
        ' the conversion rounds half to even. Bipolar raw is entry*196/maxwert + 49, so 0 maps to
        ' 49 and maxwert to 245. Results outside 1..255 return without storing, e.g. -250 of 1000
        ' gives 0.
        If (bytSollwert(&H6F) And bit) = 0 Then
            S = 245 / maxwert
            S = sinNeuesSoll * S
            If S < 1 Or S > 255 Then Exit Sub
            I = S
        Else
            S = sinNeuesSoll * 196 / maxwert
            S = S + 49
            If S < 1 Or S > 255 Then Exit Sub
            I = S
        End If
        DWert1 = I
        If ParamAusDatei = False Then
            DatenSenden(1, strA)
            SollAbhängigkeit(strA, I)
        Else
            bytSollwert(EADR) = I
            SollAbhängigkeit(strA, I)
        End If


    End Sub

    ''' <summary>
    ''' Reverses the WerteingebenD8 conversion, using the same address rules for the mode bit and
    ''' full-scale word.
    ''' </summary>
    Sub WertAnzeigenD8(ByVal A As String, ByVal B As String)
        Dim bit As Byte
        Dim pseudo As Integer
        If A = "0176" Or A = "016C" Then bit = 4 : pseudo = Val("&H74")
        If A = "0140" Or A = "0141" Then pseudo = Val("&H42") : bit = 8
        Dim maxwert As Integer = bytSollwert(pseudo) * 256 + bytSollwert(pseudo + 1)
        Dim iA As Integer = Val("&H" & A)
        Dim I As Integer = Val("&H" & AdrH) * 256
        I = iA - I
        Dim S As Single
        If B = "" Then
            If (bytSollwert(&H6F) And bit) = 0 Then
                S = maxwert / 245
                S = S * bytSollwert(I)
            Else
                S = maxwert / 196 * (bytSollwert(I) - 49)
            End If
        Else

            iA = Val("&H" & B)
            If (bytSollwert(&H6F) And bit) = 0 Then
                S = maxwert / 245
                S = S * iA
            Else
                S = maxwert / 196 * (iA - 49)
            End If

        End If
        ' Below 255 the result keeps one decimal, otherwise it becomes a whole number. E.g.
        ' maxwert 100 and raw 122 give 49.796, shown as 49.8, while maxwert 1000 and raw 122 give
        ' 497.96, shown as 498.
        If maxwert < 255 Then
            pseudo = S * 10
            S = pseudo / 10
        Else
            pseudo = S
            S = pseudo
        End If
        strSollIst = S
        Länge()
    End Sub

    ''' <summary>
    ''' Sets or clears one bit in each of four flag bytes, choosing for each byte from the dialog's
    ''' RetFe values.
    ''' </summary>
    Sub WertEingebenD9(ByVal A As Integer)
        Dim strA As String = strParameterText(NmrSollwert)
        Dim b As Integer
        b = strA.IndexOf("-")
        If b <> 0 Then
            strA = strA.Remove(0, b + 1)
            TitelText = strA
        End If
        If Datei.IndexOf("A70-010") = -1 And Datei.IndexOf("A70-025") = -1 Then
            SWText = strtexte(23)
        Else
            SWText = strtexte(125)
        End If

        strA = ParaAdr(NmrSollwert)
        WertAnzeigenD9(ParaAdr(NmrSollwert))

        Dim tst As New Form8
        tst.ShowDialog()
        If bolFlag = True Then
            strA = ParaAdr(NmrSollwert)
            Dim bezug As Byte
            ' The address picks a one-bit mask, e.g. "0110" gives 16. Any other address gives 0,
            ' which leaves every byte unchanged below. bezug2 is every bit except that one.
            If strA = "0101" Then bezug = 1
            If strA = "0102" Then bezug = 2
            If strA = "0104" Then bezug = 4
            If strA = "0108" Then bezug = 8
            If strA = "0110" Then bezug = 16
            If strA = "0120" Then bezug = 32
            If strA = "0140" Then bezug = 64
            If strA = "0180" Then bezug = 128
            Dim bezug2 As Byte
            bezug2 = Not bezug

            Dim FeAHex As String = "61"
            Dim FeVHex As String = "63"
            Dim FeSHex As String = "65"
            Dim FeIHex As String = "67"
            ' Adding 256 to the image offset builds the send address, e.g. 0x61 becomes "161".
            If Dateityp.IndexOf(".1KE") <> -1 Or Dateityp.IndexOf(".2KE") <> -1 Then
                FeAHex = "81"
                FeVHex = "83"
                FeSHex = "85"
                FeIHex = "87"
            End If

            Dim FeA As Byte = bytSollwert(Val("&H" & FeAHex))
            Dim FeV As Byte = bytSollwert(Val("&H" & FeVHex))
            Dim FeS As Byte = bytSollwert(Val("&H" & FeSHex))
            Dim FeI As Byte = bytSollwert(Val("&H" & FeIHex))
            Dim FeAHexAdr As String = Hex(Val("&H" & FeAHex) + 256)
            Dim FeVHexAdr As String = Hex(Val("&H" & FeVHex) + 256)
            Dim FeSHexAdr As String = Hex(Val("&H" & FeSHex) + 256)
            Dim FeIHexAdr As String = Hex(Val("&H" & FeIHex) + 256)


            ' A value of 0 sets the bit and 1 clears it; any other value leaves that byte alone.
            ' sinNeuesSoll is overwritten as scratch for each byte.
            Select Case RetFeA
                Case 0
                    sinNeuesSoll = FeA Or bezug
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False Then DatenSenden(1, FeAHexAdr) Else bytSollwert(Val("&H" & FeAHex)) = sinNeuesSoll
                Case 1
                    sinNeuesSoll = FeA And bezug2
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False Then DatenSenden(1, FeAHexAdr) Else bytSollwert(Val("&H" & FeAHex)) = sinNeuesSoll
            End Select

            Select Case RetFeV
                Case 0
                    sinNeuesSoll = FeV Or bezug
                    DWert1 = sinNeuesSoll
                    ' Unlike the first byte, this one and the next two go into the image rather
                    ' than being sent when DatenFehler is 244, even when online.
                    If ParamAusDatei = False And DatenFehler <> 244 Then DatenSenden(1, FeVHexAdr) Else bytSollwert(Val("&H" & FeVHex)) = sinNeuesSoll
                Case 1
                    sinNeuesSoll = FeV And bezug2
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then DatenSenden(1, FeVHexAdr) Else bytSollwert(Val("&H" & FeVHex)) = sinNeuesSoll
            End Select

            Select Case RetFeS
                Case 0
                    sinNeuesSoll = FeS Or bezug
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then DatenSenden(1, FeSHexAdr) Else bytSollwert(Val("&H" & FeSHex)) = sinNeuesSoll
                Case 1
                    sinNeuesSoll = FeS And bezug2
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then DatenSenden(1, FeSHexAdr) Else bytSollwert(Val("&H" & FeSHex)) = sinNeuesSoll
            End Select

            Select Case RetFeI
                Case 0
                    sinNeuesSoll = FeI Or bezug
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then DatenSenden(1, FeIHexAdr) Else bytSollwert(Val("&H" & FeIHex)) = sinNeuesSoll
                Case 1
                    sinNeuesSoll = FeI And bezug2
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And DatenFehler <> 244 Then DatenSenden(1, FeIHexAdr) Else bytSollwert(Val("&H" & FeIHex)) = sinNeuesSoll
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Joins four texts with dashes, one per flag byte. Each is one of a pair of strtexte entries,
    ''' chosen by whether the address's bit is set.
    ''' </summary>
    Sub WertAnzeigenD9(ByVal a As String)
        strSollIst = ""
        Dim FeA As Byte = bytSollwert(Val("&H61"))
        Dim FeV As Byte = bytSollwert(Val("&H63"))
        Dim FeS As Byte = bytSollwert(Val("&H65"))
        Dim FeI As Byte = bytSollwert(Val("&H67"))
        If Dateityp.IndexOf(".1KE") <> -1 Or Dateityp.IndexOf(".2KE") <> -1 Then
            FeA = bytSollwert(Val("&H81"))
            FeV = bytSollwert(Val("&H83"))
            FeS = bytSollwert(Val("&H85"))
            FeI = bytSollwert(Val("&H87"))
        End If


        ' For an unknown address bezug stays 0, so every test succeeds and the first text of each
        ' pair is shown.
        Dim bezug As Integer
        If a = "0101" Then bezug = 1
        If a = "0102" Then bezug = 2
        If a = "0104" Then bezug = 4
        If a = "0108" Then bezug = 8
        If a = "0110" Then bezug = 16
        If a = "0120" Then bezug = 32
        If a = "0140" Then bezug = 64
        If a = "0180" Then bezug = 128
        If (FeA And bezug) = bezug Then strSollIst = strSollIst & strtexte(24) & "-" Else strSollIst = strSollIst & strtexte(25) & "-"
        If (FeV And bezug) = bezug Then strSollIst = strSollIst & strtexte(26) & "-" Else strSollIst = strSollIst & strtexte(27) & "-"
        If (FeS And bezug) = bezug Then strSollIst = strSollIst & strtexte(28) & "-" Else strSollIst = strSollIst & strtexte(29) & "-"
        If (FeI And bezug) = bezug Then strSollIst = strSollIst & strtexte(30) Else strSollIst = strSollIst & strtexte(31)
        Länge()



    End Sub

End Module
