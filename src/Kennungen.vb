' These routines let the user view and change one setpoint parameter, the one that NmrSollwert
' selects. They come in pairs, Werteingeben0N and WertAnzeigen0N, one pair for each number format:
' hex word, decimal with special ranges, tenths, hundredths and signed word. Each entry routine
' takes the title and the allowed range from the parameter tables. It then calls its display
' routine, which puts the current value from bytSollwert into strSollIst, and shows a modal
' dialog. When bolFlag comes back True, it splits sinNeuesSoll into bytes, high byte first. It
' then sends them with DatenSenden when ParamAusDatei is 0, or otherwise writes them into
' bytSollwert at the parameter's hex address minus AdrH times 256. All data passes through
' module-level variables, and none of the routines uses its argument a.
Option Strict Off
Option Explicit On

Partial Module Kennungen

    ''' <summary>
    ''' Ignores both arguments and shows "----" as the current value, then calls Länge like the
    ''' other display routines.
    ''' </summary>
    Sub WertAnzeigen00(ByVal A As String, ByVal B As String)

        strSollIst = "----"
        Länge()

    End Sub
    ''' <summary>
    ''' Edits a parameter as a four-digit hex word. The limits in ParaMin and ParaMax are parsed as
    ''' hex here, not as decimal.
    ''' </summary>
    Sub Werteingeben01(ByVal a As Integer)

        'Integereingabe
        Dim idx As Integer
        Dim frmEingabe As Form5
        Dim Pnr As String = strParameterText(NmrSollwert)
        ' IndexOf gives -1 when there is no dash, so Remove(0, 0) keeps the whole text as the
        ' title. Only a dash at position 0 leaves TitelText unchanged. For example, "P12-Ramp"
        ' becomes "Ramp", which this routine alone prefixes with an asterisk.
        idx = Pnr.IndexOf("-")
        If Not idx = 0 Then
            Pnr = Pnr.Remove(0, idx + 1)
            TitelText = "*" & Pnr
        End If
        sinSWmin = Val("&H" & ParaMin(NmrSollwert))
        sinSWmax = Val("&H" & ParaMax(NmrSollwert))
        ' If Val returns the maximum as negative, adding 65536 brings it into 0..65535, so -1
        ' becomes 65535.
        If sinSWmax < 0 Then
            sinSWmax = sinSWmax + 65536
        End If

        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)

        WertAnzeigen01(ParaAdr(NmrSollwert), "")
        ' HexByte is True only in this routine; the other routines that open Form5 set it False
        ' before showing the dialog.
        HexByte = True
        frmEingabe = New Form5
        frmEingabe.ShowDialog()

        If bolFlag = True Then
            Pnr = ParaAdr(NmrSollwert)
            ' EADR indexes bytSollwert: the hex address minus AdrH*256. For example, address "168"
            ' with AdrH "1" gives 0x168 - 0x100 = 0x68 = 104.
            EADR = CInt("&H" & Pnr) - CInt("&H" & AdrH) * 256

            idx = CInt(sinNeuesSoll)
            ' Big-endian split: 1000 gives HighB 3 and LowB 232, since 3*256+232 = 1000.
            HighB = idx \ 256
            LowB = idx - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            ' The bytes travel to DatenSenden through DWert1 and Dwert2, with 2 as the count here
            ' and 1 where a single byte is written. Otherwise only the in-memory copy in
            ' bytSollwert changes.
            If ParamAusDatei = 0 Then
                DatenSenden(2, Pnr)
            Else
                bytSollwert(EADR) = HighB
                bytSollwert(EADR + 1) = LowB
            End If
        End If
    End Sub
    ''' <summary>
    ''' With B empty, reads the big-endian word at address A from bytSollwert, using the same offset
    ''' rule as EADR; otherwise parses B as hex. The loop left-pads Hex's output to four digits, so
    ''' 31 gives "1F" and then "001F".
    ''' </summary>
    Sub WertAnzeigen01(ByVal A As String, ByVal B As String)
        Dim Wert As Integer
        If B = "" Then
            Wert = CInt("&H" & A)
            Dim Offs As Integer = CInt("&H" & AdrH) * 256
            Offs = Wert - Offs
            Wert = bytSollwert(Offs) * 256 + bytSollwert(Offs + 1)
        Else
            Wert = CInt("&H" & B)
        End If
        strSollIst = Hex(Wert)
        Do
            If Len(strSollIst) < 4 Then
                strSollIst = "0" & strSollIst
            End If
        Loop While Len(strSollIst) < 4
        Länge()
    End Sub
    ''' <summary>
    ''' Decimal word entry in which ParaMin may hold a marker (S1 to S11, C0) instead of a number.
    ''' The marker chooses the range, and for S6 and S7 the write step turns a baud rate into a
    ''' one-byte code.
    ''' </summary>
    Sub Werteingeben02(ByVal a As Integer)

        Dim idx As Integer
        Dim frmEingabe As Form5
        Dim Pnr As String = strParameterText(NmrSollwert)
        idx = Pnr.IndexOf("-")
        If Not idx = 0 Then
            Pnr = Pnr.Remove(0, idx + 1)
            TitelText = Pnr
        End If

        If ParaMin(NmrSollwert) = "S1" Then
            ' S1 takes its minimum from the word at 0x68/0x69 and its maximum as 1.77 times that,
            ' rounded by CInt: a minimum of 200 gives 354.
            sinSWmin = bytSollwert(CInt("&H68")) * 256 + bytSollwert(CInt("&H69"))
            idx = CInt(sinSWmin * 1.77)
            sinSWmax = idx
            ' Str writes the numbers back into ParaMin and ParaMax in place of the marker; Str
            ' puts a leading space before positive values.
            ParaMin(NmrSollwert) = Str(sinSWmin)
            ParaMax(NmrSollwert) = Str(sinSWmax)
        ElseIf ParaMin(NmrSollwert) = "S2" Then
            sinSWmin = bytSollwert(CInt("&H6A")) * 256 + bytSollwert(CInt("&H6B"))
            idx = CInt(sinSWmin * 1.77)
            sinSWmax = idx
            ParaMin(NmrSollwert) = Str(sinSWmin)
            ParaMax(NmrSollwert) = Str(sinSWmax)
        ElseIf ParaMin(NmrSollwert) = "S3" Then
            sinSWmin = 80
            sinSWmax = 450
            ParaMin(NmrSollwert) = Str(sinSWmin)
            ParaMax(NmrSollwert) = Str(sinSWmax)
            SWText = strtexte(75)
        ElseIf (ParaMin(NmrSollwert) = "S4") Then
            ' S4 and S5 read a factor byte (0x0C for S4, 0x0D for S5) that picks one of four
            ' ranges. The two tables differ only at factor 138, where S5 starts at 100 instead of
            ' 150. Any other factor stops with a message before the dialog opens.
            SpgFaktorN = bytSollwert(CInt("&H0c"))
            Select Case SpgFaktorN
                Case 60
                    sinSWmin = 40
                    sinSWmax = 150
                Case 138
                    sinSWmin = 150
                    sinSWmax = 300
                Case 240
                    sinSWmin = 300
                    sinSWmax = 480
                Case 250
                    sinSWmin = 400
                    sinSWmax = 580
                Case Else
                    MsgBox("Factor is wrong.", MsgBoxStyle.Critical)
                    Exit Sub
            End Select

            ParaMin(NmrSollwert) = Str(sinSWmin)
            ParaMax(NmrSollwert) = Str(sinSWmax)
            SWText = strtexte(75)
        ElseIf (ParaMin(NmrSollwert) = "S5") Then
            SpgFaktorG = bytSollwert(CInt("&H0d"))
            Select Case SpgFaktorG
                Case 60
                    sinSWmin = 40
                    sinSWmax = 150
                Case 138
                    sinSWmin = 100
                    sinSWmax = 300
                Case 240
                    sinSWmin = 300
                    sinSWmax = 480
                Case 250
                    sinSWmin = 400
                    sinSWmax = 580
                Case Else
                    MsgBox("Factor is wrong.", MsgBoxStyle.Critical)
                    Exit Sub
            End Select
            ParaMin(NmrSollwert) = Str(sinSWmin)
            ParaMax(NmrSollwert) = Str(sinSWmax)
            SWText = strtexte(75)
        ElseIf ParaMin(NmrSollwert) = "S6" Then
            ' S6, S7, S10, S11 and C0 jump straight to Anzeigen. This keeps the SWText set here
            ' and leaves the marker in ParaMin, which the write step tests. The range only spans
            ' the listed rates; the exact rate is checked after the dialog.
            sinSWmin = 1200
            sinSWmax = 62500
            SWText = strtexte(18) & "1200, 2400, 4800, 15625, 62500 Baud"
            GoTo Anzeigen
        ElseIf ParaMin(NmrSollwert) = "S7" Then
            sinSWmin = 1200
            sinSWmax = 62500
            SWText = strtexte(18) & "2400, 4800, 9600, 62500 Baud"
            GoTo Anzeigen
        ElseIf ParaMin(NmrSollwert) = "S8" Then
            sinSWmin = 50
            ' The maximum is the word at 0x110 times 300, divided by the word at 0xCE:
            ' 1000*300/600 = 500. S9 below does the same with 0x130 and 0xCC.
            sinSWmax = ((bytSollwert(CInt("&H110")) * 256 + bytSollwert(CInt("&H111"))) * 300 / (bytSollwert(CInt("&Hce")) * 256 + bytSollwert(CInt("&Hcf"))))
            ParaMin(NmrSollwert) = Str(sinSWmin)
            ParaMax(NmrSollwert) = Str(sinSWmax)
        ElseIf ParaMin(NmrSollwert) = "S9" Then
            sinSWmin = 50
            sinSWmax = ((bytSollwert(CInt("&H130")) * 256 + bytSollwert(CInt("&H131"))) * 300 / (bytSollwert(CInt("&Hcc")) * 256 + bytSollwert(CInt("&Hcd"))))
            ParaMin(NmrSollwert) = Str(sinSWmin)
            ParaMax(NmrSollwert) = Str(sinSWmax)
        ElseIf ParaMin(NmrSollwert) = "S10" Then
            sinSWmin = 0
            sinSWmax = 60000
            SWText = strtexte(18) & "0 bei NS-Anlage, " & vbCrLf & "100 - 60000 Volt bei HS Anlage"
            GoTo Anzeigen
        ElseIf ParaMin(NmrSollwert) = "S11" Then
            sinSWmin = 0
            sinSWmax = 60000
            SWText = strtexte(18) & "0 bei NS-Anlage, " & vbCrLf & "100 - 60000 Volt bei HS Anlage"
            GoTo Anzeigen
        ElseIf ParaMin(NmrSollwert) = "C0" Then

            ' C0 opens only for these three user identities; any other user leaves without a
            ' message.
            If (IdentUser = Customer Or IdentUser = Factory Or IdentUser = Fertigung) Then
                sinSWmin = 10
                sinSWmax = 500
                SWText = strtexte(18) & "10, 20, 50, 100, 125k, 250k, 500k Baud"
                GoTo Anzeigen
            Else
                Exit Sub
            End If
        Else
            ' Unmarked parameters use their table limits, read as decimal by Val.
            sinSWmin = Val(ParaMin(NmrSollwert))
            sinSWmax = Val(ParaMax(NmrSollwert))
        End If
        ' Every path that reaches this line builds SWText from the limits now held in the table.
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
Anzeigen:
        WertAnzeigen02(ParaAdr(NmrSollwert), "")
        frmEingabe = New Form5
        HexByte = False
        frmEingabe.ShowDialog()
        If bolFlag = True Then
            Pnr = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & Pnr) - CInt("&H" & AdrH) * 256

            idx = CInt(sinNeuesSoll)
            If ParaMin(NmrSollwert) = "S6" Then
                ' The baud rate is turned into a one-byte code, and only that byte is written. An
                ' unlisted entry is rejected without writing, as for C0 below.
                Select Case sinNeuesSoll
                    Case "1200" : idx = 210
                    Case "2400" : idx = 201
                    Case "4800" : idx = 192
                    Case "15625" : idx = 18
                    Case "62500" : idx = 0
                    Case Else : MsgBox("Factor is wrong.", MsgBoxStyle.Critical) : Exit Sub
                End Select
                DWert1 = idx
                If ParamAusDatei = 0 Then
                    DatenSenden(1, Pnr)
                Else
                    bytSollwert(EADR) = idx
                End If

            ElseIf ParaMin(NmrSollwert) = "S7" Then
                ' Both 1200 and 2400 map to 210, which WertAnzeigen02 reads back as 2400.
                Select Case sinNeuesSoll
                    Case "1200" : idx = 210
                    Case "2400" : idx = 210
                    Case "4800" : idx = 201
                    Case "9600" : idx = 192
                    Case "62500" : idx = 9
                    Case Else : MsgBox("Factor is wrong.", MsgBoxStyle.Critical) : Exit Sub
                End Select
                DWert1 = idx
                If ParamAusDatei = 0 Then
                    DatenSenden(1, Pnr)
                Else
                    bytSollwert(EADR) = idx
                End If
            Else
                If ParaMin(NmrSollwert) = "C0" Then
                    ' C0 accepts only the seven listed rates, in the units shown in SWText. For
                    ' example, 125 passes, while 200 stops without writing.
                    Select Case idx
                        Case 500, 250, 125, 100, 50, 20, 10
                        Case Else
                            MsgBox("Factor is wrong.", MsgBoxStyle.Critical)
                            Exit Sub
                    End Select
                End If

                HighB = idx \ 256
                LowB = idx - (HighB * 256)
                DWert1 = HighB
                Dwert2 = LowB
                If ParamAusDatei = 0 Then
                    DatenSenden(2, Pnr)
                Else
                    bytSollwert(EADR) = HighB
                    bytSollwert(EADR + 1) = LowB
                End If
                ' SollAbhängigkeit runs only in this two-byte path, after the value is sent or
                ' stored; S6 and S7 writes skip it.
                SollAbhängigkeit(Pnr, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the word as WertAnzeigen01 does but shows it in decimal. For S6 and S7, &gt;&gt;8
    ''' keeps the high byte, which is the byte at the address that the write step stores. Its code
    ''' maps back to a rate, and unknown codes show "0"; for S6, both 18 and 128 read as 15625.
    ''' </summary>
    Sub WertAnzeigen02(ByVal A As String, ByVal B As String)
        Dim Wert As Integer
        Dim Offs As Integer
        If B = "" Then
            Wert = CInt("&H" & A)
            Offs = CInt("&H" & AdrH) * 256
            Offs = Wert - Offs
            Wert = bytSollwert(Offs) * 256 + bytSollwert(Offs + 1)
        Else
            Wert = CInt("&H" & B)
        End If

        If ParaMin(NmrSollwert) = "S6" Then
            Wert = Wert >> 8
            strSollIst = "0"
            Select Case Wert
                Case 210 : strSollIst = "1200"
                Case 201 : strSollIst = "2400"
                Case 192 : strSollIst = "4800"
                Case 18 : strSollIst = "15625"
                Case 128 : strSollIst = "15625"
                Case 0 : strSollIst = "62500"
            End Select

        ElseIf ParaMin(NmrSollwert) = "S7" Then
            Wert = Wert >> 8
            strSollIst = "0"
            Select Case Wert
                Case 210 : strSollIst = "2400"
                Case 201 : strSollIst = "4800"
                Case 192 : strSollIst = "9600"
                Case 9 : strSollIst = "62500"
            End Select
        Else
            strSollIst = Wert
        End If
        Länge()
    End Sub
    ''' <summary>
    ''' Edits a value with one decimal place, stored as tenths: 12.5 becomes 125, giving bytes 0 and
    ''' 125. It uses Form3 and leaves HexByte as it was.
    ''' </summary>
    Sub Werteingeben03(ByVal a As Integer)

        'Integereingabe
        Dim idx As Integer
        Dim frmEingabe As Form3
        Dim Pnr As String = strParameterText(NmrSollwert)
        idx = Pnr.IndexOf("-")
        If Not idx = 0 Then
            Pnr = Pnr.Remove(0, idx + 1)
            TitelText = Pnr
        End If

        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))

        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)

        WertAnzeigen03(ParaAdr(NmrSollwert), "")

        frmEingabe = New Form3
        frmEingabe.ShowDialog()

        If bolFlag = True Then
            Pnr = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & Pnr) - Val("&H" & AdrH) * 256
            ' CInt rounds the scaled entry to the nearest whole number of tenths before the byte
            ' split.
            idx = CInt(sinNeuesSoll * 10)

            HighB = idx \ 256
            LowB = idx - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If ParamAusDatei = 0 Then
                DatenSenden(2, Pnr)
            Else
                bytSollwert(EADR) = HighB
                bytSollwert(EADR + 1) = LowB
            End If

        End If

    End Sub
    ''' <summary>
    ''' Divides the stored word by 10 into a Single, so 125 shows as 12.5, then calls Format1.
    ''' </summary>
    Sub WertAnzeigen03(ByVal A As String, ByVal B As String)

        Dim Adr As Integer
        Dim Wert As Integer
        If B = "" Then
            Adr = CInt("&H" & A)
            Wert = CInt("&H" & AdrH) * 256
            Wert = Adr - Wert
            Wert = bytSollwert(Wert) * 256 + bytSollwert(Wert + 1)
        Else
            Wert = CInt("&H" & B)
        End If
        Dim SwertSingle As Single
        SwertSingle = Wert / 10

        strSollIst = SwertSingle
        Format1()

    End Sub
    ''' <summary>
    ''' Edits a value stored as hundredths through the Komma2 dialog, so 50 is stored as 5000.
    ''' </summary>
    Sub Werteingeben04(ByVal a As Integer)

        'Integereingabe
        Dim idx As Integer
        Dim frmEingabe As Komma2
        Dim Pnr As String = strParameterText(NmrSollwert)
        idx = Pnr.IndexOf("-")
        If Not idx = 0 Then
            Pnr = Pnr.Remove(0, idx + 1)
            TitelText = Pnr
        End If

        ' The SW branch overwrites ParaMin with numbers, so the marker is saved here and put back
        ' after the dialog, whether it took a value or not.
        Pm = ParaMin(NmrSollwert)
        If ParaMin(NmrSollwert) = "SW" Then
            ' The SW marker is open only to Fertigung; any other user gets strtexte(105) and
            ' leaves before the dialog, with ParaMin untouched.
            If IdentUser <> Fertigung Then
                MsgBox(strtexte(105), MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End If
            sinSWmin = 50
            sinSWmax = 60
            ParaMin(NmrSollwert) = Str(sinSWmin)
            ParaMax(NmrSollwert) = Str(sinSWmax)
        Else
            sinSWmin = Val(ParaMin(NmrSollwert))
            sinSWmax = Val(ParaMax(NmrSollwert))
        End If

        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)

        WertAnzeigen04(ParaAdr(NmrSollwert), "")

        frmEingabe = New Komma2
        frmEingabe.ShowDialog()
        ParaMin(NmrSollwert) = Pm
        If bolFlag = True Then

            Pnr = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & Pnr) - Val("&H" & AdrH) * 256
            ' This test relies on the restore above: without it, SW would see the numbers its
            ' branch wrote. S1 and SW snap the entry to 50 or 60, split at 56, so 55.9 becomes 50
            ' and 56 becomes 60, stored as 5000 or 6000.
            If ParaMin(NmrSollwert) = "S1" Or ParaMin(NmrSollwert) = "SW" Then
                If sinNeuesSoll < 56 Then
                    sinNeuesSoll = 50
                Else
                    sinNeuesSoll = 60
                End If
            End If
            idx = CInt(sinNeuesSoll * 100)
            HighB = idx \ 256
            LowB = idx - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If ParamAusDatei = 0 Then
                DatenSenden(2, Pnr)
            Else
                bytSollwert(EADR) = HighB
                bytSollwert(EADR + 1) = LowB
            End If
        End If
    End Sub
    ''' <summary>
    ''' Divides the stored word by 100, so 5000 shows as 50, then calls Format2.
    ''' </summary>
    Sub WertAnzeigen04(ByVal A As String, ByVal B As String)

        Dim Adr As Integer
        Dim Wert As Integer
        If B = "" Then
            Adr = CInt("&H" & A)
            Wert = CInt("&H" & AdrH) * 256
            Wert = Adr - Wert
            Wert = bytSollwert(Wert) * 256 + bytSollwert(Wert + 1)

        Else
            Wert = CInt("&H" & B)
        End If
        Dim SwertSingle As Single
        SwertSingle = Wert / 100

        strSollIst = SwertSingle
        Format2()
    End Sub
    ''' <summary>
    ''' Edits a signed 16-bit word, storing negative values in two's complement.
    ''' </summary>
    Sub Werteingeben05(ByVal a As Integer)

        'Integereingabe
        Dim idx As Integer
        Dim frmEingabe As Form5
        Dim Pnr As String = strParameterText(NmrSollwert)
        idx = Pnr.IndexOf("-")
        If Not idx = 0 Then
            Pnr = Pnr.Remove(0, idx + 1)
            TitelText = Pnr
        End If

        If ParaMin(NmrSollwert) = "S1" Then
            ' Bit 0x04 of byte 0x1B3 chooses a range centred on zero and is tested first. Bit 0x08
            ' chooses a range of the same width starting at zero. With neither bit set, GoTo Pa
            ' uses the table limits as for any other parameter. The S2 bounds are twice the S1
            ' bounds.
            If (bytSollwert(CInt("&H1b3")) And &H4) Then
                sinSWmin = -5000
                sinSWmax = 5000
                SWText = strtexte(18) & "-5 000 bis +5 000"
            ElseIf (bytSollwert(CInt("&H1b3")) And &H8) Then
                sinSWmin = 0
                sinSWmax = 10000
                SWText = strtexte(18) & "0  bis +10 000"
            Else
                GoTo Pa
            End If
        ElseIf ParaMin(NmrSollwert) = "S2" Then
            If (bytSollwert(CInt("&H1b3")) And &H4) Then
                sinSWmin = -10000
                sinSWmax = 10000
                SWText = strtexte(18) & "-10 000 bis +10 000"
            ElseIf (bytSollwert(CInt("&H1b3")) And &H8) Then
                sinSWmin = 0
                sinSWmax = 20000
                SWText = strtexte(18) & "0  bis +20000"
            Else
                GoTo Pa
            End If
        Else
Pa:         sinSWmin = Val(ParaMin(NmrSollwert))
            sinSWmax = Val(ParaMax(NmrSollwert))
            SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        End If
        WertAnzeigen05(ParaAdr(NmrSollwert), "")
        frmEingabe = New Form5
        HexByte = False
        frmEingabe.ShowDialog()
        If bolFlag = True Then
            Pnr = ParaAdr(NmrSollwert)
            EADR = CInt("&H" & Pnr) - Val("&H" & AdrH) * 256
            idx = CInt(sinNeuesSoll)
            ' -100 + 65536 = 65436, which splits into HighB 255 and LowB 156.
            If idx < 0 Then
                idx = idx + 65536
            End If
            HighB = idx \ 256
            LowB = idx - (HighB * 256)
            DWert1 = HighB
            Dwert2 = LowB
            If ParamAusDatei = 0 Then
                DatenSenden(2, Pnr)
            Else
                bytSollwert(EADR) = HighB
                bytSollwert(EADR + 1) = LowB
            End If
        End If
        ' Runs whether or not a value was confirmed. When Datei contains any of the four names and
        ' the address is "74" or "42", NmrSollwert is reset to 0.
        If Not Datei.IndexOf("A70-020") = -1 Or Not Datei.IndexOf("A70-022") = -1 Or Not Datei.IndexOf("A70-028") = -1 Or Not Datei.IndexOf("A70-029") = -1 Then
            If ParaAdr(NmrSollwert) = "74" Or ParaAdr(NmrSollwert) = "42" Then
                NmrSollwert = 0
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reverses the two's-complement storage: words from 32768 to 65535 become negative, so 65436
    ''' shows as -100.
    ''' </summary>
    Sub WertAnzeigen05(ByVal A As String, ByVal B As String)
        Dim Wert As Integer
        If B = "" Then
            Wert = CInt("&H" & A)
            Dim Offs As Integer = CInt("&H" & AdrH) * 256
            Offs = Wert - Offs
            Wert = bytSollwert(Offs) * 256 + bytSollwert(Offs + 1)
        Else
            Wert = CInt("&H" & B)
        End If
        If Wert >= 32768 Then
            Wert = Wert - 65536
        End If

        strSollIst = CStr(Wert)
        Länge()
    End Sub
End Module
