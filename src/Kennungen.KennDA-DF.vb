' Edits and displays setpoint parameters that are stored in several raw encodings: one bit spread
' over three bytes, a byte with an offset and scale, a two-byte value that depends on a frequency,
' a byte scaled to 0–60, a two-byte code looked up in a table, and a byte scaled by a voltage
' factor. Most WertEingeben routines build the dialog title and range text and call their
' WertAnzeigen partner to fill strSollIst with the current value. They then show a modal dialog
' and, only if bolFlag is set afterwards, convert sinNeuesSoll back to raw bytes. These go to
' DatenSenden with DWert1 and Dwert2 holding the bytes, or, when ParamAusDatei is true, straight
' into bytSollwert at the address minus AdrH*256. The display routines read bytSollwert unless a
' hex string B is passed in.
Partial Module Kennungen

    ''' <summary>
    ''' The low byte of the parameter address picks one bit, for example "0110" gives 16. The
    ''' dialog's RetFeV, RetFeS and RetFeI choose, per byte &amp;H69, &amp;H6A and &amp;H6B, whether
    ''' that bit is set (0) or cleared (1).
    ''' </summary>
    Public Sub WertEingebenDA(ByVal A As Integer)
        Dim Punkt As Integer
        Dim strAdr As String
        Dim probe As Byte
        Dim form As Form8
        Dim Fein As String
        Dim MaskeInv As Byte
        Dim B1, B2, B3 As Byte

        Fein = strParameterText(NmrSollwert)
        Punkt = Fein.IndexOf("-")
        ' IndexOf gives -1 when there is no dash, and Remove(0, 0) then keeps the whole text as
        ' the title. A dash at position 0 leaves TitelText as it was. Example: "12-Pumpe" gives
        ' Punkt 2 and the title "Pumpe".
        If Not Punkt = 0 Then
            Fein = Fein.Remove(0, Punkt + 1)
            TitelText = Fein
        End If
        ' Datei names containing either of the two strings get strtexte(125) instead of
        ' strtexte(23).
        If Datei.IndexOf("A70-010") = -1 And Datei.IndexOf("A70-025") = -1 Then
            SWText = strtexte(23) 'SW Text
        Else
            SWText = strtexte(125)
        End If
        strAdr = ParaAdr(NmrSollwert)
        WertAnzeigenDA(strAdr)
        form = New Form8
        form.ShowDialog()
        If bolFlag = True Then
            strAdr = ParaAdr(NmrSollwert)
            If strAdr = "0101" Then probe = 1
            If strAdr = "0102" Then probe = 2
            If strAdr = "0104" Then probe = 4
            If strAdr = "0108" Then probe = 8
            If strAdr = "0110" Then probe = 16
            If strAdr = "0120" Then probe = 32
            If strAdr = "0140" Then probe = 64
            If strAdr = "0180" Then probe = 128
            ' MaskeInv is the same mask inverted, so And clears just that bit. For an address not in
            ' the list probe stays 0, and both Or and And then leave the byte unchanged.
            MaskeInv = Not probe

            ' All three bytes are read before any of them changes, so each Select works from the
            ' state shown in the dialog.
            B1 = bytSollwert(Val("&H69"))
            B2 = bytSollwert(Val("&H6A"))
            B3 = bytSollwert(Val("&H6B"))
            ' A RetFe value other than 0 or 1 leaves its byte untouched. Example: B1 = &H05 with
            ' probe 16 becomes &H15 when set; clearing with MaskeInv &HEF turns &H15 back into
            ' &H05.
            Select Case RetFeV
                Case 0
                    sinNeuesSoll = B1 Or probe
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False Then
                        DatenSenden(1, "0169")
                    Else
                        bytSollwert(Val("&H69")) = sinNeuesSoll
                    End If
                Case 1
                    sinNeuesSoll = B1 And MaskeInv
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False Then
                        DatenSenden(1, "0169")
                    Else
                        bytSollwert(Val("&H69")) = sinNeuesSoll
                    End If
            End Select
            Select Case RetFeS
                Case 0
                    sinNeuesSoll = B2 Or probe
                    DWert1 = sinNeuesSoll
                    ' For the second and third bytes, DatenFehler 244 also routes the value into
                    ' bytSollwert instead of sending it. The first byte has no such check.
                    If ParamAusDatei = False And Not DatenFehler = 244 Then
                        DatenSenden(1, "016A")
                    Else
                        bytSollwert(Val("&H6A")) = sinNeuesSoll
                    End If
                Case 1
                    sinNeuesSoll = B2 And MaskeInv
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And Not DatenFehler = 244 Then
                        DatenSenden(1, "016A")
                    Else
                        bytSollwert(Val("&H6A")) = sinNeuesSoll
                    End If
            End Select
            Select Case RetFeI
                Case 0
                    sinNeuesSoll = B3 Or probe
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And Not DatenFehler = 244 Then
                        DatenSenden(1, "016B")
                    Else
                        bytSollwert(Val("&H6B")) = sinNeuesSoll
                    End If
                Case 1
                    sinNeuesSoll = B3 And MaskeInv
                    DWert1 = sinNeuesSoll
                    If ParamAusDatei = False And Not DatenFehler = 244 Then
                        DatenSenden(1, "016B")
                    Else
                        bytSollwert(Val("&H6B")) = sinNeuesSoll
                    End If
            End Select

        End If
    End Sub




    ''' <summary>
    ''' Chooses one of two texts per byte (26/27, 28/29, 30/31) depending on whether the bit is set,
    ''' joined by dashes. For an unlisted address probe is 0, so (B And 0) = 0 holds and all three
    ''' "set" texts are chosen.
    ''' </summary>
    Public Sub WertAnzeigenDA(ByVal a As String)
        Dim probe As Integer
        Dim B1, B2, B3 As Byte

        strSollIst = ""
        B1 = bytSollwert(Val("&H69"))
        B2 = bytSollwert(Val("&H6A"))
        B3 = bytSollwert(Val("&H6B"))
        If a = "0101" Then probe = 1
        If a = "0102" Then probe = 2
        If a = "0104" Then probe = 4
        If a = "0108" Then probe = 8
        If a = "0110" Then probe = 16
        If a = "0120" Then probe = 32
        If a = "0140" Then probe = 64
        If a = "0180" Then probe = 128
        If (B1 And probe) = probe Then
            strSollIst = strSollIst & strtexte(26) & "-"
        Else
            strSollIst = strSollIst & strtexte(27) & "-"
        End If
        If (B2 And probe) = probe Then
            strSollIst = strSollIst & strtexte(28) & "-"
        Else
            strSollIst = strSollIst & strtexte(29) & "-"
        End If
        If (B3 And probe) = probe Then
            strSollIst = strSollIst & strtexte(30)
        Else
            strSollIst = strSollIst & strtexte(31)
        End If
        Länge()
    End Sub

    ''' <summary>
    ''' Display value = raw/8 + 2.5, so a dialog value v is stored as (v − 2.5)*8. Example: 10 gives
    ''' 60.
    ''' </summary>
    Public Sub WertEingebenDB(ByVal A As Integer)
        Dim F As String
        Dim Punkt As Integer
        Dim form As Form3
        Dim Fein As String


        Fein = strParameterText(NmrSollwert)
        Punkt = Fein.IndexOf("-")
        If Not Punkt = 0 Then
            Fein = Fein.Remove(0, Punkt + 1)
            TitelText = Fein
        End If

        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)

        WertAnzeigenDB(ParaAdr(NmrSollwert), "")
        form = New Form3
        form.ShowDialog()
        If bolFlag = True Then
            F = ParaAdr(NmrSollwert)
            ' EADR is the offset into bytSollwert. Example: address "0169" with AdrH "01" gives
            ' &H169 − &H100 = &H69.
            EADR = CInt("&H" & F) - Val("&H" & AdrH) * 256
            sinNeuesSoll = (sinNeuesSoll - 2.5) * 8
            DWert1 = sinNeuesSoll
            If ParamAusDatei = False Then
                DatenSenden(1, F)
            Else
                bytSollwert(EADR) = sinNeuesSoll
            End If
        End If
    End Sub

    ''' <summary>
    ''' The raw byte goes through raw/8 + 2.5, then is scaled by 10, rounded, and divided by 10 to
    ''' keep one decimal. Example: raw 60 gives 10.0, raw 61 gives 10.125, which becomes 101 and
    ''' then "10.1".
    ''' </summary>
    Public Sub WertAnzeigenDB(ByVal A As String, ByVal B As String)
        Dim ZahlS As Single
        Dim Zahl As Integer

        If B = "" Then
            ZahlS = Val("&H" & A)
            Zahl = Val("&H" & AdrH) * 256
            Zahl = CInt(ZahlS - Zahl)
            ZahlS = bytSollwert(Zahl)
        Else
            ZahlS = Val("&H" & B)
        End If
        ZahlS = ((ZahlS / 8) + 2.5) * 10
        Zahl = CInt(ZahlS)
        strSollIst = (Zahl / 10)
        Dim pt As String
        ' Assigning 4.5 to a String uses the current culture, so comparing with "4.5" tells
        ' whether the decimal separator is a point or a comma. That separator is then used to
        ' append ",0" or ".0" to whole numbers.
        pt = 4.5
        If pt = "4.5" Then
            pt = "."
        Else
            pt = ","
        End If
        ZahlS = strSollIst.IndexOf(pt)
        If ZahlS = -1 Then
            strSollIst = strSollIst & pt & "0"
        End If
        ' For these Datei types, bit 16 of byte &H5D being set replaces the shown value with
        ' "----".
        If Not (Datei.IndexOf("A70-005") = -1) Or Not (Datei.IndexOf("A70-006") = -1) _
        Or Not (Datei.IndexOf("A70-002") = -1) Or Not (Datei.IndexOf("A70-021") = -1) Then
            If (bytSollwert(CInt("&H5D")) And 16) = 16 Then strSollIst = "----"
        End If
        Länge()
    End Sub

    Public Sub WerteingebenDC(ByVal a As Integer)
        Dim F As String
        Dim Punkt As Integer
        Dim Freq As Integer
        Dim Zahl As Single
        Dim Zahl2 As Single
        Dim Halb As String
        Dim form As Komma2


        ' Freq comes from the same bytes as in WertAnzeigenDC; for other types it stays 0.
        If Not (Dateityp.IndexOf(".STW") = -1) Then
            Freq = bytSollwert(CInt("&H2C")) * 256 + bytSollwert(CInt("&H2D"))
        End If
        If Not (Dateityp.IndexOf(".NAE") = -1) Then
            Freq = bytSollwert(CInt("&H3C")) * 256 + bytSollwert(CInt("&H3D"))
        End If
        If Not (Dateityp.IndexOf(".1KE") = -1) Or Not (Dateityp.IndexOf(".2KE") = -1) Then
            Freq = bytSollwert(CInt("&H76")) * 256 + bytSollwert(CInt("&H77"))
        End If
        Halb = strParameterText(NmrSollwert)
        Punkt = Halb.IndexOf("-")
        If Not Punkt = 0 Then
            Halb = Halb.Remove(0, Punkt + 1)
            TitelText = Halb
        End If

        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigenDC(ParaAdr(NmrSollwert), "")
        form = New Komma2
        form.ShowDialog()
        If bolFlag = True Then
            F = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & F) - Val("&H" & AdrH) * 256
            ' Scaled by 100, matching the division by 100 in WertAnzeigenDC.
            sinNeuesSoll = sinNeuesSoll * 100
            ' The base is 5000 below Freq 8000 and 10000 from there up, chosen the same way as in
            ' WertAnzeigenDC.
            If Freq < 8000 Then
                Punkt = 5000
            Else
                Punkt = 10000
            End If
            ' Worked example: Freq 5000 and dialog value 1.00 give 25,000,000/5000 − 100 = 4900.
            ' Then 25,000,000/4900 ≈ 5102.04, minus Freq gives 102.04, stored as 102 (high 0, low
            ' 102).
            Zahl = (((Punkt * 5000) / Freq) - sinNeuesSoll)
            ' A zero difference or no Freq would divide by zero, so nothing is sent or stored then.
            If Not (Zahl = 0) And Freq <> 0 Then
                Zahl2 = (Punkt * 5000) / Zahl
                Zahl = Zahl2 - Freq
                Punkt = CInt(Zahl)
                ' Split into a high and a low byte. The high byte goes first, at EADR when stored,
                ' and the low byte at EADR+1.
                HighB = Punkt \ 256
                LowB = Punkt - HighB * 256
                DWert1 = HighB
                Dwert2 = LowB
                If ParamAusDatei = False Then
                    DatenSenden(2, F)
                    ' SollAbhängigkeit gets the address and the raw word in both branches, so
                    ' stored and sent values are followed up alike.
                    SollAbhängigkeit(F, Punkt)
                Else
                    bytSollwert(EADR) = HighB
                    bytSollwert(EADR + 1) = LowB
                    SollAbhängigkeit(F, Punkt)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Freq is read as a big-endian word from bytes that depend on the file type. Example: Freq
    ''' 5000 and raw 102 give K = 5000, then 25,000,000/5102 ≈ 4900.04, then K − 4900.04 ≈ 99.96,
    ''' rounded to 100, shown as 1.
    ''' </summary>
    Public Sub WertAnzeigenDC(ByVal A As String, ByVal B As String)
        Dim ZahlS As Single
        Dim Zahl As Integer
        Dim Zahl2 As Single
        Dim Freq As Integer

        If Not (Dateityp.IndexOf(".STW") = -1) Then
            Freq = bytSollwert(CInt("&H2C")) * 256 + bytSollwert(CInt("&H2D"))
        End If
        If Not (Dateityp.IndexOf(".NAE") = -1) Then
            Freq = bytSollwert(CInt("&H3C")) * 256 + bytSollwert(CInt("&H3D"))
        End If
        If Not (Dateityp.IndexOf(".1KE") = -1) Then
            Freq = bytSollwert(CInt("&H76")) * 256 + bytSollwert(CInt("&H77"))
        End If
        If Not (Dateityp.IndexOf(".2KE") = -1) Then
            Freq = bytSollwert(CInt("&H76")) * 256 + bytSollwert(CInt("&H77"))
        End If
        If B = "" Then
            Zahl = Val("&H" & A)
            ZahlS = Val("&H" & AdrH) * 256
            Zahl = Zahl - ZahlS
            ' The stored value is a big-endian word at the offset and the following byte.
            Zahl = bytSollwert(Zahl) * 256 + bytSollwert(Zahl + 1)
        Else
            ' This is a text comparison. For four uppercase hex digits it catches F000 to FFFF,
            ' which are shown as "00.00".
            If B >= "F000" Then
                strSollIst = "00.00"
                Format2()
                Exit Sub
            End If
            Zahl = Val("&H" & B)
        End If
        If Freq < 8000 Then
            ZahlS = 5000
        Else
            ZahlS = 10000
        End If
        ' Freq 0, including a Dateityp that matches none of the types above, returns without
        ' changing strSollIst or calling Format2.
        If Freq = 0 Then Exit Sub
        ZahlS = ZahlS * 5000 / Freq
        Zahl2 = Freq + Zahl
        If Zahl2 = 0 Then Exit Sub
        Zahl2 = ZahlS * 5000 / Zahl2
        ZahlS = ZahlS - Zahl2
        ' The value is rounded to whole hundredths before the division by 100.
        Zahl = CInt(ZahlS)
        ZahlS = (Zahl / 100)

        strSollIst = ZahlS
        Format2()
    End Sub

    ''' <summary>
    ''' A byte spans 0 to 60: the dialog value v is stored as v*255/60, so 30 gives 127.5 before it
    ''' reaches the byte.
    ''' </summary>
    Public Sub WerteingebenDD(ByVal a As Integer)
        Dim Punkt As Integer
        Dim form As Form5
        Dim Fein As String

        Fein = strParameterText(NmrSollwert)
        Punkt = Fein.IndexOf("-")
        If Not Punkt = 0 Then
            Fein = Fein.Remove(0, Punkt + 1)
            TitelText = Fein
        End If

        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigenDD(ParaAdr(NmrSollwert), "")
        HexByte = False
        form = New Form5
        form.ShowDialog()
        If bolFlag = True Then
            Fein = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & Fein) - Val("&H" & AdrH) * 256
            sinNeuesSoll = sinNeuesSoll * 255 / 60
            DWert1 = sinNeuesSoll
            If ParamAusDatei = False Then
                DatenSenden(1, Fein)
            Else
                bytSollwert(EADR) = sinNeuesSoll
            End If
        End If
    End Sub

    Public Sub WertAnzeigenDD(ByVal A As String, ByVal B As String)
        Dim Zahl As Integer
        If B = "" Then
            Zahl = Val("&H" & A)
            Dim ZahlS As Integer = Val("&H" & AdrH) * 256
            Zahl = Zahl - ZahlS
            Zahl = bytSollwert(Zahl)
        Else
            Zahl = Val("&H" & B)
        End If
        ' Example: raw 128 gives 128*60/255 ≈ 30.1, shown as "30".
        Zahl = CInt(Zahl * 60 / 255)
        strSollIst = CStr(Zahl)
        Länge()
    End Sub

    ''' <summary>
    ''' For address "0100" the routine returns at once, before anything is shown or changed. Unlike
    ''' the other routines, the title is the full parameter text with nothing removed.
    ''' </summary>
    Public Sub WertEingebenDE(ByVal A As Integer)
        Dim F As String
        If ParaAdr(NmrSollwert) = "0100" Then Exit Sub
        Dim Zahl As Integer
        Dim form As Form11
        Dim Fein As String

        Fein = strParameterText(NmrSollwert)
        WertAnzeigenDE(ParaAdr(NmrSollwert), "")
        TitelText = Fein
        form = New Form11
        form.ShowDialog()
        If bolFlag = True Then
            F = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & F) - Val("&H" & AdrH) * 256
            If Not (F = "00") Then
                If Sonder = True Then
                    ' Val of a four-digit &H string returns a negative number from 8000 upward, so
                    ' 65536 is added. Example: "FFFF" gives −1, then 65535, so high 255 and low
                    ' 255.
                    Zahl = Val("&H" & SonderFlag)
                    If Zahl < 0 Then Zahl = 65536 + Zahl
                Else
                    F = ParaAdr(NmrSollwert)
                    ' Here sinNeuesSoll is an index into RelFunkKenn, and the hex code at that
                    ' index becomes the stored word.
                    Zahl = CInt(sinNeuesSoll)
                    Zahl = Val("&H" & RelFunkKenn(Zahl))
                    If Zahl < 0 Then Zahl = 65536 + Zahl
                End If
                HighB = Zahl \ 256
                LowB = Zahl - HighB * 256
                DWert1 = HighB
                Dwert2 = LowB
                If ParamAusDatei = False Then
                    DatenSenden(2, F)
                Else
                    bytSollwert(EADR) = HighB
                    bytSollwert(EADR + 1) = LowB
                End If
            End If
        End If
        ' This runs whether or not the dialog was confirmed.
        If AnzRel = True Then
            AnaWechsel = "IstRel"
        End If
    End Sub

    ''' <summary>
    ''' An address whose offset is 0 leaves strSollIst empty.
    ''' </summary>
    Public Sub WertAnzeigenDE(ByVal a As String, ByVal B As String)
        Dim Zahl As Integer
        Dim ZahlS As String

        strSollIst = ""
        If B = "" Then
            Zahl = Val("&H" & a)
            Dim ZahlB As Integer = Val("&H" & AdrH) * 256
            Zahl = Zahl - ZahlB
            If Zahl = 0 Then Exit Sub
            ' The word is turned into hex and padded to four digits, for example &H1A to "001A",
            ' so that it matches the RelFunkKenn entries.
            ZahlS = Hex(bytSollwert(Zahl) * 256 + bytSollwert(Zahl + 1))
            If Len(ZahlS) < 4 Then
                Do
                    ZahlS = "0" & ZahlS
                Loop While Len(ZahlS) < 4
            End If
            Zahl = 0
            ' Indices 0 up to RelFunkZahl − 1 are searched. On a match the function text is shown;
            ' otherwise the loop ends and "Flag " plus the code is shown.
            Do
                If ZahlS = RelFunkKenn(Zahl) Then
                    strSollIst = RelFunkText(Zahl)
                    Exit Sub
                End If
                Zahl = Zahl + 1
            Loop While Zahl < RelFunkZahl
        End If
        strSollIst = "Flag " & ZahlS
    End Sub


    ''' <summary>
    ''' With S = SpgFaktorG, the range is S*1.08 to S*2, kept as whole numbers. Example: S = 100
    ''' gives 108 to 200, and a value of 150 is stored as (150 − 100)*255/100 = 127.5.
    ''' </summary>
    Public Sub WerteingebenDF(ByVal a As Integer)
        Dim F As String
        Dim Punkt As Integer
        Dim SpgMin As Integer
        Dim SpgMax As Integer
        Dim form As Form5
        Dim Fein As String

        Fein = strParameterText(NmrSollwert)
        Punkt = Fein.IndexOf("-")
        If Not Punkt = 0 Then
            Fein = Fein.Remove(0, Punkt + 1)
            TitelText = Fein
        End If

        SpgMin = SpgFaktorG * 1.08
        SpgMax = SpgFaktorG * 2
        SWText = strtexte(18) & Str(SpgMin) & " - " & Str(SpgMax) & strtexte(64)

        sinSWmin = SpgMin
        sinSWmax = SpgMax

        WertAnzeigenDF(ParaAdr(NmrSollwert), "")
        HexByte = False
        form = New Form5
        form.ShowDialog()
        If bolFlag = True Then
            F = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & F) - Val("&H" & AdrH) * 256
            ' When SpgFaktorG is zero, nothing is converted, sent or stored, so no division by
            ' zero occurs.
            If Not (SpgFaktorG = 0) Then
                sinNeuesSoll = (sinNeuesSoll - SpgFaktorG) * 255 / SpgFaktorG
                DWert1 = sinNeuesSoll
                If ParamAusDatei = False Then
                    DatenSenden(1, F)
                Else
                    bytSollwert(EADR) = sinNeuesSoll
                End If
            End If
        End If
    End Sub

    Public Sub WertAnzeigenDF(ByVal A As String, ByVal B As String)
        Dim Zahl As Integer

        If B = "" Then
            Zahl = Val("&H" & A)
            Dim ZahlS As Integer = Val("&H" & AdrH) * 256
            Zahl = Zahl - ZahlS
            Zahl = bytSollwert(Zahl)
        Else
            Zahl = Val("&H" & B)
        End If

        ' Raw values of 10 or less are shown as 0. Otherwise the value is S + raw*S/255; for
        ' example, S = 100 and raw 128 give 150.
        If Zahl > 10 Then
            Zahl = CInt(SpgFaktorG + Zahl * SpgFaktorG / 255)
        Else
            Zahl = 0
        End If
        strSollIst = CStr(Zahl)
        Länge()
    End Sub

End Module
