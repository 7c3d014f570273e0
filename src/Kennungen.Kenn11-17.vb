' Seven pairs of routines let the user switch one bit of a stored setpoint byte on or off, with
' masks 2, 4, 8, 16, 32, 64 and 128 for routines 11 to 17. Each Werteingeben routine first fills
' the title and a two-entry choice list. It blocks "H1" parameters for the wrong user, then calls
' its WertAnzeigen partner to read the current bit and preselect the matching entry. It then shows
' the JaNein dialog and, if bolFlag is set, sets or clears the bit. All data passes through
' module-level globals (NmrSollwert, RetListe, bolFlag, EADR, sinNeuesSoll, DWert1), so the call
' order inside each routine matters.
Option Strict Off
Option Explicit On
Partial Module Kennungen
    ''' <summary>
    ''' Edits the bit with mask 2 of the byte addressed by ParaAdr(NmrSollwert); NmrSollwert must
    ''' already select the parameter before this is called.
    ''' </summary>
    Public Sub Werteingeben11(ByVal a As Integer)
        'Bit-Schalter
        Dim z, p As Integer

        ' IndexOf gives -1 when there is no dash, so Remove(0, 0) copies the whole text;
        ' "12-Pumpe" gives p = 2 and title "Pumpe". A dash at index 0 leaves TitelText as it was.
        p = strParameterText(NmrSollwert).IndexOf("-")
        If p <> 0 Then
            TitelText = strParameterText(NmrSollwert).Remove(0, p + 1)
        End If
        ' Blanks all eleven slots so entries from a longer list shown earlier cannot remain below
        ' the two choices.
        For z = 0 To 10
            Liste(z) = ""
        Next z
        ' Entry 0 (strtexte(21)) means bit set and entry 1 (strtexte(22)) means bit cleared,
        ' matching the RetListe values that WertAnzeigen11 produces.
        For z = 0 To 1
            Liste(z) = strtexte(21 + z)
        Next z
        ' Parameters whose ParaMin is "H1" are editable only when Init.IdentUser equals
        ' Init.Fertigung; otherwise the routine leaves before the dialog, so nothing is sent or
        ' stored.
        If ParaMin(NmrSollwert) = "H1" Then
            If Init.IdentUser <> Init.Fertigung Then
                MsgBox(strtexte(105), MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End If
        End If
        SWText = strtexte(18) & " " & strtexte(21) & " / " & strtexte(22)
        ' Must run before the dialog because it sets strSollIst and RetListe, which give the
        ' current state shown as preselected.
        WertAnzeigen11(ParaAdr(NmrSollwert))
        Dim sollfenster As JaNein = New JaNein()
        Dim AntwortZ As String
        ' After the modal dialog closes, bolFlag decides whether anything is written and RetListe
        ' holds the chosen entry.
        sollfenster.ShowDialog()
        If bolFlag = True Then
            Dim strTemp As String
            strTemp = ParaAdr(NmrSollwert)
            ' Offset into bytSollwert is the full hex address minus the high byte times 256;
            ' ParaAdr "1A05" with AdrH "1A" gives 6661 - 6656 = 5.
            EADR = CInt(CInt("&H" & strTemp) - Val("&H" & AdrH) * 256)
            AntwortZ = RetListe
            ' RetListe is compared as text under Option Strict Off; "0" sets the bit, "1" clears
            ' it, and any other value writes nothing.
            Select Case AntwortZ
                Case "0"
                    ' OR keeps the other bits and sets mask 2, e.g. 5 Or 2 = 7; an already set bit
                    ' gives the same byte again.
                    sinNeuesSoll = bytSollwert(EADR) Or 2
                    ' DWert1 is assigned before DatenSenden, which is passed only 1 and the
                    ' address, not the value.
                    DWert1 = sinNeuesSoll
                    ' Online the byte goes out through DatenSenden and bytSollwert is not written
                    ' here; when parameters come from a file, the array itself is updated.
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        ' BitAnhängigkeit gets 0 for setting plus the mask used, in both branches,
                        ' so dependent handling runs whichever way the value is stored.
                        BitAnhängigkeit(0, strTemp, 2)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(0, strTemp, 2)
                    End If
                Case "1"
                    ' 253 is 255 - 2, so AND clears only this bit: 7 And 253 = 5.
                    sinNeuesSoll = bytSollwert(EADR) And 253
                    DWert1 = sinNeuesSoll
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        ' Called with 1 for clearing and the AND mask rather than the bit mask.
                        BitAnhängigkeit(1, strTemp, 253)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(1, strTemp, 253)
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' With B empty the current byte is read from bytSollwert at the offset derived from address A.
    ''' With B given, B itself is parsed as the hex byte, which lets a value be shown without
    ''' reading the array.
    ''' </summary>
    Public Sub WertAnzeigen11(ByVal A As String, Optional ByVal B As String = "")
        Dim Longint As Integer
        Dim Wert As Integer

        If B = "" Then
            Wert = Val("&H" & A)
            ' Same offset rule as EADR in Werteingeben11: hex of A minus AdrH times 256.
            Longint = Val("&H" & AdrH) * 256
            Longint = Wert - Longint
            Wert = bytSollwert(Longint)
        Else
            ' Example: B = "06" gives 6; 6 And 2 = 2, so the bit counts as set. Text Val cannot
            ' read as hex yields 0, shown as cleared.
            Wert = Val("&H" & B)
        End If
        ' RetListe 0 for set and 1 for cleared matches both the Liste order and the Case values in
        ' Werteingeben11.
        If (Wert And 2) = 2 Then
            strSollIst = strtexte(21)
            RetListe = 0
        Else
            strSollIst = strtexte(22)
            RetListe = 1
        End If
        ' Länge runs after strSollIst is chosen.
        Länge()
    End Sub
    ''' <summary>
    ''' Same flow as Werteingeben11 for mask 4; clearing uses 251 = 255 - 4.
    ''' </summary>
    Public Sub Werteingeben12(ByVal a As Integer)
        'Bit-Schalter
        Dim z, p As Integer

        p = strParameterText(NmrSollwert).IndexOf("-")
        If p <> 0 Then
            TitelText = strParameterText(NmrSollwert).Remove(0, p + 1)
        End If
        For z = 0 To 10
            Liste(z) = ""
        Next z
        For z = 0 To 1
            Liste(z) = strtexte(21 + z)
        Next z
        If ParaMin(NmrSollwert) = "H1" Then
            If Init.IdentUser <> Init.Fertigung Then
                MsgBox(strtexte(105), MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End If
        End If
        SWText = strtexte(18) & " " & strtexte(21) & " / " & strtexte(22)
        WertAnzeigen12(ParaAdr(NmrSollwert))
        Dim sollfenster As JaNein = New JaNein()
        Dim AntwortZ As String
        sollfenster.ShowDialog()
        If bolFlag = True Then
            Dim strTemp As String
            strTemp = ParaAdr(NmrSollwert)
            ' Offset rule as in Werteingeben11; the same address with a different mask reaches
            ' another bit of the same byte.
            EADR = CInt(CInt("&H" & strTemp) - Val("&H" & AdrH) * 256)
            AntwortZ = RetListe
            Select Case AntwortZ
                Case "0"
                    ' 1 Or 4 = 5: only mask 4 is added.
                    sinNeuesSoll = bytSollwert(EADR) Or 4
                    DWert1 = sinNeuesSoll
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        BitAnhängigkeit(0, strTemp, 4)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(0, strTemp, 4)
                    End If
                Case "1"
                    ' 7 And 251 = 3: only mask 4 is removed.
                    sinNeuesSoll = bytSollwert(EADR) And 251
                    DWert1 = sinNeuesSoll
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        BitAnhängigkeit(1, strTemp, 251)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(1, strTemp, 251)
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Reads mask 4 the same way WertAnzeigen11 reads mask 2, with the same two sources for the
    ''' byte.
    ''' </summary>
    Public Sub WertAnzeigen12(ByVal A As String, Optional ByVal B As String = "")
        Dim Longint As Integer
        Dim Wert As Integer

        If B = "" Then
            Wert = Val("&H" & A)
            Longint = Val("&H" & AdrH) * 256
            Longint = Wert - Longint
            Wert = bytSollwert(Longint)
        Else
            Wert = Val("&H" & B)
        End If
        ' B = "0C" gives 12; 12 And 4 = 4, so RetListe becomes 0.
        If (Wert And 4) = 4 Then
            strSollIst = strtexte(21)
            RetListe = 0
        Else
            strSollIst = strtexte(22)
            RetListe = 1
        End If
        Länge()
    End Sub
    ''' <summary>
    ''' Flow of Werteingeben11 with mask 8; clearing uses 247 = 255 - 8.
    ''' </summary>
    Public Sub Werteingeben13(ByVal a As Integer)
        'Bit-Schalter
        Dim z, p As Integer

        p = strParameterText(NmrSollwert).IndexOf("-")
        If p <> 0 Then
            TitelText = strParameterText(NmrSollwert).Remove(0, p + 1)
        End If
        For z = 0 To 10
            Liste(z) = ""
        Next z
        For z = 0 To 1
            Liste(z) = strtexte(21 + z)
        Next z
        If ParaMin(NmrSollwert) = "H1" Then
            If Init.IdentUser <> Init.Fertigung Then
                MsgBox(strtexte(105), MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End If
        End If
        SWText = strtexte(18) & " " & strtexte(21) & " / " & strtexte(22)
        WertAnzeigen13(ParaAdr(NmrSollwert))
        Dim sollfenster As JaNein = New JaNein()
        Dim AntwortZ As String
        sollfenster.ShowDialog()
        If bolFlag = True Then
            Dim strTemp As String
            strTemp = ParaAdr(NmrSollwert)
            EADR = CInt(CInt("&H" & strTemp) - Val("&H" & AdrH) * 256)
            AntwortZ = RetListe
            Select Case AntwortZ
                Case "0"
                    ' 3 Or 8 = 11.
                    sinNeuesSoll = bytSollwert(EADR) Or 8
                    DWert1 = sinNeuesSoll
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        BitAnhängigkeit(0, strTemp, 8)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(0, strTemp, 8)
                    End If
                Case "1"
                    ' 15 And 247 = 7.
                    sinNeuesSoll = bytSollwert(EADR) And 247
                    DWert1 = sinNeuesSoll
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        BitAnhängigkeit(1, strTemp, 247)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(1, strTemp, 247)
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Tests mask 8 of either the stored byte or B.
    ''' </summary>
    Public Sub WertAnzeigen13(ByVal A As String, Optional ByVal B As String = "")
        Dim Longint As Integer
        Dim Wert As Integer

        If B = "" Then
            Wert = Val("&H" & A)
            Longint = Val("&H" & AdrH) * 256
            Longint = Wert - Longint
            Wert = bytSollwert(Longint)
        Else
            Wert = Val("&H" & B)
        End If
        ' A byte of 7 has no mask 8, so the cleared text and RetListe 1 are chosen.
        If (Wert And 8) = 8 Then
            strSollIst = strtexte(21)
            RetListe = 0
        Else
            strSollIst = strtexte(22)
            RetListe = 1
        End If
        Länge()
    End Sub
    ''' <summary>
    ''' Flow of Werteingeben11 with mask 16; clearing uses 239 = 255 - 16.
    ''' </summary>
    Public Sub Werteingeben14(ByVal a As Integer)
        'Bit-Schalter
        Dim z, p As Integer

        p = strParameterText(NmrSollwert).IndexOf("-")
        If p <> 0 Then
            TitelText = strParameterText(NmrSollwert).Remove(0, p + 1)
        End If
        For z = 0 To 10
            Liste(z) = ""
        Next z
        For z = 0 To 1
            Liste(z) = strtexte(21 + z)
        Next z
        If ParaMin(NmrSollwert) = "H1" Then
            If Init.IdentUser <> Init.Fertigung Then
                MsgBox(strtexte(105), MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End If
        End If
        SWText = strtexte(18) & " " & strtexte(21) & " / " & strtexte(22)
        WertAnzeigen14(ParaAdr(NmrSollwert))
        Dim sollfenster As JaNein = New JaNein()
        Dim AntwortZ As String
        sollfenster.ShowDialog()
        If bolFlag = True Then
            Dim strTemp As String
            strTemp = ParaAdr(NmrSollwert)
            EADR = CInt(CInt("&H" & strTemp) - Val("&H" & AdrH) * 256)
            AntwortZ = RetListe
            Select Case AntwortZ
                Case "0"
                    ' 1 Or 16 = 17.
                    sinNeuesSoll = bytSollwert(EADR) Or 16
                    DWert1 = sinNeuesSoll
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        BitAnhängigkeit(0, strTemp, 16)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(0, strTemp, 16)
                    End If
                Case "1"
                    ' 17 And 239 = 1.
                    sinNeuesSoll = bytSollwert(EADR) And 239
                    DWert1 = sinNeuesSoll
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        BitAnhängigkeit(1, strTemp, 239)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(1, strTemp, 239)
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Tests mask 16 of either the stored byte or B.
    ''' </summary>
    Public Sub WertAnzeigen14(ByVal A As String, Optional ByVal B As String = "")
        Dim Longint As Integer
        Dim Wert As Integer

        If B = "" Then
            Wert = Val("&H" & A)
            Longint = Val("&H" & AdrH) * 256
            Longint = Wert - Longint
            Wert = bytSollwert(Longint)
        Else
            Wert = Val("&H" & B)
        End If
        ' B = "10" gives 16, so the bit counts as set.
        If (Wert And 16) = 16 Then
            strSollIst = strtexte(21)
            RetListe = 0
        Else
            strSollIst = strtexte(22)
            RetListe = 1
        End If
        Länge()
    End Sub
    ''' <summary>
    ''' Flow of Werteingeben11 with mask 32; clearing uses 223 = 255 - 32.
    ''' </summary>
    Public Sub Werteingeben15(ByVal a As Integer)
        'Bit-Schalter
        Dim z, p As Integer

        p = strParameterText(NmrSollwert).IndexOf("-")
        If p <> 0 Then
            TitelText = strParameterText(NmrSollwert).Remove(0, p + 1)
        End If
        For z = 0 To 10
            Liste(z) = ""
        Next z
        For z = 0 To 1
            Liste(z) = strtexte(21 + z)
        Next z
        If ParaMin(NmrSollwert) = "H1" Then
            If Init.IdentUser <> Init.Fertigung Then
                MsgBox(strtexte(105), MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End If
        End If
        SWText = strtexte(18) & " " & strtexte(21) & " / " & strtexte(22)
        WertAnzeigen15(ParaAdr(NmrSollwert))
        Dim sollfenster As JaNein = New JaNein()
        Dim AntwortZ As String
        sollfenster.ShowDialog()
        If bolFlag = True Then
            Dim strTemp As String
            strTemp = ParaAdr(NmrSollwert)
            EADR = CInt(CInt("&H" & strTemp) - Val("&H" & AdrH) * 256)
            AntwortZ = RetListe
            Select Case AntwortZ
                Case "0"
                    ' 16 Or 32 = 48.
                    sinNeuesSoll = bytSollwert(EADR) Or 32
                    DWert1 = sinNeuesSoll
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        BitAnhängigkeit(0, strTemp, 32)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(0, strTemp, 32)
                    End If
                Case "1"
                    ' 48 And 223 = 16.
                    sinNeuesSoll = bytSollwert(EADR) And 223
                    DWert1 = sinNeuesSoll
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        BitAnhängigkeit(1, strTemp, 223)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(1, strTemp, 223)
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Tests mask 32 of either the stored byte or B.
    ''' </summary>
    Public Sub WertAnzeigen15(ByVal A As String, Optional ByVal B As String = "")
        Dim Longint As Integer
        Dim Wert As Integer

        If B = "" Then
            Wert = Val("&H" & A)
            Longint = Val("&H" & AdrH) * 256
            Longint = Wert - Longint
            Wert = bytSollwert(Longint)
        Else
            Wert = Val("&H" & B)
        End If
        ' B = "30" gives 48; 48 And 32 = 32, so the bit counts as set.
        If (Wert And 32) = 32 Then
            strSollIst = strtexte(21)
            RetListe = 0
        Else
            strSollIst = strtexte(22)
            RetListe = 1
        End If
        Länge()
    End Sub
    ''' <summary>
    ''' Flow of Werteingeben11 with mask 64; clearing uses 191 = 255 - 64.
    ''' </summary>
    Public Sub Werteingeben16(ByVal a As Integer)
        'Bit-Schalter
        Dim z, p As Integer

        p = strParameterText(NmrSollwert).IndexOf("-")
        If p <> 0 Then
            TitelText = strParameterText(NmrSollwert).Remove(0, p + 1)
        End If
        For z = 0 To 10
            Liste(z) = ""
        Next z
        For z = 0 To 1
            Liste(z) = strtexte(21 + z)
        Next z
        If ParaMin(NmrSollwert) = "H1" Then
            If Init.IdentUser <> Init.Fertigung Then
                MsgBox(strtexte(105), MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End If
        End If
        SWText = strtexte(18) & " " & strtexte(21) & " / " & strtexte(22)
        WertAnzeigen16(ParaAdr(NmrSollwert))
        Dim sollfenster As JaNein = New JaNein()
        Dim AntwortZ As String
        sollfenster.ShowDialog()
        If bolFlag = True Then
            Dim strTemp As String
            strTemp = ParaAdr(NmrSollwert)
            EADR = CInt(CInt("&H" & strTemp) - Val("&H" & AdrH) * 256)
            AntwortZ = RetListe
            Select Case AntwortZ
                Case "0"
                    ' 1 Or 64 = 65.
                    sinNeuesSoll = bytSollwert(EADR) Or 64
                    DWert1 = sinNeuesSoll
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        BitAnhängigkeit(0, strTemp, 64)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(0, strTemp, 64)
                    End If
                Case "1"
                    ' 65 And 191 = 1.
                    sinNeuesSoll = bytSollwert(EADR) And 191
                    DWert1 = sinNeuesSoll
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        BitAnhängigkeit(1, strTemp, 191)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(1, strTemp, 191)
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Tests mask 64 of either the stored byte or B.
    ''' </summary>
    Public Sub WertAnzeigen16(ByVal A As String, Optional ByVal B As String = "")
        Dim Longint As Integer
        Dim Wert As Integer

        If B = "" Then
            Wert = Val("&H" & A)
            Longint = Val("&H" & AdrH) * 256
            Longint = Wert - Longint
            Wert = bytSollwert(Longint)
        Else
            Wert = Val("&H" & B)
        End If
        ' B = "3F" gives 63, which lacks mask 64, so RetListe becomes 1.
        If (Wert And 64) = 64 Then
            strSollIst = strtexte(21)
            RetListe = 0
        Else
            strSollIst = strtexte(22)
            RetListe = 1
        End If
        Länge()
    End Sub
    ''' <summary>
    ''' Flow of Werteingeben11 with mask 128, the top bit of the byte; clearing uses 127 = 255 -
    ''' 128.
    ''' </summary>
    Public Sub Werteingeben17(ByVal a As Integer)
        'Bit-Schalter
        Dim z, p As Integer

        p = strParameterText(NmrSollwert).IndexOf("-")
        If p <> 0 Then
            TitelText = strParameterText(NmrSollwert).Remove(0, p + 1)
        End If
        For z = 0 To 10
            Liste(z) = ""
        Next z
        For z = 0 To 1
            Liste(z) = strtexte(21 + z)
        Next z
        If ParaMin(NmrSollwert) = "H1" Then
            If Init.IdentUser <> Init.Fertigung Then
                MsgBox(strtexte(105), MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End If
        End If
        SWText = strtexte(18) & " " & strtexte(21) & " / " & strtexte(22)
        WertAnzeigen17(ParaAdr(NmrSollwert))
        Dim sollfenster As JaNein = New JaNein()
        Dim AntwortZ As String
        sollfenster.ShowDialog()
        If bolFlag = True Then
            Dim strTemp As String
            strTemp = ParaAdr(NmrSollwert)
            EADR = CInt(CInt("&H" & strTemp) - Val("&H" & AdrH) * 256)
            AntwortZ = RetListe
            Select Case AntwortZ
                Case "0"
                    ' 1 Or 128 = 129; the result stays within one byte.
                    sinNeuesSoll = bytSollwert(EADR) Or 128
                    DWert1 = sinNeuesSoll
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        BitAnhängigkeit(0, strTemp, 128)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(0, strTemp, 128)
                    End If
                Case "1"
                    ' 255 And 127 = 127, removing only the top bit.
                    sinNeuesSoll = bytSollwert(EADR) And 127
                    DWert1 = sinNeuesSoll
                    If Not ParamAusDatei Then
                        DatenSenden(1, strTemp)
                        BitAnhängigkeit(1, strTemp, 127)
                    Else
                        bytSollwert(EADR) = sinNeuesSoll
                        BitAnhängigkeit(1, strTemp, 127)
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Tests mask 128 of either the stored byte or B.
    ''' </summary>
    Public Sub WertAnzeigen17(ByVal A As String, Optional ByVal B As String = "")
        Dim Longint As Integer
        Dim Wert As Integer

        If B = "" Then
            Wert = Val("&H" & A)
            Longint = Val("&H" & AdrH) * 256
            Longint = Wert - Longint
            Wert = bytSollwert(Longint)
        Else
            Wert = Val("&H" & B)
        End If
        ' B = "80" gives 128, so the bit counts as set; any byte below 128 counts as cleared.
        If (Wert And 128) = 128 Then
            strSollIst = strtexte(21)
            RetListe = 0
        Else
            strSollIst = strtexte(22)
            RetListe = 1
        End If
        ' Like the other WertAnzeigen routines, Länge runs last so it sees the strSollIst just
        ' set.
        Länge()
    End Sub
End Module
