' Edits setpoint parameters stored in several raw encodings. Each WerteingebenXX routine reads the
' text, limits and hex address of entry NmrSollwert and calls its matching WertAnzeigenXX routine
' to fill strSollIst with the current value. It then opens a modal dialog and, when bolFlag is
' True afterwards, converts sinNeuesSoll back into one or two raw bytes. Those bytes go to
' DatenSenden via DWert1/Dwert2, or, when ParamAusDatei is True, straight into the bytSollwert
' image. Data passes only through module-level variables, so TitelText, SWText, sinSWmin/sinSWmax,
' strSollIst and HexByte must be set before ShowDialog.
Option Strict Off
Option Explicit On


Partial Module Kennungen

    ''' <summary>
    ''' Type 06 is a signed 16-bit word holding tenths of the shown value, stored high byte first.
    ''' </summary>
    Public Sub Werteingeben06(ByVal a As Integer)

        Dim IndexSt As Integer
        Dim StString As String

        Dim SollformT As Form3

        ' Only the text after the first dash becomes the title, e.g. "12-Druck" gives "Druck".
        ' With no dash, IndexOf is -1 and Remove(0, 0) keeps the whole text. A dash in the first
        ' position leaves TitelText as it was.
        StString = strParameterText(NmrSollwert)
        IndexSt = StString.IndexOf("-")
        If IndexSt <> 0 Then
            StString = StString.Remove(0, IndexSt + 1)
            TitelText = StString
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' The display routine must run before the dialog opens so that strSollIst already holds
        ' the current value.
        WertAnzeigen06(ParaAdr(NmrSollwert))
        SollformT = New Form3
        HexByte = False
        SollformT.ShowDialog()

        If bolFlag = True Then ' Abbruch mit ESC ?

            StString = ParaAdr(NmrSollwert)

            ' The absolute hex address is turned into an index into bytSollwert by subtracting the
            ' page in AdrH, e.g. "03A3" with AdrH "03" gives 931 - 768 = 163.
            EADR = CInt("&H" & StString) - Val("&H" & AdrH) * 256 '16384
            ' Example: -12.5 becomes -125, and adding 65536 gives the two's-complement word 65411.
            IndexSt = CInt(sinNeuesSoll * 10) ' Strichzahl  Real
            If (IndexSt < 0) Then IndexSt = IndexSt + 65536   ' Integer Bereich: -32768 bis 32767

            ' Continuing the example: 65411 \ 256 = 255 as the high byte and 65411 - 65280 = 131
            ' as the low byte.
            HighB = IndexSt \ 256   ' High-Byte der Strichzahl
            LowB = IndexSt - HighB * 256
            DWert1 = HighB
            Dwert2 = LowB

            ' The first DatenSenden argument matches the number of DWert bytes prepared: 2 here, 1
            ' in the single-byte types. In file mode the same bytes are written at EADR and
            ' EADR+1.
            If ParamAusDatei = False Then
                DatenSenden(2, StString) ' ' Kennung nach 0602 codieren und senden
            Else
                bytSollwert(EADR) = HighB

                bytSollwert(EADR + 1) = LowB
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the type 06 display text either from the two bytes at the address in A or, when B is
    ''' given, from B as a hex word.
    ''' </summary>
    Sub WertAnzeigen06(ByVal A As String, Optional ByVal B As String = "")

        ' A und B: Adresse als Hex-Zahl String, z.B. A = "03A3", B = "32A3"

        Dim I As Integer
        Dim EAdr As Integer
        Dim fSWert As Single

        '        Zeichenkette in Dezimalzahl umwandeln
        '        und Strich/s in 1.adr und 2.adr drehen

        If B = "" Then
            I = CInt("&H" & A) ' "&H3A3" => dezimal  939 (Adresse)
            EAdr = CInt("&H" & AdrH) * 256
            EAdr = I - EAdr
            ' High byte first: bytes 255 and 131 give 65411.
            I = bytSollwert(EAdr) * 256 + bytSollwert(EAdr + 1)
        Else
            I = CInt("&H" & B) ' "&HFFF0" => dezimal  65520 (Sollwert am Bildschirm)
        End If

        ' Words at or above 32768 are negative, e.g. "FFF0" gives 65520 - 65536 = -16, which is
        ' shown as -1.6.
        If I >= 32768 Then I = I - 65536   ' Integer Bereich: -32768 bis 32767

        fSWert = I / 10

        strSollIst = CType(fSWert, String)
        Format1()


        Länge()

    End Sub

    ''' <summary>
    ''' Same flow as type 06, but the word holds hundredths and the dialog is Komma2.
    ''' </summary>
    Public Sub Werteingeben07(ByVal a As Integer)

        Dim IndexSt As Integer
        Dim StString As String

        Dim SollformT As Komma2

        StString = strParameterText(NmrSollwert)
        IndexSt = StString.IndexOf("-")
        If IndexSt <> 0 Then
            StString = StString.Remove(0, IndexSt + 1)
            TitelText = StString
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigen07(ParaAdr(NmrSollwert))
        SollformT = New Komma2
        HexByte = False
        SollformT.ShowDialog()

        If bolFlag = True Then ' Abbruch mit ESC ?

            StString = ParaAdr(NmrSollwert)

            EADR = CInt("&H" & StString) - Val("&H" & AdrH) * 256 '16384
            ' Example: 3.25 gives 325, which splits into high byte 1 and low byte 69.
            IndexSt = CInt(sinNeuesSoll * 100) ' Strichzahl
            If (IndexSt < 0) Then IndexSt = IndexSt + 65536   ' Integer Bereich: -32768 bis 32767

            HighB = IndexSt \ 256   ' High-Byte der Strichzahl
            LowB = IndexSt - HighB * 256
            DWert1 = HighB
            Dwert2 = LowB

            If ParamAusDatei = False Then
                DatenSenden(2, StString) ' ' Kennung nach 0602 codieren und senden
            Else
                bytSollwert(EADR) = HighB

                bytSollwert(EADR + 1) = LowB
            End If
        End If

    End Sub

    ''' <summary>
    ''' Inverse of Werteingeben07: the signed word is divided by 100, so 325 displays as 3.25, and
    ''' Format2 formats the result instead of Format1.
    ''' </summary>
    Sub WertAnzeigen07(ByVal A As String, Optional ByVal B As String = "")

        ' A und B: Adresse als Hex-Zahl String, z.B. A = "03A3", B = "32A3"

        Dim I As Integer
        Dim EAdr As Integer
        Dim fSWert As Single

        '        Zeichenkette in Dezimalzahl umwandeln
        '        und Strich/s in 1.adr und 2.adr drehen

        If B = "" Then
            I = CInt("&H" & A) ' "&H3A3" => dezimal  939 (Adresse)
            EAdr = CInt("&H" & AdrH) * 256
            EAdr = I - EAdr
            I = bytSollwert(EAdr) * 256 + bytSollwert(EAdr + 1)
        Else
            I = CInt("&H" & B) ' "&HFFF0" => dezimal  65520 (Sollwert am Bildschirm)
        End If

        If I >= 32768 Then I = I - 65536   ' Integer Bereich: -32768 bis 32767

        fSWert = CType(I / 100, Single)

        strSollIst = CType(fSWert, String)
        Format2()

    End Sub

    ''' <summary>
    ''' Type 08 is a single byte edited in hex.
    ''' </summary>
    Public Sub Werteingeben08(ByVal a As Integer)

        Dim IndexSt As Integer
        Dim StString As String

        Dim SollformT As Form5

        StString = strParameterText(NmrSollwert)
        IndexSt = StString.IndexOf("-")
        If IndexSt <> 0 Then
            StString = StString.Remove(0, IndexSt + 1)
            TitelText = "*" & StString
        End If
        Pm = ParaMin(NmrSollwert)
        ' The code "GA" stands for the limits 1 to 240 and is open only to Customer users. The
        ' limit texts are replaced so that SWText shows the numbers; the code goes back after the
        ' dialog.
        If ParaMin(NmrSollwert) = "GA" Then ' für BLVRA Anwendung
            If IdentUser <> Customer Then
                MsgBox(strtexte(137), 48, "ParaWin")
                Exit Sub
            End If
            sinSWmin = 1
            sinSWmax = 240
            ParaMin(NmrSollwert) = Str(sinSWmin)
            ParaMax(NmrSollwert) = Str(sinSWmax)
        Else
            ' These limits are hex texts, so "0A" becomes 10 and "F0" becomes 240.
            sinSWmin = Val("&H" & ParaMin(NmrSollwert)) 'für BLVBP Anwendung
            sinSWmax = Val("&H" & ParaMax(NmrSollwert))
        End If
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigen08(ParaAdr(NmrSollwert))
        SollformT = New Form5 ' Das Label- Objekt SollformT erzeugen
        ' This is the only type that sets HexByte to True before the dialog.
        HexByte = True
        SollformT.ShowDialog() ' Label anzeigen
        ' The original limit code is put back even after a cancel, so the replacement numbers
        ' never stay in ParaMin.
        ParaMin(NmrSollwert) = Pm

        If bolFlag = True Then ' Abbruch mit ESC ?

            StString = ParaAdr(NmrSollwert)

            EADR = CInt("&H" & StString) - Val("&H" & AdrH) * 256 '16384
            ' The entered value itself becomes the byte; it is not scaled or split.
            IndexSt = CInt(sinNeuesSoll) ' Strichzahl
            LowB = IndexSt
            DWert1 = LowB

            If ParamAusDatei = False Then
                DatenSenden(1, StString) ' ' Kennung nach 0802 codieren und senden
            Else
                bytSollwert(EADR) = LowB
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the single byte as upper-case hex padded to two digits, e.g. 10 gives "A" and then
    ''' "0A".
    ''' </summary>
    Sub WertAnzeigen08(ByVal A As String, Optional ByVal B As String = "")

        ' A und B: Adresse als Hex-Zahl String, z.B. A = "00A3", B = "0071"

        Dim I As Integer
        Dim EAdr As Integer

        '        Zeichenkette in Dezimalzahl umwandeln
        '        und Strich/s in 1.adr und 2.adr drehen

        If B = "" Then
            I = Val("&H" & A) ' "&H3A3" => dezimal  939 (Adresse)
            EAdr = Val("&H" & AdrH) * 256
            EAdr = I - EAdr
            I = bytSollwert(EAdr)
        Else
            I = Val("&H" & B) ' "&HF0" => dezimal  240 (Sollwert am Bildschirm)
        End If

        strSollIst = Hex(I) ' Formatierung gemäß Sollwerttyp !
        Do While Len(strSollIst) < 2 ' Nullen Auffüllen bis zur Bytegrenze
            strSollIst = "0" & strSollIst
        Loop
        Länge()


    End Sub

    ''' <summary>
    ''' Type 09 is a single unsigned byte shown in decimal. Some ParaMin texts are codes that select
    ''' fixed value sets and user checks instead of numeric limits.
    ''' </summary>
    Public Sub Werteingeben09(ByVal a As Integer)

        Dim IndexSt As Integer
        Dim StString As String

        Dim SollformT As Form5

        Dim Zahl As Integer

        ' Pm keeps the limit code so it can be restored after each dialog pass, including passes
        ' repeated through NochmalB.
        Pm = ParaMin(NmrSollwert)
        StString = strParameterText(NmrSollwert)
        IndexSt = StString.IndexOf("-")
        If IndexSt <> 0 Then
            StString = StString.Remove(0, IndexSt + 1)
            TitelText = StString
        End If
        ' "S1" allows 0 to 63 in the dialog but accepts only 0-24 and 61-63 afterwards. "SU" and
        ' "SI" are refused unless IdentUser is Fertigung.
        If ParaMin(NmrSollwert) = "S1" Then
            sinSWmin = 0
            sinSWmax = 63
            SWText = strtexte(18) & "0 - 24 und 61 - 63"

        ElseIf ParaMin(NmrSollwert) = "SU" Then
            If IdentUser <> Fertigung Then
                MsgBox(strtexte(105), 48, "ParaWin")
                Exit Sub
            End If
            sinSWmin = 60
            sinSWmax = 250
            SWText = strtexte(18) & "60 / 138 / 240 / 250"

        ElseIf ParaMin(NmrSollwert) = "SI" Then
            If IdentUser <> Fertigung Then
                MsgBox(strtexte(105), 48, "ParaWin")
                Exit Sub
            End If
            sinSWmin = 1
            sinSWmax = 5
            SWText = strtexte(18) & "1 / 5"

        Else
            sinSWmin = Val(ParaMin(NmrSollwert))
            sinSWmax = Val(ParaMax(NmrSollwert))
            SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        End If

' The dialog is reopened from here when an S1 value falls in the gap from 25 to 60.
NochmalB:
        WertAnzeigen09(ParaAdr(NmrSollwert))
        SollformT = New Form5
        HexByte = False
        SollformT.ShowDialog()
        ParaMin(NmrSollwert) = Pm

        If bolFlag = True Then ' Abbruch mit ESC ?

            StString = ParaAdr(NmrSollwert)

            EADR = CInt("&H" & StString) - Val("&H" & AdrH) * 256 '16384
            ' CInt rounds half to even, so 24.5 becomes 24 and 25.5 becomes 26.
            Zahl = CInt(sinNeuesSoll) ' Integer
            If ParaMin(NmrSollwert) = "S1" Then
                ' An S1 value above 63 ends the routine without writing anything.
                If Zahl > 63 Then Exit Sub
                If Zahl > 24 And Zahl < 61 Then GoTo NochmalB
            End If
            If ParaMin(NmrSollwert) = "SU" Then
                ' An SU value must be one of the four listed factors; any other value shows a
                ' message and nothing is written.
                If Zahl <> 60 And Zahl <> 138 And Zahl <> 240 And Zahl <> 250 Then
                    MsgBox("Factor is wrong.", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                ' For addresses 080C and 080D the accepted factor is also stored in SpgFaktorN or
                ' SpgFaktorG. For any other address with the SU code, the value goes straight to
                ' the write step.
                If StString = "080C" Then
                    Select Case Zahl
                        Case 60, 138, 240, 80, 1, 250
                            SpgFaktorN = Zahl
                            GoTo Weiter09
                    End Select
                    Exit Sub
                End If
                If StString = "080D" Then
                    Select Case Zahl
                        Case 60
                            SpgFaktorG = Zahl
                            GoTo Weiter09
                        Case 138
                            SpgFaktorG = Zahl
                            GoTo Weiter09
                        Case 240
                            SpgFaktorG = Zahl
                            GoTo Weiter09
                        Case 80
                            SpgFaktorG = Zahl
                            GoTo Weiter09
                        Case 250
                            SpgFaktorG = Zahl
                            GoTo Weiter09
                    End Select
                    Exit Sub
                End If
            End If
            If ParaMin(NmrSollwert) = "SI" Then
                ' An SI value other than 1 or 5 is dropped silently.
                If Zahl <> 1 And Zahl <> 5 Then Exit Sub
            End If

Weiter09:
            ' Both paths call SollAbhängigkeit with the address and the integer value after the
            ' write.
            DWert1 = CInt(sinNeuesSoll)

            If ParamAusDatei = False Then
                DatenSenden(1, StString) ' ' Kennung nach 0902 codieren und senden
                SollAbhängigkeit(StString, Zahl)
            Else
                bytSollwert(EADR) = sinNeuesSoll
                SollAbhängigkeit(StString, Zahl)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the raw byte as a plain decimal number, so 240 gives "240".
    ''' </summary>
    Sub WertAnzeigen09(ByVal A As String, Optional ByVal B As String = "")

        ' A und B: Adresse als Hex-Zahl String, z.B. A = "00A3", B = "0071"

        Dim I As Integer
        Dim EAdr As Integer

        '        Zeichenkette in Dezimalzahl umwandeln
        '        und Strich/s in 1.adr und 2.adr drehen

        If B = "" Then
            I = CInt("&H" & A) ' "&H3A3" => dezimal  939 (Adresse)
            EAdr = CInt("&H" & AdrH) * 256
            EAdr = I - EAdr
            I = bytSollwert(EAdr)
        Else
            I = CInt("&H" & B) ' "&HF0" => dezimal  240 (Sollwert am Bildschirm)
        End If

        strSollIst = CStr(I) ' Formatierung gemäß Sollwerttyp !

        Länge()

    End Sub

    ''' <summary>
    ''' Type 0A is one byte holding tenths, edited in Form3; HexByte is not changed here, so it
    ''' keeps its last value.
    ''' </summary>
    Public Sub Werteingeben0A(ByVal a As Integer)

        Dim IndexSt As Integer
        Dim StString As String


        Dim SollformT As Form3

        StString = strParameterText(NmrSollwert)
        IndexSt = StString.IndexOf("-")
        If IndexSt <> 0 Then
            StString = StString.Remove(0, IndexSt + 1)
            TitelText = StString
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigen0A(ParaAdr(NmrSollwert))
        SollformT = New Form3
        SollformT.ShowDialog()

        If bolFlag = True Then ' Abbruch mit ESC ?

            StString = ParaAdr(NmrSollwert)

            EADR = CInt(CInt("&H" & StString) - Val("&H" & AdrH) * 256) '16384
            ' Example: 12.3 becomes 123 and is stored as one byte.
            sinNeuesSoll = sinNeuesSoll * 10
            DWert1 = CInt(sinNeuesSoll)

            If ParamAusDatei = False Then
                DatenSenden(1, StString) ' ' Kennung nach 0802 codieren und senden
            Else
                bytSollwert(EADR) = sinNeuesSoll
            End If
        End If

    End Sub

    ''' <summary>
    ''' Inverse of Werteingeben0A: byte 123 is shown as 12.3 after Format1.
    ''' </summary>
    Sub WertAnzeigen0A(ByVal A As String, Optional ByVal B As String = "")

        ' A und B: Adresse als Hex-Zahl String, z.B. A = "03A3", B = "32A3"
        Dim I As Integer
        Dim EAdr As Integer

        '        Zeichenkette in Dezimalzahl umwandeln
        '        und Strich/s in 1.adr und 2.adr drehen

        If B = "" Then
            I = Val("&H" & A) ' "&H3A3" => dezimal  939 (Adresse)
            EAdr = Val("&H" & AdrH) * 256
            EAdr = I - EAdr
            I = bytSollwert(EAdr)
        Else
            I = Val("&H" & B) ' "&HFFF0" => dezimal  65520 (Sollwert am Bildschirm)
        End If


        strSollIst = CType(I / 10, String)
        Format1()

    End Sub

    ''' <summary>
    ''' Type 0B is one byte holding a tenth of the shown value, edited in Form7.
    ''' </summary>
    Public Sub Werteingeben0B(ByVal a As Integer)

        Dim IndexSt As Integer
        Dim StString As String

        StString = strParameterText(NmrSollwert)
        IndexSt = StString.IndexOf("-")
        If IndexSt <> 0 Then
            StString = StString.Remove(0, IndexSt + 1)
            TitelText = StString
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))

        Dim SollformT As Form7
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigen0B(ParaAdr(NmrSollwert))
        SollformT = New Form7
        SollformT.ShowDialog()

        If bolFlag = True Then ' Abbruch mit ESC ?

            StString = ParaAdr(NmrSollwert)

            EADR = CInt(CInt("&H" & StString) - Val("&H" & AdrH) * 256) '16384
            ' Example: 250 becomes 25. DWert1 is rounded by CInt, while the file path assigns the
            ' Single to the byte array through implicit conversion.
            sinNeuesSoll = sinNeuesSoll / 10
            DWert1 = CInt(sinNeuesSoll)

            If ParamAusDatei = False Then
                DatenSenden(1, StString) ' ' Kennung nach 0802 codieren und senden
            Else
                bytSollwert(EADR) = sinNeuesSoll
            End If
        End If

    End Sub

    ' Sollwertparameter anzeigen
    Sub WertAnzeigen0B(ByVal A As String, Optional ByVal B As String = "")

        ' A und B: Adresse als Hex-Zahl String, z.B. A = "03A3", B = "32A3"

        Dim I As Integer
        Dim EAdr As Integer

        '        Zeichenkette in Dezimalzahl umwandeln
        '        und Strich/s in 1.adr und 2.adr drehen

        If B = "" Then
            I = Val("&H" & A) ' "&H3A3" => dezimal  939 (Adresse)
            EAdr = Val("&H" & AdrH) * 256
            EAdr = I - EAdr
            I = bytSollwert(EAdr)
        Else
            I = Val("&H" & B) ' "&HFFF0" => dezimal  65520 (Sollwert am Bildschirm)
        End If

        ' Inverse of Werteingeben0B: byte 25 is shown as 250.
        I = I * 10
        strSollIst = CType(I, String)

        Länge()

    End Sub
    ''' <summary>
    ''' Type 0C stores a word that is inversely proportional to the entered value. Its scale depends
    ''' on a controller word read from the loaded image.
    ''' </summary>
    Public Sub Werteingeben0C(ByVal a As Integer)

        Dim ReglerTyp As Integer
        Dim IndexSt As Integer
        Dim StString As String
        Dim SollformT As Komma2

        'Regler Typ erkennen
        If Dateityp.IndexOf(".STW") <> -1 Then
            ReglerTyp = bytSollwert(CInt("&H" & "2C")) * 256 + bytSollwert(CInt("&H" & "2D"))
        End If

        If Dateityp.IndexOf(".NAE") <> -1 Then
            ReglerTyp = bytSollwert(CInt("&H" & "3C")) * 256 + bytSollwert(CInt("&H" & "3D"))
        End If

        If Dateityp.IndexOf(".1KE") <> -1 Then  ' für RMGUA 4/95
            ReglerTyp = bytSollwert(CInt("&H" & "76")) * 256 + bytSollwert(CInt("&H" & "77"))
        End If

        If Dateityp.IndexOf(".2KE") <> -1 Then  ' für BLVRA 2/96
            ReglerTyp = bytSollwert(CInt("&H" & "76")) * 256 + bytSollwert(CInt("&H" & "77"))
        End If


        StString = strParameterText(NmrSollwert)
        IndexSt = StString.IndexOf("-")
        If IndexSt <> 0 Then
            StString = StString.Remove(0, IndexSt + 1)
            TitelText = StString
        End If

        ' "S1" and "SW" fix the range to 50-60, and "SW" also requires IdentUser to be Factory.
        ' "S2" fixes only the minimum at 47.
        Pm = ParaMin(NmrSollwert)  ' für BLVRA Anwendung
        If ParaMin(NmrSollwert) = "S1" Then
            sinSWmin = 50
            sinSWmax = 60
            ' Str puts a leading space before positive numbers, so SWText reads like " 50 -  60".
            ParaMin(NmrSollwert) = Str(sinSWmin)
            ParaMax(NmrSollwert) = Str(sinSWmax)
        ElseIf ParaMin(NmrSollwert) = "SW" Then
            If IdentUser <> Factory Then
                MsgBox(strtexte(105), 48, "ParaWin")
                Exit Sub
            End If
            sinSWmin = 50
            sinSWmax = 60
            ParaMin(NmrSollwert) = Str(sinSWmin)
            ParaMax(NmrSollwert) = Str(sinSWmax)
        ElseIf ParaMin(NmrSollwert) = "S2" Then
            sinSWmin = 47
            sinSWmax = Val(ParaMax(NmrSollwert))
            ParaMin(NmrSollwert) = Str(sinSWmin)
            ParaMax(NmrSollwert) = Str(sinSWmax)
        Else
            sinSWmin = Val(ParaMin(NmrSollwert)) 'für BLVBP Anwendung
            sinSWmax = Val(ParaMax(NmrSollwert))
        End If




        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigen0C(ParaAdr(NmrSollwert))
        SollformT = New Komma2
        SollformT.ShowDialog()
        ' ParaMin is restored before the checks below so they see the original code, not the
        ' replacement numbers.
        ParaMin(NmrSollwert) = Pm
        If bolFlag = True Then ' Abbruch mit ESC ?

            StString = ParaAdr(NmrSollwert)

            EADR = CInt(CInt("&H" & StString) - Val("&H" & AdrH) * 256) '16384
            ' IndexSt is reused here as the numerator base: 5000 below 8000, otherwise 10000.
            If ReglerTyp < 8000 Then
                IndexSt = 5000
            Else
                IndexSt = 10000
            End If
            ' S1 and SW values snap to the nearer allowed value, e.g. 55.9 gives 50 and 56 gives
            ' 60.
            If ParaMin(NmrSollwert) = "S1" Or ParaMin(NmrSollwert) = "SW" Then
                If (sinNeuesSoll < 56) Then
                    sinNeuesSoll = 50
                Else
                    sinNeuesSoll = 60
                End If
            ElseIf ParaMin(NmrSollwert) = "S2" Then
                ' For S2 in a .STW image where either of the two low bits of byte 2E is set, the
                ' base is taken from the word at offsets 56/57.
                If (Not ((bytSollwert(CInt("&H" & "2E")) And &H3) = 0) And (Dateityp.IndexOf(".STW") <> -1)) Then
                    IndexSt = bytSollwert(CInt("&H" & "56")) * 256 + bytSollwert(CInt("&H" & "57"))
                End If
            End If
            sinNeuesSoll = sinNeuesSoll * 100
            ' After scaling by 100, an entry of 0 is replaced by 50, which keeps the next line
            ' from dividing by zero.
            If (sinNeuesSoll = 0) Then sinNeuesSoll = 50
            ' Example: base 5000 and entry 50 give 5000 * 5000 / 5000 = 5000, stored as high byte
            ' 19 and low byte 136.
            sinNeuesSoll = (IndexSt * 5000) / sinNeuesSoll ' (FaktorNullGrad * Sollwert) / sinNeuesSoll  wegen Einheiten
            IndexSt = CInt(sinNeuesSoll) ' Strichzahl
            HighB = IndexSt \ 256   ' High-Byte der Strichzahl
            LowB = IndexSt - HighB * 256
            DWert1 = HighB
            Dwert2 = LowB

            If ParamAusDatei = False Then
                DatenSenden(2, StString) ' ' Kennung nach 0602 codieren und senden
                SollAbhängigkeit(StString, IndexSt)
            Else
                bytSollwert(EADR) = HighB

                bytSollwert(EADR + 1) = LowB
                SollAbhängigkeit(StString, IndexSt)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Inverse display for type 0C: the controller word or S2 base is multiplied by LowMax, divided
    ''' by the stored word and shown in hundredths.
    ''' </summary>
    Sub WertAnzeigen0C(ByVal A As String, Optional ByVal B As String = "")

        ' A und B: Adresse als Hex-Zahl String, z.B. A = "03A3", B = "32A3"

        Dim I As Integer
        Dim EAdr As Integer
        Dim fSWert As Single
        Dim SollHigh As Integer
        Dim ReglerTyp As Integer
        Dim LowMax As Integer

        '        Zeichenkette in Dezimalzahl umwandeln
        '        und Strich/s in 1.adr und 2.adr drehen

        'Regler Typ erkennen
        If Dateityp.IndexOf(".STW") <> -1 Then
            ReglerTyp = bytSollwert(CInt("&H" & "2C")) * 256 + bytSollwert(CInt("&H" & "2D"))
        End If

        If Dateityp.IndexOf(".NAE") <> -1 Then
            ReglerTyp = bytSollwert(CInt("&H" & "3C")) * 256 + bytSollwert(CInt("&H" & "3D"))
        End If

        If Dateityp.IndexOf(".1KE") <> -1 Then  ' für RMGUA 4/95
            ReglerTyp = bytSollwert(CInt("&H" & "76")) * 256 + bytSollwert(CInt("&H" & "77"))
        End If

        If Dateityp.IndexOf(".2KE") <> -1 Then  ' für BLVRA 2/96
            ReglerTyp = bytSollwert(CInt("&H" & "76")) * 256 + bytSollwert(CInt("&H" & "77"))
        End If

        ' The ranges are exclusive at 4500, 5500 and 9000, so those exact ReglerTyp values match
        ' no branch and leave LowMax at 0.
        If ReglerTyp < 4500 Then
            LowMax = 6000
        End If

        If ReglerTyp > 4500 And ReglerTyp < 5500 Then
            LowMax = 5000
        End If

        If ReglerTyp > 5500 And ReglerTyp < 9000 Then
            LowMax = 6000
        End If

        If ReglerTyp > 9000 Then
            LowMax = 5000
        End If

        fSWert = ReglerTyp
        ' Pm is also tested because Werteingeben0C has already replaced the S2 code in ParaMin
        ' with a number when this routine runs.
        If ParaMin(NmrSollwert) = "S2" Or Pm = "S2" Then
            If (Not ((bytSollwert(CInt("&H" & "2E")) And &H3) = 0) And (Dateityp.IndexOf(".STW") <> -1)) Then
                fSWert = bytSollwert(CInt("&H" & "56")) * 256 + bytSollwert(CInt("&H" & "57"))
            End If
        End If

        Dim SollIst As String
        If B = "" Then
            I = CInt("&H" & A) ' "&H3A3" => dezimal  939 (Adresse)
            EAdr = CInt("&H" & AdrH) * 256
            EAdr = I - EAdr
            I = bytSollwert(EAdr) * 256 + bytSollwert(EAdr + 1)
        Else
            ' B is compared as text here, so hex strings that sort at or above "F000" show "00.00"
            ' without conversion.
            If B >= "F000" Then
                SollIst = "00.00"
                GoTo Endegultig
            End If
            I = CInt("&H" & B) ' "&HFFF0" => dezimal  65520 (Sollwert am Bildschirm)
        End If
        ' A stored word of 0 shows "00.00" instead of dividing by zero.
        If I = 0 Then
            SollIst = "00.00"
        Else
            ' Example: ReglerTyp 5000 selects LowMax 5000, and a stored word of 5000 gives 5000 *
            ' 5000 / 5000 = 5000, rounded and shown as 50.
            fSWert = (fSWert * LowMax) / I
            SollHigh = CInt(fSWert)
            fSWert = CType((SollHigh) / 100, Single)
            SollIst = CType(fSWert, String)
        End If
Endegultig:
        strSollIst = SollIst
        Format2()

    End Sub


End Module
