' Edits and displays device setpoints stored in four encodings: a signed 16-bit value scaled by
' 10000 (0D), a 16-bit value whose scaling and range depend on a format code stored elsewhere in
' the buffer (0E), a single byte holding tenths offset by one (0F), and a single bit flag (10).
' Each Werteingeben routine takes its title and range from the parameter tables at index
' NmrSollwert and calls its WertAnzeigen partner to fill strSollIst. It then opens a modal dialog
' and, only if bolFlag is set afterwards, encodes sinNeuesSoll into DWert1/Dwert2. The bytes are
' sent with DatenSenden, or written into bytSollwert when ParamAusDatei is set. Buffer offsets are
' always the hex parameter address minus the AdrH page times 256.
Partial Module Kennungen

	Public Sub Werteingeben0D(ByVal a As Integer)
        Dim i As Integer
        Dim strT As String
        Dim MatDlg As Komma2
		strT = strParameterText(NmrSollwert)
		' IndexOf gives -1 when there is no dash, so Remove(0, 0) keeps the whole text; "12-Temp"
		' gives i = 2 and becomes "Temp"; a dash at position 0 leaves TitelText untouched.
		i = strT.IndexOf("-")
		If i <> 0 Then
			strT = strT.Remove(0, i + 1)
			TitelText = strT
		End If
		sinSWmin = Val(ParaMin(NmrSollwert))
		sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
		' Called before the dialog so strSollIst already holds the stored value when the dialog
		' opens.
		WertAnzeigen0D(ParaAdr(NmrSollwert), "")
		MatDlg = New Komma2
		HexByte = False
        MatDlg.ShowDialog()

        ' bolFlag is read only after the dialog has closed; when it is not set, nothing is sent or
        ' stored.
        If bolFlag Then
            strT = ParaAdr(NmrSollwert)
            ' Turns the absolute address into a buffer index, e.g. address "0D12" with AdrH "0D"
            ' gives &H0D12 - &H0D00 = 18.
            EADR = CInt(CInt("&H" & strT) - Val("&H" & AdrH) * 256)
            ' Stored as value x 10000, as WertAnzeigen0D reads it, so 2.00 becomes 20000. Negatives
            ' wrap to two's complement.
            i = (CInt(sinNeuesSoll * 10000))
            ' Example: -1.5 becomes -15000, then -15000 + 65536 = 50536.
            If i < 0 Then
                i = i + 65535 + 1
            End If
            ' Splits the value big-endian: 50536 \ 256 = 197 high and 50536 - 50432 = 104 low, the
            ' same order WertAnzeigen0D reads back.
            HighB = i \ 256
            LowB = i - HighB * 256
            DWert1 = HighB
            Dwert2 = LowB
            ' DatenSenden gets 2 here, matching the two filled DWert values; the single-byte
            ' routines pass 1.
            If Not ParamAusDatei Then
                Call DatenSenden(2, strT)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If

	End Sub

	''' <summary>
	''' An empty B reads the two bytes at the buffer offset of address A; otherwise B itself is
	''' parsed as the raw hex value.
	''' </summary>
	Public Sub WertAnzeigen0D(ByVal A As String, ByVal B As String)
        Dim C As Integer
        Dim d As Integer
        Dim rund As Single

        If B = "" Then
            C = CInt("&H" & A)
            d = CInt("&H" & AdrH) * 256
            d = C - d
            C = bytSollwert(d) * 256 + bytSollwert(d + 1)
        Else
            C = CInt("&H" & B)
        End If

        ' Undoes the two's-complement wrap, so 50536 becomes -15000.
        If C >= 32768 Then
            C = C - 65536
        End If
        ' Keeps two decimals of the value scaled by 10000: 12345 / 100 rounds to 123, then 123 /
        ' 100 gives 1.23.
        rund = CInt(C / 100)
        rund = rund / 100

        strSollIst = CStr(rund)
        Format2()

    End Sub
	
	''' <summary>
	''' Range, dialog type and byte scaling all depend on Kenn, which WertAnzeigen0E sets through
	''' Kenn0E.
	''' </summary>
	Public Sub Werteingeben0E(ByVal a As Integer)

        Dim i As Integer
        Dim strT As String

        HexByte = False
        strT = strParameterText(NmrSollwert)
        i = strT.IndexOf("-")
        If i <> 0 Then
            strT = strT.Remove(0, i + 1)
            TitelText = strT
        End If

        ' Must run before the Select Case, because it sets Kenn for the current address.
        WertAnzeigen0E(ParaAdr(NmrSollwert), "")

        HexByte = False
        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        ' Kenn 1, 2, 4, 5, 6 and 8 override the table range only for addresses at or above &Hdc0;
        ' below that, ParaMin/ParaMax stay in force. Codes 7, 11 to 13 and 30 fall through to Case
        ' Else.
        Select Case Kenn
            Case 0
                sinSWmin = 0
                sinSWmax = 65000
                SWText = strtexte(18) & CStr(sinSWmin) & " - " _
                & CStr(sinSWmax) & " " & ParaDim(NmrSollwert)
                Dim dlg As New Form5
                dlg.ShowDialog()
            Case 1
                If Val("&H" & ParaAdr(NmrSollwert)) >= Val("&Hdc0") Then sinSWmin = -20 : sinSWmax = 150
                SWText = strtexte(18) & CStr(sinSWmin) & " - " _
                & CStr(sinSWmax) & " " & ParaDim(NmrSollwert)
                Dim dlg As New Form5
                dlg.ShowDialog()
            Case 2
                If Val("&H" & ParaAdr(NmrSollwert)) >= Val("&Hdc0") Then sinSWmin = 50 : sinSWmax = 900
                SWText = strtexte(18) & CStr(sinSWmin) & " - " _
                & CStr(sinSWmax) & " " & ParaDim(NmrSollwert)
                Dim dlg As New Form5
                dlg.ShowDialog()
            Case 3
                sinSWmin = -32000
                sinSWmax = 32000
                SWText = strtexte(18) & CStr(sinSWmin) & " - " _
                & CStr(sinSWmax) & " " & ParaDim(NmrSollwert)
                Dim dlg As New Form5
                dlg.ShowDialog()
            Case 4
                If Val("&H" & ParaAdr(NmrSollwert)) >= Val("&Hdc0") Then sinSWmin = -32000 : sinSWmax = 32000
                SWText = strtexte(18) & CStr(sinSWmin) & " - " _
                & CStr(sinSWmax) & " " & ParaDim(NmrSollwert)
                Dim dlg As New Form5
                dlg.ShowDialog()
            Case 5
                If Val("&H" & ParaAdr(NmrSollwert)) >= Val("&Hdc0") Then sinSWmin = 0 : sinSWmax = 5
                SWText = strtexte(18) & CStr(sinSWmin) & " - " _
                & CStr(sinSWmax) & " " & ParaDim(NmrSollwert)
                Dim dlg As New Form3
                dlg.ShowDialog()
            Case 6
                If Val("&H" & ParaAdr(NmrSollwert)) >= Val("&Hdc0") Then sinSWmin = 0 : sinSWmax = 10
                SWText = strtexte(18) & CStr(sinSWmin) & " - " _
                & CStr(sinSWmax) & " " & ParaDim(NmrSollwert)
                Dim dlg As New Form3
                dlg.ShowDialog()
            Case 8
                If Val("&H" & ParaAdr(NmrSollwert)) >= Val("&Hdc0") Then sinSWmin = 40 : sinSWmax = 120
                SWText = strtexte(18) & CStr(sinSWmin) & " - " _
                & CStr(sinSWmax) & " " & ParaDim(NmrSollwert)
                Dim dlg As New Form5
                dlg.ShowDialog()
            Case 9
                sinSWmin = -320
                sinSWmax = 320
                SWText = strtexte(18) & CStr(sinSWmin) & " - " _
                & CStr(sinSWmax) & " " & ParaDim(NmrSollwert)
                Dim dlg As New Form3
                dlg.ShowDialog()
            Case 10
                sinSWmin = -32
                sinSWmax = 32
                SWText = strtexte(18) & CStr(sinSWmin) & " - " _
                & CStr(sinSWmax) & " " & ParaDim(NmrSollwert)
                Dim dlg As New Komma2
                dlg.ShowDialog()
            Case 31
                sinSWmin = -32000
                sinSWmax = 32000
                ' Cases 31 to 34 use fixed range texts with decimals instead of the numeric
                ' bounds.
                SWText = strtexte(18) & "-32000 - +32000 " & ParaDim(NmrSollwert)
                Dim dlg As New Form5
                dlg.ShowDialog()
            Case 32
                sinSWmin = -3200
                sinSWmax = 3200
                SWText = strtexte(18) & "-3200.0 - +3200.0 " & ParaDim(NmrSollwert)
                Dim dlg As New Form3
                dlg.ShowDialog()
            Case 33
                sinSWmin = -320
                sinSWmax = 320
                SWText = strtexte(18) & "-320.00 - +320.00 " & ParaDim(NmrSollwert)
                Dim dlg As New Komma2
                dlg.ShowDialog()
            Case 34
                sinSWmin = -5000
                sinSWmax = 5000
                SWText = strtexte(18) & "-5000 bis +5000 " & ParaDim(NmrSollwert)
                Dim dlg As New Form5
                dlg.ShowDialog()
            Case Else
                SWText = strtexte(18) & CStr(sinSWmin) & " - " _
                & CStr(sinSWmax) & " " & ParaDim(NmrSollwert)
                Dim dlg As New Form5
                dlg.ShowDialog()
        End Select

        If bolFlag Then
            strT = ParaAdr(NmrSollwert)
            EADR = CInt(CInt("&H" & strT) - Val("&H" & AdrH) * 256)
            ' Starts from the unscaled value, which Kenn 0, 2, 8, 31 and 34 keep. Kenn 5, 6, 9 and
            ' 32 multiply by 10, and Kenn 10 and 33 by 100.
            i = sinNeuesSoll
            If Kenn = 9 Then i = CInt(sinNeuesSoll * 10)
            If Kenn = 10 Then i = CInt(sinNeuesSoll * 100)
            ' The wrap to two's complement is applied only to the Kenn codes listed; for Kenn 9
            ' and 10 it comes after their scaling, e.g. Kenn 10 with -0.5 gives -50 and then
            ' 65486.
            If Kenn = 1 And i < 0 Then i = i + 65535 + 1
            If Kenn = 3 And i < 0 Then i = i + 65535 + 1
            If Kenn = 4 And i < 0 Then i = i + 65535 + 1
            If Kenn = 5 Then i = CInt(sinNeuesSoll * 10)
            If Kenn = 6 Then i = CInt(sinNeuesSoll * 10)
            If Kenn = 9 And i < 0 Then i = i + 65536
            If Kenn = 10 And i < 0 Then i = i + 65536
            If Kenn = 31 Then i = CInt(sinNeuesSoll)
            If Kenn = 32 Then i = CInt(sinNeuesSoll * 10)
            If Kenn = 33 Then i = CInt(sinNeuesSoll * 100)
            If Kenn = 34 Then i = CInt(sinNeuesSoll)
            ' Scaling for 31 to 34 happens above, so these wraps see the scaled value; Kenn 33
            ' with -1.25 gives -125, then 65411, stored as 255 and 131.
            If Kenn = 31 And i < 0 Then i = i + 65535 + 1
            If Kenn = 32 And i < 0 Then i = i + 65535 + 1
            If Kenn = 33 And i < 0 Then i = i + 65535 + 1
            If Kenn = 34 And i < 0 Then i = i + 65535 + 1
            HighB = i \ 256
            LowB = i - HighB * 256
            DWert1 = HighB
            Dwert2 = LowB
            If Not ParamAusDatei Then
                Call DatenSenden(2, strT)
            Else
                bytSollwert(EADR) = CByte(HighB)
                bytSollwert(EADR + 1) = CByte(LowB)
            End If
        End If

	End Sub

	''' <summary>
	''' Maps a parameter address to the buffer index of the byte holding its format code, e.g.
	''' &amp;H0DC4 reads bytSollwert(&amp;HDC). Addresses not listed leave d at 0, which yields Kenn
	''' 0. Besides returning it, the result is also stored in the module variable Kenn.
	''' </summary>
	Public Function Kenn0E(ByVal A As Integer) As Integer
        Dim d As Integer = 0
        Select Case A
            Case CInt("&H0dc0")
                d = &Hdc 'Wärmen
            Case CInt("&H0dc2")
                d = &Hdc 'Kühlen
            Case CInt("&H0dc4")
                d = &Hdc 'Heizleistung
            Case CInt("&H0dc6")
                d = &Hdc 'Kühlleistung
            Case CInt("&H0dc8")
                d = &Hdd 'Smax Kühlen
            Case CInt("&H0dca")
                d = &Hdd 'Smax Wärmen
            Case CInt("&H0dcc")
                d = &Hdd 'Smax Heizleistung
            Case CInt("&H0dce")
                d = &Hdd 'smax Kühlleistung
            Case CInt("&H0dd0")
                d = &Hde 'smin Kühlen
            Case CInt("&H0dd2")
                d = &Hde 'smin Wärmen
            Case CInt("&H0dd4")
                d = &Hde 'smin Heizleistung
            Case CInt("&H0dd6")
                d = &Hde 'smin Kühlleistung
            Case CInt("&H0dd8")
                d = &Hdf 'Imax
            Case CInt("&H0dda")
                d = &Hdf 'Imax Kühlen
            Case CInt("&H0ddc")
                d = &Hdf 'Imax Wärmen
            Case CInt("&H0dde")
                d = &Hdf 'Imax Heizen
            Case CInt("&H08e0")    '2080 Wärmen Solldrehzahl
                d = &Hdc
            Case CInt("&H08e2")    '2080 Kühlen Solldrehzahl
                d = &Hdc
            Case CInt("&H08e4")    '2080 Smax Wärmen Drehz
                d = &Hdd
            Case CInt("&H08e6")    '2080 Smax Kühlen Drehz
                d = &Hdd
            Case CInt("&H08e8")    '2080 Smin Wärmen Drehz
                d = &Hde
            Case CInt("&H08ea")    '2080 Smin Kühlen Drehz
                d = &Hde
            Case CInt("&H08ec")    '2080 Imax Wärmen
                d = &Hdf
            Case CInt("&H08ee")    '2080 Imax Kühlen
                d = &Hdf
            Case CInt("&H0de6")    '2080 Invertierung
                d = CInt("&H5e0")
            Case CInt("&H0de8")    '2080 Aufheizphase
                d = CInt("&H5e0")
            Case CInt("&H0dea")    '2080 Invertierung 2po
                d = CInt("&H5e1")
            Case CInt("&H0dec")    '2080 Aufheizphase 2po
                d = CInt("&H5e1")
        End Select

        Kenn = 0
        ' d is used as a Boolean, so any nonzero index reads the code byte, which is indexed
        ' directly and not shifted by AdrH.
        If d Then Kenn = bytSollwert(d)


		Kenn0E = Kenn
	End Function
	
	''' <summary>
	''' Unlike WertAnzeigen0D, a non-empty B is treated as an offset within the AdrH page, and the
	''' page is added back to give the full address for Kenn0E.
	''' </summary>
	Public Sub WertAnzeigen0E(ByVal A As String, ByVal B As String)

		Dim C As Integer

		If B = "" Then
			C = CInt("&H" & A)
		Else
			C = CInt("&H" & B)
			C = C + CInt("&H" & AdrH) * 256
		End If

		Kenn = Kenn0E(C)
		' Codes without a case here, such as 14 to 29, display nothing and leave strSollIst as it
		' was.
		Select Case Kenn
			Case 0
				WertAnzeigenFF()
			Case 1
				WertAnzeigen05(A, B)
			Case 2
				WertAnzeigen02(A, B)
			Case 3
				WertAnzeigen05(A, B)
			Case 4
				WertAnzeigen05(A, B)
			Case 5
				WertAnzeigen03(A, B)
			Case 6
				WertAnzeigen03(A, B)
			Case 7
				WertAnzeigen02(A, B)
			Case 8
				WertAnzeigen02(A, B)
			Case 9
				WertAnzeigen06(A, B)
			Case 10
				WertAnzeigen07(A, B)
			Case 11
				WertAnzeigen06(A, B)
			Case 12
				WertAnzeigen07(A, B)
			Case 13
				WertAnzeigen03(A, B)
			Case 30
				WertAnzeigen05(A, B)
			Case 31
				WertAnzeigen05(A, B)
			Case 32
				WertAnzeigen06(A, B)
			Case 33
				WertAnzeigen07(A, B)
			Case 34
				WertAnzeigen05(A, B)
		End Select

	End Sub
	
	''' <summary>
	''' Stores one byte as tenths minus one step: 2.5 becomes (2.5 - 0.1) * 10 = 24, and
	''' WertAnzeigen0F shows (24 + 1) / 10 = 2.5.
	''' </summary>
	Public Sub Werteingeben0F(ByVal a As Integer)
        Dim i As Integer
        Dim strT As String

		strT = strParameterText(NmrSollwert)
		i = strT.IndexOf("-")
        If i <> 0 Then
            strT = strT.Remove(0, i + 1)
            TitelText = strT
        End If

        sinSWmin = Val(ParaMin(NmrSollwert))
        sinSWmax = Val(ParaMax(NmrSollwert))
        SWText = strtexte(18) & ParaMin(NmrSollwert) & " - " & ParaMax(NmrSollwert) & " " & ParaDim(NmrSollwert)
        WertAnzeigen0F(ParaAdr(NmrSollwert), "")
		Dim dlg As New Form3
		dlg.ShowDialog()
        If bolFlag Then
            strT = ParaAdr(NmrSollwert)
            EADR = CInt(CInt("&H" & strT) - Val("&H" & AdrH) * 256)
            sinNeuesSoll = CSng((sinNeuesSoll - 0.1) * 10)
            ' Inputs below 0.1 are clamped to 0, which reads back as 0.1.
            If sinNeuesSoll < 0 Then sinNeuesSoll = 0
            DWert1 = sinNeuesSoll
            If Not ParamAusDatei Then
                Call DatenSenden(1, strT)
            Else
                ' CByte rounds to the nearest byte and throws OverflowException above 255.
                bytSollwert(EADR) = CByte(sinNeuesSoll)
            End If
        End If

	End Sub
	
	Public Sub WertAnzeigen0F(ByVal A As String, ByVal B As String)
		Dim C As Integer

		If B = "" Then
			C = CInt(Val("&H" & A))
			Dim d As Integer = CInt(Val("&H" & AdrH) * 256)
			d = C - d
			C = bytSollwert(d)
		Else
			C = CInt(Val("&H" & B))
		End If
        ' Inverse of the encoding in Werteingeben0F: the stored byte plus one, in tenths.
        strSollIst = CStr((C + 1) / 10)
        Format1()

	End Sub
	
	''' <summary>
	''' Edits bit 0 of a byte through a two-entry Ja/Nein list, keeping the other bits of the stored
	''' byte.
	''' </summary>
	Public Sub Werteingeben10(ByVal a As Integer)
		Dim i As Integer
		Dim strT As String
		Dim a10 As String

		strT = strParameterText(NmrSollwert)
		i = strT.IndexOf("-")

		If i <> 0 Then
			strT = strT.Remove(0, i + 1)
			TitelText = strT
		End If
		' Clears all eleven list entries so that no text left from an earlier dialog shows beside
		' the two choices.
		For i = 0 To 10
			Liste(i) = ""
		Next i

		For i = 0 To 1
			Liste(i) = strtexte(21 + i)
		Next i
        'Solldrehzahl Fertigung
		If ParaMin(NmrSollwert) = "H1" Then
			If IdentUser <> Fertigung Then
				MsgBox(strtexte(105), 48, "ParaWin")
				Exit Sub
			End If
		End If
        SWText = strtexte(18) & " " & strtexte(21) & " / " & strtexte(22)

		WertAnzeigen10(ParaAdr(NmrSollwert), "")

        Dim dlg As New JaNein
        dlg.ShowDialog()

        If bolFlag Then
            strT = ParaAdr(NmrSollwert)
            EADR = CInt(CInt("&H" & strT) - Val("&H" & AdrH) * 256)
            a10 = RetListe
            ' "0" sets bit 0 (0x06 becomes 0x07) and "1" clears it (0x07 becomes 0x06); any other
            ' RetListe value writes nothing.
            If a10 = "0" Then
                sinNeuesSoll = bytSollwert(EADR) Or 1
                DWert1 = sinNeuesSoll
                If Not ParamAusDatei Then
                    Call DatenSenden(1, strT)
                    ' BitAnhängigkeit is called after the write on both paths, with the same mode
                    ' and mask as the change just made.
                    Call BitAnhängigkeit(0, strT, 1)
                Else
                    bytSollwert(EADR) = CByte(sinNeuesSoll)
                    Call BitAnhängigkeit(0, strT, 1)
                End If
            ElseIf a10 = "1" Then
                sinNeuesSoll = bytSollwert(EADR) And &HFE

                DWert1 = sinNeuesSoll
                If Not ParamAusDatei Then
                    Call DatenSenden(1, strT)
                    Call BitAnhängigkeit(1, strT, &HFE)
                Else
                    bytSollwert(EADR) = CByte(sinNeuesSoll)
                    Call BitAnhängigkeit(1, strT, &HFE)
                End If
            End If
        End If

		' Reset only after a completed pass through this routine.
		NmrSollwert = 0

	End Sub
	
	Public Sub WertAnzeigen10(ByVal A As String, ByVal B As String)
		Dim C As Integer
		Dim d As Integer

		If B = "" Then
			C = CInt(Val("&H" & A))
			d = CInt(Val("&H" & AdrH) * 256)
			d = C - d
			C = bytSollwert(d)
		Else
			C = CInt(Val("&H" & B))
		End If

		' Only bit 0 counts; RetListe is set to the matching entry, the same "0"/"1" codes
		' Werteingeben10 acts on.
		If (C And 1) = 1 Then
			strSollIst = strtexte(21) '"Setup"
			RetListe = "0"
		Else
			strSollIst = strtexte(22) '"Produktion"
			RetListe = "1"
		End If
		Länge()

	End Sub
End Module
