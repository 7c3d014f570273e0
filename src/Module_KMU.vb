' Converts controller parameters between their raw 16-bit form in the bytSollwert image and the
' values shown and entered in dialogs. Each numbered WertAnzeigen routine reads a big-endian word
' and writes display text to strSollIst. The word comes either from the image, at a hex address
' rebased by AdrH*256, or from a hex string. The matching Werteingeben routine first shows that
' value, then opens a modal dialog; when bolFlag is set it encodes the new value into HighB/LowB
' and either passes it to DatenSenden or writes it into the image, depending on ParamAusDatei.
' Routines 40–58 and 72–75 edit bit fields through the shared Und/Oder fields and
' BitSetzen/BitAnzeigen, while 60–71 scale numbers by their own factors.
Option Strict Off
Option Explicit On 
Module Module_KMU
    ' Allgemeine Variablen

    Dim Oder As Integer
    ''' <summary>
    ''' Field value that stands for the first choice (strtexte(21)). BitAnzeigen compares the masked
    ''' word against it, and BitSetzen ORs it in, so its bits must lie inside the field that Oder
    ''' clears.
    ''' </summary>
    Dim Und As Integer
    ' Sellaro ab 4.0
    Public Sub Werteingeben40(ByVal a As Integer)
        ' Single-bit field at bit 0: choice "0" sets the bit and choice "1" clears it. The
        ' following pairs move the same pattern up one bit each, through bit 15 in routine 55.
        Und = 1
        Oder = &HFFFE
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen40(ByVal A As String, ByVal B As String)
        ' The two assignments may come in either order; only their values at the time BitAnzeigen
        ' runs matter.
        Oder = &HFFFE
        Und = 1
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben41(ByVal a As Integer)
        ' Bit 1 field, e.g. a word of &H00A5 becomes &H00A7 for choice "0" and stays &H00A5 for
        ' choice "1".
        Und = &H2
        Oder = &HFFFD
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen41(ByVal A As String, ByVal B As String)
        Und = &H2
        Oder = &HFFFD
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben42(ByVal a As Integer)
        Und = &H4
        Oder = &HFFFB
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen42(ByVal A As String, ByVal B As String)
        Und = &H4
        Oder = &HFFFB
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben43(ByVal a As Integer)
        Und = &H8
        Oder = &HFFF7
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen43(ByVal A As String, ByVal B As String)
        Und = &H8
        Oder = &HFFF7
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben44(ByVal a As Integer)
        Und = &H10
        Oder = &HFFEF
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen44(ByVal A As String, ByVal B As String)
        Und = &H10
        Oder = &HFFEF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben45(ByVal a As Integer)
        Und = &H20
        Oder = &HFFDF
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen45(ByVal A As String, ByVal B As String)
        Und = &H20
        Oder = &HFFDF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben46(ByVal a As Integer)
        Und = &H40
        Oder = &HFFBF
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen46(ByVal A As String, ByVal B As String)
        Und = &H40
        Oder = &HFFBF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben47(ByVal a As Integer)
        Und = &H80
        Oder = &HFF7F
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen47(ByVal A As String, ByVal B As String)
        Und = &H80
        Oder = &HFF7F
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben48(ByVal a As Integer)
        Und = &H100
        Oder = &HFEFF
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen48(ByVal A As String, ByVal B As String)
        Und = &H100
        Oder = &HFEFF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben49(ByVal a As Integer)
        Und = &H200
        Oder = &HFDFF
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen49(ByVal A As String, ByVal B As String)
        Und = &H200
        Oder = &HFDFF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben50(ByVal a As Integer)
        Und = &H400
        Oder = &HFBFF
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen50(ByVal A As String, ByVal B As String)
        Und = &H400
        Oder = &HFBFF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben51(ByVal a As Integer)
        Und = &H800
        Oder = &HF7FF
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen51(ByVal A As String, ByVal B As String)
        Und = &H800
        Oder = &HF7FF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben52(ByVal a As Integer)
        Und = &H1000
        Oder = &HEFFF
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen52(ByVal A As String, ByVal B As String)
        Und = &H1000
        Oder = &HEFFF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben53(ByVal a As Integer)
        Und = &H2000
        Oder = &HDFFF
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen53(ByVal A As String, ByVal B As String)
        Und = &H2000
        Oder = &HDFFF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben54(ByVal a As Integer)
        Und = &H4000
        Oder = &HBFFF
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen54(ByVal A As String, ByVal B As String)
        Und = &H4000
        Oder = &HBFFF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben55(ByVal a As Integer)
        ' Bit 15 field; &H8000 fits an Integer as 32768, so the masked word stays positive.
        Und = &H8000
        Oder = &H7FFF
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen55(ByVal A As String, ByVal B As String)
        Und = &H8000
        Oder = &H7FFF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben56(ByVal a As Integer)
        ' Two-bit field at bits 14–15: choice "0" sets both bits, choice "1" clears both. The
        ' display shows the first text only when both bits are set, not when just one is.
        Und = &HC000
        Oder = &H3FFF
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen56(ByVal A As String, ByVal B As String)
        Und = &HC000
        Oder = &H3FFF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben57(ByVal a As Integer)
        ' Two-bit field at bits 10–11, handled as in routine 56.
        Und = &HC00
        Oder = &HF3FF
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen57(ByVal A As String, ByVal B As String)
        Und = &HC00
        Oder = &HF3FF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben58(ByVal a As Integer)
        ' Two-bit field at bits 6–7, handled as in routine 56.
        Und = &HC0
        Oder = &HFF3F
        BitSetzen(a)
    End Sub
    Public Sub WertAnzeigen58(ByVal A As String, ByVal B As String)
        Und = &HC0
        Oder = &HFF3F
        BitAnzeigen(A, B)
    End Sub
    ' Ab hier Standardfunktionen für Werteingabe
    Public Sub BitSetzen(ByVal a As Integer)
        ' Edits one bit field of the word that belongs to parameter NmrSollwert, using the Und and
        ' Oder values the caller loaded. It shows the current state, asks yes/no, and re-encodes
        ' the word.
        Dim DialogText As String
        Dim Diff As Integer
        Dim DWert As Integer
        Dim Frm As JaNein

        DialogText = strParameterText(NmrSollwert)
        ' The title is the text after the first dash. With no dash, IndexOf gives -1, Remove(0, 0)
        ' leaves the text whole and it still becomes the title. A dash at index 0 skips the block
        ' and leaves TitelText unchanged.
        Diff = DialogText.IndexOf("-")
        If Diff <> 0 Then
            DialogText = DialogText.Remove(0, Diff + 1)
            TitelText = DialogText
        End If

        ' All eleven list slots are emptied so that only the two choices set next remain visible
        ' in the dialog.
        For DWert = 0 To 10                                ' Listeneinträge löschen
            Liste(DWert) = ""
        Next
        For DWert = 0 To 1
            ' Liste(0) and Liste(1) get strtexte(21) and strtexte(22), the same two texts
            ' BitAnzeigen chooses between for strSollIst.
            Liste(DWert) = strtexte(21 + DWert)
        Next
        ' The prompt lists both choices, e.g. strtexte(18) followed by "text21 / text22".
        SWText = strtexte(18) & " " & strtexte(21) & " / " & strtexte(22)
        ' SollwertListe mit ja/nein wird angezeigt 
        BitAnzeigen(ParaAdr(NmrSollwert), "")
        ' ShowDialog is modal, so the code below runs only after the dialog has closed and set
        ' bolFlag and RetListe.
        Frm = New JaNein()
        Frm.ShowDialog()
        ' Erst wenn Programm zurück zu Sinclude, dann weiter
        If bolFlag Then
            ' die Eingerechneten Parameter in die Textbox eintragen
            DialogText = ParaAdr(NmrSollwert)           ' Adresse aus der Datei wird geholt
            ' Rebases the absolute hex address onto the image. For address "1234" and AdrH "12",
            ' the offset is &H1234 - &H12*256 = &H34 = 52. EADR here is not a local, so the offset
            ' stays set after the call.
            EADR = CInt(CDbl("&H" & DialogText) - CDbl("&H" & AdrH) * 256)  ' kuhsespezifisch!
            ' The word is big-endian: the high byte sits at EADR and the low byte at EADR+1.
            DWert = (bytSollwert(EADR) * 256) + bytSollwert(EADR + 1)
            ' Clearing the field first means the result carries only the chosen bits, whatever the
            ' field held before.
            DWert = DWert And Oder
            ' Choice "0" ORs Und into the cleared word. For routine 72 (Und &H10, Oder &HFFCF), a
            ' word of &H0035 becomes &H0005 and then &H0015. Choice "1" leaves the field cleared.
            Select Case RetListe
                Case "0"
                    Diff = DWert Or Und
                Case "1"
                    Diff = DWert And Oder
            End Select
            ' Integer division splits the word back into bytes, e.g. &H0115 gives HighB 1 and LowB
            ' 21.
            HighB = Diff \ 256
            LowB = Diff - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            ' When the parameters come from the device, the new bytes go out through DatenSenden
            ' with the address text; when they come from a file, only the image is updated.
            If Not ParamAusDatei Then
                DatenSenden(2, DialogText)
            Else
                ' CByte accepts only 0–255, so the word must stay within 0–65535, which the 16-bit
                ' masks keep true here.
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If
    End Sub
    Public Sub BitAnzeigen(ByVal A As String, ByVal B As String)
        ' Sets strSollIst to the text for the current state of the field that Oder excludes.
        Dim EADR As Integer
        Dim HistWert As Integer

        ' With B empty, A is the parameter's hex address and the word is read from the image.
        ' Otherwise B is the word itself, as a hex string.
        If B = "" Then
            HistWert = CInt("&H" & A)                          ' Istwert errechnen
            EADR = CInt("&H" & AdrH) * 256
            EADR = HistWert - EADR
            HistWert = bytSollwert(EADR) * 256 + bytSollwert(EADR + 1)
        Else
            HistWert = CInt("&H" & B)
        End If
        ' In 32-bit Integer, Not &HFFFE gives &HFFFF0001. ANDed with a 16-bit word, it keeps only
        ' bit 0, so the high bits of the inverted mask drop out.
        EADR = Not Oder
        ' The whole field must equal Und. For routine 73 (Und &H30), a field value of &H10 shows
        ' strtexte(22).
        If (HistWert And EADR) = Und Then
            strSollIst = strtexte(21)
        Else
            strSollIst = strtexte(22)
        End If
        ' SollwertAnzeige ist zentriert
        Länge()
    End Sub
    ' Sellaro Baureihe 40 *****************************************
    Public Sub Werteingeben60(ByVal a As Integer)
        ' Edits a numeric setpoint stored as the value times 50, through Form5.
        Dim Diff As Integer
        Dim DialogText As String
        Dim Frm As Form5
        DialogText = strParameterText(NmrSollwert)
        ' Same title trimming as in BitSetzen, with the same handling of a missing dash or a dash
        ' at index 0.
        Diff = DialogText.IndexOf("-")
        If Diff <> 0 Then
            DialogText = DialogText.Remove(0, Diff + 1)
            TitelText = DialogText
        End If
        ' Val reads the leading number of each limit string and gives 0 when there is none.
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        ' The prompt shows the range and unit, e.g. strtexte(18) & "0 - 100 %".
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' SollwertListe, Nachkommastellen Lesen
        WertAnzeigen60(ParaAdr(NmrSollwert), "")
        Frm = New Form5()
        ' HexByte is cleared before the dialog opens so that Form5 does not treat the entry as a
        ' hex byte.
        HexByte = False
        Frm.ShowDialog()
        ' Erst wenn Programm zurück zu Sinclude, dann weiter
        If bolFlag Then
            ' die Eingerechneten Parameter in die Textbox eintragen
            DialogText = ParaAdr(NmrSollwert)          ' Adresse aus der Datei wird geholt
            EADR = CInt("&H" & DialogText) - CInt("&H" & AdrH) * 256  ' kuhsespezifisch!
            ' The input is rounded to a whole number before scaling, so 2.6 becomes 3 and is
            ' stored as 150. Routine 61 scales first instead.
            Diff = CInt(sinNeuesSoll) * 50
            ' The encoded value must stay within 0–65535. A negative value gives a negative HighB,
            ' and a larger one gives HighB above 255; either way CByte throws in file mode.
            HighB = Diff \ 256
            LowB = Diff - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If Not ParamAusDatei Then
                DatenSenden(2, DialogText)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If

    End Sub
    Public Sub WertAnzeigen60(ByVal A As String, ByVal B As String)
        Dim EADR As Integer
        Dim HistWert As Integer
        ' The address-or-hex choice works as in BitAnzeigen.
        If B = "" Then
            HistWert = CInt("&H" & A)                          ' Istwert errechnen
            EADR = CInt("&H" & AdrH) * 256
            EADR = HistWert - EADR
            HistWert = (bytSollwert(EADR) * 256) + bytSollwert(EADR + 1)
        Else
            HistWert = CInt("&H" & B)
        End If
        ' Floating division keeps fractions, e.g. a stored 125 shows as "2.5".
        strSollIst = CStr(HistWert / 50)
        ' SollwertAnzeige ist zentriert
        Länge()
    End Sub
    ' Sellaro Baureihe 40 *****************************************
    Public Sub Werteingeben61(ByVal a As Integer)
        ' Like routine 60 but through Form3, and the input is scaled before rounding, so fractions
        ' survive.
        Dim Diff As Integer
        Dim DialogText As String
        Dim Frm As Form3
        DialogText = strParameterText(NmrSollwert)
        Diff = DialogText.IndexOf("-")
        If Diff <> 0 Then
            DialogText = DialogText.Remove(0, Diff + 1)
            TitelText = DialogText
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' SollwertListe, Nachkommastellen Lesen
        WertAnzeigen61(ParaAdr(NmrSollwert), "")
        Frm = New Form3()
        HexByte = False
        Frm.ShowDialog()
        ' Erst wenn Programm zurück zu Sinclude, dann weiter
        If bolFlag Then
            ' die Eingerechneten Parameter in die Textbox eintragen
            DialogText = ParaAdr(NmrSollwert)          ' Adresse aus der Datei wird geholt
            EADR = CInt("&H" & DialogText) - CInt("&H" & AdrH) * 256  ' kuhsespezifisch!
            ' Scaling before CInt keeps fractions: 2.5 becomes 125, while routine 60 would store
            ' 150.
            Diff = CInt(sinNeuesSoll * 50)
            HighB = Diff \ 256
            LowB = Diff - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If Not ParamAusDatei Then
                DatenSenden(2, DialogText)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If

    End Sub
    Public Sub WertAnzeigen61(ByVal A As String, ByVal B As String)
        Dim EADR As Integer
        Dim HistWert As Integer
        If B = "" Then
            HistWert = CInt("&H" & A)                          ' Istwert errechnen
            EADR = CInt("&H" & AdrH) * 256
            EADR = HistWert - EADR
            HistWert = (bytSollwert(EADR) * 256) + bytSollwert(EADR + 1)
        Else
            HistWert = CInt("&H" & B)
        End If
        ' Same factor of 50 as routine 60, but the text is passed through Format1 instead of
        ' Länge.
        strSollIst = CStr(HistWert / 50)
        Format1()
    End Sub

    Public Sub Werteingeben62(ByVal a As Integer)
        ' Factor-10 setpoint through Form5; the input is rounded to a whole number first, e.g. 12
        ' is stored as 120.
        Dim Diff As Integer
        Dim DialogText As String
        Dim Frm As Form5
        DialogText = strParameterText(NmrSollwert)
        Diff = DialogText.IndexOf("-")
        If Diff <> 0 Then
            DialogText = DialogText.Remove(0, Diff + 1)
            TitelText = DialogText
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' SollwertListe, Nachkommastellen Lesen
        WertAnzeigen62(ParaAdr(NmrSollwert), "")
        Frm = New Form5()
        HexByte = False
        Frm.ShowDialog()
        ' Erst wenn Programm zurück zu Sinclude, dann weiter
        If bolFlag Then
            ' die Eingerechneten Parameter in die Textbox eintragen
            DialogText = ParaAdr(NmrSollwert)  ' Adresse aus der Datei wird geholt
            EADR = CInt("&H" & DialogText) - CInt("&H" & AdrH) * 256  ' kuhsespezifisch!
            ' Because CInt runs before the multiply, only whole values can be stored, always a
            ' multiple of 10.
            Diff = CInt(sinNeuesSoll) * 10
            HighB = Diff \ 256
            LowB = Diff - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If Not ParamAusDatei Then
                DatenSenden(2, DialogText)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If
    End Sub
    Public Sub WertAnzeigen62(ByVal A As String, ByVal B As String)
        Dim EADR As Integer
        Dim HistWert As Integer

        If B = "" Then
            HistWert = CInt("&H" & A)                          ' Istwert errechnen
            EADR = CInt("&H" & AdrH) * 256
            EADR = HistWert - EADR
            HistWert = bytSollwert(EADR) * 256 + bytSollwert(EADR + 1)
        Else
            HistWert = CInt("&H" & B)
        End If
        ' A stored 123 displays as "12.3".
        strSollIst = CStr(HistWert / 10)
        ' SollwertAnzeige ist zentriert
        Länge()
    End Sub
    Public Sub Werteingeben63(ByVal a As Integer)
        ' Stores the value times 256 through Form3, i.e. a fixed-point word with eight fraction
        ' bits.
        Dim Diff As Integer
        Dim DialogText As String
        Dim Frm As Form3
        DialogText = strParameterText(NmrSollwert)
        Diff = DialogText.IndexOf("-")
        If Diff <> 0 Then
            DialogText = DialogText.Remove(0, Diff + 1)
            TitelText = DialogText
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' SollwertListe, Nachkommastellen Lesen
        WertAnzeigen63(ParaAdr(NmrSollwert), "")
        Frm = New Form3()
        HexByte = False
        Frm.ShowDialog()
        ' Erst wenn Programm zurück zu Sinclude, dann weiter
        If bolFlag Then
            ' die Eingerechneten Parameter in die Textbox eintragen
            DialogText = ParaAdr(NmrSollwert)  ' Adresse aus der Datei wird geholt
            EADR = CInt("&H" & DialogText) - CInt("&H" & AdrH) * 256  ' kuhsespezifisch!
            ' For an input of 3.5 the word is 896 = &H0380, so HighB is 3 and LowB is 128.
            Diff = CInt(sinNeuesSoll * 256)
            HighB = Diff \ 256
            LowB = Diff - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If Not ParamAusDatei Then
                DatenSenden(2, DialogText)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If
    End Sub
    Public Sub WertAnzeigen63(ByVal A As String, ByVal B As String)
        Dim EADR As Integer
        Dim HistWert As Integer
        Dim SW As Single
        If B = "" Then
            HistWert = CInt("&H" & A)                          ' Istwert errechnen
            EADR = CInt("&H" & AdrH) * 256
            EADR = HistWert - EADR
            HistWert = bytSollwert(EADR) * 256 + bytSollwert(EADR + 1)
        Else
            HistWert = CInt("&H" & B)
        End If
        ' The display reverses the encoding to one decimal: 896 / 25.6 = 35, and CInt then /10
        ' gives "3.5".
        SW = HistWert / 25.6
        ' CInt rounds half to even, so a quotient of exactly x.5 goes to the nearest even tenth.
        HistWert = CInt(SW)
        strSollIst = CStr(HistWert / 10)
        ' SollwertAnzeige ist zentriert
        Format1()
    End Sub
    Public Sub Werteingeben64(ByVal a As Integer)
        ' Stores the value relative to a reference word held at image bytes 256–257, through
        ' Form5.
        Dim Diff As Integer
        Dim DialogText As String
        Dim Frm As Form5
        DialogText = strParameterText(NmrSollwert)
        Diff = DialogText.IndexOf("-")
        If Diff <> 0 Then
            DialogText = DialogText.Remove(0, Diff + 1)
            TitelText = DialogText
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' SollwertListe, Nachkommastellen Lesen
        WertAnzeigen64(ParaAdr(NmrSollwert), "")
        Frm = New Form5()
        HexByte = False
        Frm.ShowDialog()
        ' Erst wenn Programm zurück zu Sinclude, dann weiter
        If bolFlag Then
            ' die Eingerechneten Parameter in die Textbox eintragen
            DialogText = ParaAdr(NmrSollwert)  ' Adresse aus der Datei wird geholt
            EADR = CInt("&H" & DialogText) - CInt("&H" & AdrH) * 256  ' kuhsespezifisch!
            ' Encoded word = whole input * 4000 / reference. With a reference of 2000, an input of
            ' 100 is stored as 200. A zero reference makes the quotient infinite, and CInt then
            ' throws.
            Diff = CInt(CInt(sinNeuesSoll) * 4000 / (bytSollwert(256) * 256 + bytSollwert(257)))
            HighB = Diff \ 256
            LowB = Diff - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If Not ParamAusDatei Then
                DatenSenden(2, DialogText)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If
    End Sub
    Public Sub WertAnzeigen64(ByVal A As String, ByVal B As String)
        Dim EADR As Integer
        Dim HistWert As Integer
        If B = "" Then
            HistWert = CInt("&H" & A)                          ' Istwert errechnen
            EADR = CInt("&H" & AdrH) * 256
            EADR = HistWert - EADR
            HistWert = bytSollwert(EADR) * 256 + bytSollwert(EADR + 1)
        Else
            HistWert = CInt("&H" & B)
        End If
        ' The inverse of the entry formula: 200 * 2000 / 4000 gives 100. A zero reference shows 0
        ' here instead of failing.
        HistWert = CInt((bytSollwert(256) * 256 + bytSollwert(257)) * HistWert / 4000)

        strSollIst = CStr(HistWert)
        ' SollwertAnzeige ist zentriert
        Länge()
    End Sub
    Public Sub Werteingeben65(ByVal a As Integer)
        ' Stores the value times 0.63, rounded, through Form5.
        Dim Diff As Integer
        Dim DialogText As String
        Dim Frm As Form5
        DialogText = strParameterText(NmrSollwert)
        Diff = DialogText.IndexOf("-")
        If Diff <> 0 Then
            DialogText = DialogText.Remove(0, Diff + 1)
            TitelText = DialogText
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' SollwertListe, Nachkommastellen Lesen
        WertAnzeigen65(ParaAdr(NmrSollwert), "")
        Frm = New Form5()
        HexByte = False
        Frm.ShowDialog()
        ' Erst wenn Programm zurück zu Sinclude, dann weiter
        If bolFlag Then
            ' die Eingerechneten Parameter in die Textbox eintragen
            DialogText = ParaAdr(NmrSollwert)  ' Adresse aus der Datei wird geholt
            EADR = CInt("&H" & DialogText) - CInt("&H" & AdrH) * 256  ' kuhsespezifisch!
            ' An input of 100 is stored as 63. Small changes in the input can map to the same
            ' stored word.
            Diff = CInt(CSng(sinNeuesSoll * 0.63))
            HighB = Diff \ 256
            LowB = Diff - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If Not ParamAusDatei Then
                DatenSenden(2, DialogText)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If
    End Sub
    Public Sub WertAnzeigen65(ByVal A As String, ByVal B As String)
        Dim EADR As Integer
        Dim HistWert As Integer
        Dim SN As Single
        If B = "" Then
            HistWert = CInt("&H" & A)                          ' Istwert errechnen
            EADR = CInt("&H" & AdrH) * 256
            EADR = HistWert - EADR
            HistWert = bytSollwert(EADR) * 256 + bytSollwert(EADR + 1)
        Else
            HistWert = CInt("&H" & B)
        End If
        ' 63 / 0.63 = 100. Stored values that no input produces show the nearest whole number
        ' after dividing.
        SN = HistWert / 0.63
        HistWert = CInt(SN)
        strSollIst = CStr(HistWert)
        ' SollwertAnzeige ist zentriert
        Länge()
    End Sub
    Public Sub Werteingeben66(ByVal a As Integer)
        ' Stores the value times 0.8, rounded, through Form5.
        Dim Diff As Integer
        Dim DialogText As String
        Dim Frm As Form5
        DialogText = strParameterText(NmrSollwert)
        Diff = DialogText.IndexOf("-")
        If Diff <> 0 Then
            DialogText = DialogText.Remove(0, Diff + 1)
            TitelText = DialogText
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' SollwertListe, Nachkommastellen Lesen
        WertAnzeigen66(ParaAdr(NmrSollwert), "")
        Frm = New Form5()
        HexByte = False
        Frm.ShowDialog()
        ' Erst wenn Programm zurück zu Sinclude, dann weiter
        If bolFlag Then
            ' die Eingerechneten Parameter in die Textbox eintragen
            DialogText = ParaAdr(NmrSollwert)  ' Adresse aus der Datei wird geholt
            EADR = CInt("&H" & DialogText) - CInt("&H" & AdrH) * 256  ' kuhsespezifisch!
            ' An input of 125 is stored as 100, and an input of 126 as 101 (100.8 rounded).
            Diff = CInt(sinNeuesSoll * 0.8)
            HighB = Diff \ 256
            LowB = Diff - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If Not ParamAusDatei Then
                DatenSenden(2, DialogText)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If
    End Sub
    Public Sub WertAnzeigen66(ByVal A As String, ByVal B As String)
        Dim EADR As Integer
        Dim HistWert As Integer
        Dim SN As Single
        If B = "" Then
            HistWert = CInt("&H" & A)                          ' Istwert errechnen
            EADR = CInt("&H" & AdrH) * 256
            EADR = HistWert - EADR
            HistWert = bytSollwert(EADR) * 256 + bytSollwert(EADR + 1)
        Else
            HistWert = CInt("&H" & B)
        End If
        ' 100 / 0.8 gives 125, matching the entry example.
        SN = HistWert / 0.8
        HistWert = CInt(SN)
        strSollIst = CStr(HistWert)
        ' SollwertAnzeige ist zentriert
        Länge()
    End Sub
    Public Sub Werteingeben67(ByVal a As Integer)
        ' Stores the value in steps of 20 with an offset of 10, through Form5.
        Dim Diff As Integer
        Dim DialogText As String
        Dim Frm As Form5
        DialogText = strParameterText(NmrSollwert)
        Diff = DialogText.IndexOf("-")
        If Diff <> 0 Then
            DialogText = DialogText.Remove(0, Diff + 1)
            TitelText = DialogText
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' SollwertListe, Nachkommastellen Lesen
        WertAnzeigen67(ParaAdr(NmrSollwert), "")
        Frm = New Form5()
        HexByte = False
        Frm.ShowDialog()
        ' Erst wenn Programm zurück zu Sinclude, dann weiter
        If bolFlag Then
            ' die Eingerechneten Parameter in die Textbox eintragen
            DialogText = ParaAdr(NmrSollwert)  ' Adresse aus der Datei wird geholt
            EADR = CInt("&H" & DialogText) - CInt("&H" & AdrH) * 256  ' kuhsespezifisch!
            ' The stored step is (input + 10) / 20 with half-to-even rounding: 190 gives 10, but
            ' 200 gives 10.5, which rounds to 10 and so also shows as 190.
            Diff = CInt(CInt(sinNeuesSoll + 10) / 20)
            HighB = Diff \ 256
            LowB = Diff - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If Not ParamAusDatei Then
                DatenSenden(2, DialogText)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If
    End Sub
    Public Sub WertAnzeigen67(ByVal A As String, ByVal B As String)
        Dim EADR As Integer
        Dim HistWert As Integer
        If B = "" Then
            HistWert = CInt("&H" & A)                          ' Istwert errechnen
            EADR = CInt("&H" & AdrH) * 256
            EADR = HistWert - EADR
            HistWert = bytSollwert(EADR) * 256 + bytSollwert(EADR + 1)
        Else
            HistWert = CInt("&H" & B)
        End If
        ' The inverse step: 10 * 20 - 10 = 190. Only values of the form 20k - 10 survive a round
        ' trip unchanged.
        HistWert = HistWert * 20 - 10
        strSollIst = CStr(HistWert)
        ' SollwertAnzeige ist zentriert
        Länge()
    End Sub
    Public Sub Werteingeben68(ByVal a As Integer)
        ' Two-decimal setpoint stored times 256, entered through Komma2; HexByte is not touched
        ' here.
        Dim Diff As Integer
        Dim DialogText As String
        Dim Frm As Komma2
        DialogText = strParameterText(NmrSollwert)
        Diff = DialogText.IndexOf("-")
        If Diff <> 0 Then
            DialogText = DialogText.Remove(0, Diff + 1)
            TitelText = DialogText
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' SollwertListe, Nachkommastellen Lesen
        WertAnzeigen68(ParaAdr(NmrSollwert), "")
        Frm = New Komma2()
        Frm.ShowDialog()
        ' Erst wenn Programm zurück zu Sinclude, dann weiter
        If bolFlag Then
            ' die Eingerechneten Parameter in die Textbox eintragen
            DialogText = ParaAdr(NmrSollwert)           ' Adresse aus der Datei wird geholt
            ' Val returns a Double for the hex strings, and CInt turns the difference into the
            ' offset, as CInt does in the other routines.
            EADR = CInt(Val("&H" & DialogText) - Val("&H" & AdrH) * 256)  ' kuhsespezifisch!
            ' 1.25 * 256 = 320 = &H0140, so HighB is 1 and LowB is 64.
            Diff = CInt(sinNeuesSoll * 256)
            HighB = Diff \ 256
            LowB = Diff - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If Not ParamAusDatei Then
                DatenSenden(2, DialogText)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If
    End Sub
    Public Sub WertAnzeigen68(ByVal A As String, ByVal B As String)
        Dim EADR As Integer
        Dim HistWert As Integer
        Dim SN As Single
        If B = "" Then
            HistWert = CInt("&H" & A)                          ' Istwert errechnen
            EADR = CInt("&H" & AdrH) * 256
            EADR = HistWert - EADR
            ' EADR is reused to hold the raw word once the offset has been used.
            EADR = bytSollwert(EADR) * 256 + bytSollwert(EADR + 1)
        Else
            EADR = CInt("&H" & B)
        End If
        ' 320 / 2.56 = 125 hundredths, and dividing by 100 gives "1.25" for Format2.
        HistWert = CInt(EADR / 2.56)
        SN = HistWert / 100
        strSollIst = CStr(SN)
        ' SollwertAnzeige ist zentriert
        Format2()
    End Sub
    Public Sub Werteingeben69(ByVal a As Integer)
        ' One-decimal value relative to the reference word at image bytes 256–257, entered through
        ' Form3.
        Dim Diff As Integer
        Dim DialogText As String
        Dim Frm As Form3
        DialogText = strParameterText(NmrSollwert)
        Diff = DialogText.IndexOf("-")
        If Diff <> 0 Then
            DialogText = DialogText.Remove(0, Diff + 1)
            TitelText = DialogText
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' SollwertListe, Nachkommastellen Lesen
        WertAnzeigen69(ParaAdr(NmrSollwert), "")
        Frm = New Form3()
        Frm.ShowDialog()
        ' Erst wenn Programm zurück zu Sinclude, dann weiter
        If bolFlag Then
            ' die Eingerechneten Parameter in die Textbox eintragen
            DialogText = ParaAdr(NmrSollwert)           ' Adresse aus der Datei wird geholt
            EADR = CInt(Val("&H" & DialogText) - Val("&H" & AdrH) * 256)  ' kuhsespezifisch!
            ' Uses 40000 rather than 4000 to carry the decimal. With a reference of 2000, 12.5 is
            ' stored as 12.5 * 40000 / 2000 = 250. A zero reference makes CInt throw.
            Diff = CInt(sinNeuesSoll * 40000 / (bytSollwert(256) * 256 + bytSollwert(257)))
            HighB = Diff \ 256
            LowB = Diff - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If Not ParamAusDatei Then
                DatenSenden(2, DialogText)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If
    End Sub
    Public Sub WertAnzeigen69(ByVal A As String, ByVal B As String)
        Dim EADR As Integer
        Dim HistWert As Integer
        Dim SN As Single
        If B = "" Then
            HistWert = CInt("&H" & A)
            EADR = CInt("&H" & AdrH) * 256
            EADR = HistWert - EADR
            EADR = bytSollwert(EADR) * 256 + bytSollwert(EADR + 1)
        Else
            EADR = CInt("&H" & B)
        End If
        ' Reverse: 250 * 2000 / 4000 = 125, which is rounded and then divided by 10 to give
        ' "12.5".
        SN = EADR * (bytSollwert(256) * 256 + bytSollwert(257)) / 4000
        HistWert = CInt(SN)
        strSollIst = CStr(HistWert / 10)
        ' SollwertAnzeige ist zentriert
        Format1()
    End Sub
    Public Sub Werteingeben70(ByVal a As Integer)
        ' Two-decimal value stored times 50 through Komma2, so the input resolves in steps of
        ' 0.02.
        Dim Diff As Integer
        Dim DialogText As String
        Dim Frm As Komma2
        DialogText = strParameterText(NmrSollwert)
        Diff = DialogText.IndexOf("-")
        If Diff <> 0 Then
            DialogText = DialogText.Remove(0, Diff + 1)
            TitelText = DialogText
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' SollwertListe, Nachkommastellen Lesen
        WertAnzeigen70(ParaAdr(NmrSollwert), "")
        Frm = New Komma2()
        Frm.ShowDialog()
        ' Erst wenn Programm zurück zu Sinclude, dann weiter
        If bolFlag Then
            ' die Eingerechneten Parameter in die Textbox eintragen
            DialogText = ParaAdr(NmrSollwert)           ' Adresse aus der Datei wird geholt
            EADR = CInt(Val("&H" & DialogText) - Val("&H" & AdrH) * 256)  ' kuhsespezifisch!
            ' 1.02 * 50 = 51, while 1.01 would be 50.5, which rounds half to even to 50.
            Diff = CInt(sinNeuesSoll * 50)
            HighB = Diff \ 256
            LowB = Diff - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If Not ParamAusDatei Then
                DatenSenden(2, DialogText)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If

    End Sub
    Public Sub WertAnzeigen70(ByVal A As String, ByVal B As String)
        Dim EADR As Integer
        Dim HistWert As Integer
        Dim SN As Single
        If B = "" Then
            HistWert = CInt("&H" & A)                          ' Istwert errechnen
            EADR = CInt("&H" & AdrH) * 256
            EADR = HistWert - EADR
            EADR = bytSollwert(EADR) * 256 + bytSollwert(EADR + 1)
        Else
            EADR = CInt("&H" & B)
        End If
        ' 51 / 50 shows "1.02". The division stays in Single, with no rounding to hundredths.
        SN = EADR / 50
        strSollIst = CStr(SN)
        ' SollwertAnzeige ist zentriert
        Format2()
    End Sub
    Public Sub Werteingeben71(ByVal a As Integer)
        ' Whole-number value kept entirely in the high byte, entered through Form5.
        Dim Diff As Integer
        Dim DialogText As String
        Dim Frm As Form5
        DialogText = strParameterText(NmrSollwert)
        Diff = DialogText.IndexOf("-")
        If Diff <> 0 Then
            DialogText = DialogText.Remove(0, Diff + 1)
            TitelText = DialogText
        End If
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        ' SollwertListe, Nachkommastellen Lesen
        WertAnzeigen71(ParaAdr(NmrSollwert), "")
        Frm = New Form5()
        HexByte = False
        Frm.ShowDialog()
        ' Erst wenn Programm zurück zu Sinclude, dann weiter
        If bolFlag Then
            ' die Eingerechneten Parameter in die Textbox eintragen
            DialogText = ParaAdr(NmrSollwert)           ' Adresse aus der Datei wird geholt
            EADR = CInt("&H" & DialogText) - CInt("&H" & AdrH) * 256  ' kuhsespezifisch!
            ' The low byte is always 0. An input of 7 gives HighB 7 and LowB 0, and inputs above
            ' 255 overflow CByte in file mode.
            Diff = CInt(sinNeuesSoll) * 256
            HighB = Diff \ 256
            LowB = Diff - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If Not ParamAusDatei Then
                DatenSenden(2, DialogText)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If
    End Sub
    Public Sub WertAnzeigen71(ByVal A As String, ByVal B As String)
        Dim EADR As Integer
        Dim HistWert As Integer

        If B = "" Then
            HistWert = CInt("&H" & A)                          ' Istwert errechnen
            EADR = CInt("&H" & AdrH) * 256
            EADR = HistWert - EADR
            HistWert = bytSollwert(EADR) * 256 + bytSollwert(EADR + 1)
        Else
            HistWert = CInt("&H" & B)
        End If
        ' Dividing by 256 ignores whatever the low byte holds, apart from half-to-even rounding at
        ' exactly 128.
        HistWert = CInt(HistWert / 256)
        strSollIst = CStr(HistWert)
        ' SollwertAnzeige ist zentriert
        Länge()
    End Sub
    Public Sub Werteingeben72(ByVal a As Integer)
        ' Bits 4–5 form a two-bit field (Oder clears &H30), and choice "0" writes the pattern 01
        ' into it.
        Und = &H10
        Oder = &HFFCF
        BitSetzen(a)
        ' Unlike routines 40–58, this leaves NmrSollwert at -1 after the edit, so anything that
        ' reads it afterwards sees -1 rather than this parameter's index.
        NmrSollwert = -1
    End Sub
    Public Sub WertAnzeigen72(ByVal A As String, ByVal B As String)
        Und = &H10
        Oder = &HFFCF
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben73(ByVal a As Integer)
        ' Same field as routine 72, but choice "0" writes 11. The display shows the first text
        ' only when both bits are set.
        Und = &H30
        Oder = &HFFCF
        BitSetzen(a)
        NmrSollwert = -1
    End Sub
    Public Sub WertAnzeigen73(ByVal A As String, ByVal B As String)
        Oder = &HFFCF
        Und = &H30
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben74(ByVal a As Integer)
        ' Two-bit field at bits 6–7: choice "0" writes 01 and choice "1" clears the field.
        Und = &H40
        Oder = &HFF3F
        BitSetzen(a)
        NmrSollwert = -1
    End Sub
    Public Sub WertAnzeigen74(ByVal A As String, ByVal B As String)
        Oder = &HFF3F
        Und = &H40
        BitAnzeigen(A, B)
    End Sub
    Public Sub Werteingeben75(ByVal a As Integer)
        ' Same field as routine 74, but choice "0" writes 10. A field holding 11 therefore shows
        ' the second text.
        Und = &H80
        Oder = &HFF3F
        BitSetzen(a)
        NmrSollwert = -1
    End Sub
    Public Sub WertAnzeigen75(ByVal A As String, ByVal B As String)
        Oder = &HFF3F
        Und = &H80
        BitAnzeigen(A, B)
    End Sub
End Module
