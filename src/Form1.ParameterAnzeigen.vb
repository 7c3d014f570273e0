' Builds the parameter list in ParameterFenster from a set-value image read from the device one
' block at a time. SollwerteUmladen handles each reply in TelWert and appends its data bytes to
' bytSollwert at SwOffset. It then either asks for the next block or, once Bloecke * 256 addresses
' are covered, loads the configuration file and calls ParameterAnzeigen. ParameterAnzeigen and
' NeuenSollwertAnzeigen both format entries through ParameterAufbereiten, which works on entry
' NmrSollwert, so that index must be set before each call.
Option Strict Off
Option Explicit On 
Partial Public Class Form1

	Private Sub SollwerteUmladen()
		Dim SwNr As Integer
		' A nonzero DatenFehler aborts the transfer: Baud and HS are kept in BaudAlt and HSAlt,
		' the protocol search restarts at ProtNummer 1, and the buffer update is skipped.
		If DatenFehler <> 0 Then
			MsgBox(strtexte(72), MsgBoxStyle.Exclamation, "ParaWin")
			Task = ""
			ProtNummer = 1
			BaudAlt = Baud
			HSAlt = HS
			ProtokollSuchen()
			GoTo Ende
		End If
		' Bytes per reply are 32 by default, 16 for "KIW", 4 for KMU and 64 for K101, K102, K111
		' or K112; the K1xx test comes last, so it overrides both earlier values.
		Anzahl = 32
		If Datei.IndexOf("KIW") <> - 1 Then Anzahl = 16
		If KMU = True Then Anzahl = 4
		If (Datei.IndexOf("K101") <> -1) Or (Datei.IndexOf("K102") <> -1) Or (Datei.IndexOf("K111") <> -1) Or (Datei.IndexOf("K112") <> -1) Then
			Anzahl = 64
		End If
		' Data starts at TelWert index 4; with Anzahl 32, TelWert(4) to TelWert(35) fill 32 bytes
		' from SwOffset, and SwOffset and Adresse both grow by 32.
		For SwNr = 4 To Anzahl + 3
			bytSollwert(SwOffset) = TelWert(SwNr)
			SwOffset = SwOffset + 1
		Next
		Adresse = Adresse + Anzahl
		BarIst = BarIst + 1

		' In KMU mode each reply holds 4 bytes, and KMUAuslassen then moves past addresses that
		' are not read.
		If KMU = True Then
			KMUAuslassen()
		End If
		' While addresses remain, the next block is requested and this routine ends, to run again
		' with the next reply; only the last reply reaches the code below.
		If Adresse < Bloecke * 256 Then SollwerteAusGerät() : GoTo ende
		Status.Visible = False
		DatenHolenAktiv = False
		ParamAusGerät = True
		ParamAusDatei = False
		KonDateiGeladen = False
		' KonDateiGeladen is cleared just before, so only a load that sets it again shows the
		' list.
		KonDateiLaden()

		If KonDateiGeladen = True Then
			Paramgeladen = True
			ParameterFenster.Visible = True
			If grpmax > 0 Then MenuItem30.Visible = True
			CloPar.Visible = True
			MenüFrei()
			KapFileParam = Datei
			ParameterFenster.TopIndex = 0
			ParameterAnzeigen()
		Else
			' After a failed load the list and its menu entries are hidden and the old entries
			' removed, so no earlier parameter set stays visible.
			Paramgeladen = False
			ParameterFenster.Visible = False
			ParaWahl.Visible = False
			MenuItem30.Visible = False
			CloPar.Visible = False
			ParameterFenster.Items.Clear()
		End If
ende:
		' Every path ends here, so live values are fetched after each reply while IstWerteOn is
		' set.
		If IstWerteOn = True Then
			IstwerteHolen()
			IntDatenholen.Enabled = False
		End If
	End Sub
	''' <summary>
	''' Moves Adresse and SwOffset together in 4-byte steps until Adresse is a listed address or
	''' reaches Bloecke * 256. Example: from &amp;HF4, which is not listed, both grow by 4 to
	''' &amp;HF8, which is listed, and the loop stops. A listed start address is left as is, and
	''' buffer bytes for skipped addresses are not written.
	''' </summary>
	Public Sub KMUAuslassen()
Nochmal:
		If Adresse >= Bloecke * 256 Then Exit Sub
		Select Case Adresse
            Case &HE8, &HEC, &HF0, &HF8, &H100, _
                 &H104, &H108, &H12C, &H134, &H138, _
                 &H13C, &H148, &H14C, &H158, &H15C, _
                 &H160, &H164, &H17C, &H180, &H184, _
                 &H1D8, &H208, &H20C, &H210, &H214, _
                 &H218, &H21C, &H220, &H224, &H228, _
                 &H22C, &H254, &H258, &H25C, &H260, _
                 &H264, &H268, &H26C, &H270, &H274, _
                 &H278, &H27C, &H280, &H284, &H288, _
                 &H28C, &H290, &H2C0, &H310, &H394, _
                 &H398, &H3B4, &H3C0, &H3E4, &H3EC, _
                 &H3F0, &H3F4, &H3F8, &H3FC, &H400, _
                 &H408, &H40C, &H410, &H414, &H418, _
                 &H41C, &H420, &H424, &H430, &H438, _
                 &H44C, &H450, &H454, &H460, &H458, _
                 &H45C, &H460, &H464, &H468, &H46C, _
                 &H470, &H474
                Exit Sub
		Case Else
			Adresse = Adresse + 4
			SwOffset = SwOffset + 4
		End Select
		GoTo Nochmal
	End Sub

	''' <summary>
	''' Selections count only while a parameter set is loaded.
	''' </summary>
	Private Sub ParameterFenster_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParameterFenster.SelectedIndexChanged

		If Paramgeladen = True Then Auswahl = True

	End Sub

	''' <summary>
	''' Inserting the new text at NmrSollwert pushes the old entry to NmrSollwert + 1, where it is
	''' removed. Any exception is caught and discarded.
	''' </summary>
	Private Sub NeuenSollwertAnzeigen()
		Try
			ParameterAufbereiten()

			ParameterFenster.Items.Insert(NmrSollwert, strParameter)
			ParameterFenster.Items.RemoveAt(NmrSollwert + 1)
		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' The type code in ParaKenn picks the value routine, which receives the parameter's ParaAdr
	''' address; the default layout is value, space, text.
	''' </summary>
	Private Sub ParameterAufbereiten()
		Dim wert As String
		Dim RelNr As Integer
		' Because strSollIst is cleared, a type code with no case gives an empty value, and
		' strParameter becomes a space followed by the text.
		strSollIst = ""
		Länge()

		Select Case ParaKenn(NmrSollwert)

            Case "01" : WertAnzeigen01(ParaAdr(NmrSollwert), "")
            Case "02" : WertAnzeigen02(ParaAdr(NmrSollwert), "")
            Case "03" : WertAnzeigen03(ParaAdr(NmrSollwert), "")
            Case "04" : WertAnzeigen04(ParaAdr(NmrSollwert), "")
            Case "05" : WertAnzeigen05(ParaAdr(NmrSollwert), "")
            Case "06" : WertAnzeigen06(ParaAdr(NmrSollwert), "")
            Case "07" : WertAnzeigen07(ParaAdr(NmrSollwert), "")
            Case "08" : WertAnzeigen08(ParaAdr(NmrSollwert), "")
            Case "09" : WertAnzeigen09(ParaAdr(NmrSollwert), "")
            Case "0A" : WertAnzeigen0A(ParaAdr(NmrSollwert), "")
            Case "0B" : WertAnzeigen0B(ParaAdr(NmrSollwert), "")
            Case "0C" : WertAnzeigen0C(ParaAdr(NmrSollwert), "")
            Case "0D" : WertAnzeigen0D(ParaAdr(NmrSollwert), "")
            Case "0E" : WertAnzeigen0E(ParaAdr(NmrSollwert), "")
            Case "0F" : WertAnzeigen0F(ParaAdr(NmrSollwert), "")
            Case "10" : WertAnzeigen10(ParaAdr(NmrSollwert), "")
            Case "11" : WertAnzeigen11(ParaAdr(NmrSollwert), "")
            Case "12" : WertAnzeigen12(ParaAdr(NmrSollwert), "")
            Case "13" : WertAnzeigen13(ParaAdr(NmrSollwert), "")
            Case "14" : WertAnzeigen14(ParaAdr(NmrSollwert), "")
            Case "15" : WertAnzeigen15(ParaAdr(NmrSollwert), "")
            Case "16" : WertAnzeigen16(ParaAdr(NmrSollwert), "")
            Case "17" : WertAnzeigen17(ParaAdr(NmrSollwert), "")
            Case "18" : WertAnzeigen18(ParaAdr(NmrSollwert), "")
            Case "19" : WertAnzeigen19(ParaAdr(NmrSollwert), "")
            Case "1A" : WertAnzeigen1A(ParaAdr(NmrSollwert), "")
            Case "20" : WertAnzeigen20(ParaAdr(NmrSollwert))
            Case "21" : WertAnzeigen21(ParaAdr(NmrSollwert), ParaMin(NmrSollwert))
            Case "22" : WertAnzeigen22(ParaAdr(NmrSollwert), "")
            Case "23" : WertAnzeigen23(ParaAdr(NmrSollwert))
            Case "40" : WertAnzeigen40(ParaAdr(NmrSollwert), "")
            Case "41" : WertAnzeigen41(ParaAdr(NmrSollwert), "")
            Case "42" : WertAnzeigen42(ParaAdr(NmrSollwert), "")
            Case "43" : WertAnzeigen43(ParaAdr(NmrSollwert), "")
            Case "44" : WertAnzeigen44(ParaAdr(NmrSollwert), "")
            Case "45" : WertAnzeigen45(ParaAdr(NmrSollwert), "")
            Case "46" : WertAnzeigen46(ParaAdr(NmrSollwert), "")
            Case "47" : WertAnzeigen47(ParaAdr(NmrSollwert), "")
            Case "48" : WertAnzeigen48(ParaAdr(NmrSollwert), "")
            Case "49" : WertAnzeigen49(ParaAdr(NmrSollwert), "")
            Case "50" : WertAnzeigen50(ParaAdr(NmrSollwert), "")
            Case "51" : WertAnzeigen51(ParaAdr(NmrSollwert), "")
            Case "52" : WertAnzeigen52(ParaAdr(NmrSollwert), "")
            Case "53" : WertAnzeigen53(ParaAdr(NmrSollwert), "")
            Case "54" : WertAnzeigen54(ParaAdr(NmrSollwert), "")
            Case "55" : WertAnzeigen55(ParaAdr(NmrSollwert), "")
            Case "56" : WertAnzeigen56(ParaAdr(NmrSollwert), "")
            Case "57" : WertAnzeigen57(ParaAdr(NmrSollwert), "")
            Case "58" : WertAnzeigen58(ParaAdr(NmrSollwert), "")
            Case "60" : WertAnzeigen60(ParaAdr(NmrSollwert), "")
            Case "61" : WertAnzeigen61(ParaAdr(NmrSollwert), "")
            Case "62" : WertAnzeigen62(ParaAdr(NmrSollwert), "")
            Case "63" : WertAnzeigen63(ParaAdr(NmrSollwert), "")
            Case "64" : WertAnzeigen64(ParaAdr(NmrSollwert), "")
            Case "65" : WertAnzeigen65(ParaAdr(NmrSollwert), "")
            Case "66" : WertAnzeigen66(ParaAdr(NmrSollwert), "")
            Case "67" : WertAnzeigen67(ParaAdr(NmrSollwert), "")
            Case "68" : WertAnzeigen68(ParaAdr(NmrSollwert), "")
            Case "69" : WertAnzeigen69(ParaAdr(NmrSollwert), "")
            Case "70" : WertAnzeigen70(ParaAdr(NmrSollwert), "")
            Case "71" : WertAnzeigen71(ParaAdr(NmrSollwert), "")
            Case "72" : WertAnzeigen72(ParaAdr(NmrSollwert), "")
            Case "73" : WertAnzeigen73(ParaAdr(NmrSollwert), "")
            Case "74" : WertAnzeigen74(ParaAdr(NmrSollwert), "")
            Case "75" : WertAnzeigen75(ParaAdr(NmrSollwert), "")
            Case "C0" : WertAnzeigenC0(ParaAdr(NmrSollwert), "")
            Case "C1" : WertAnzeigenC1(ParaAdr(NmrSollwert), "")

            Case "D0" : WertAnzeigenD0(ParaAdr(NmrSollwert), "")

            Case "D1" : WertAnzeigenD1(ParaAdr(NmrSollwert), "")
            Case "D2" : WertAnzeigenD2(ParaAdr(NmrSollwert), "")
            Case "D3" : WertAnzeigenD3(ParaAdr(NmrSollwert), "")
            Case "D4" : WertAnzeigenD4(ParaAdr(NmrSollwert), "")
            Case "D6" : WertAnzeigenD6(ParaAdr(NmrSollwert), "")
            Case "D7" : WertAnzeigenD7(ParaAdr(NmrSollwert), "")
            Case "D8" : WertAnzeigenD8(ParaAdr(NmrSollwert), "")
            Case "D9" : WertAnzeigenD9(ParaAdr(NmrSollwert))
            Case "DA" : WertAnzeigenDA(ParaAdr(NmrSollwert))
            Case "DB" : WertAnzeigenDB(ParaAdr(NmrSollwert), "")
            Case "DC" : WertAnzeigenDC(ParaAdr(NmrSollwert), "")
            Case "DD" : WertAnzeigenDD(ParaAdr(NmrSollwert), "")
            ' Type DE puts the text before the value, indented by nine spaces, and stores a copy
            ' without its first six characters in RelDruck. The index comes from Val on the text
            ' after its first character, e.g. 5 for "X5: ...". Exit Sub skips the common
            ' assignment.
            Case "DE"
                WertAnzeigenDE(ParaAdr(NmrSollwert), "")

                strParameter = "         " & strParameterText(NmrSollwert) & strSollIst
                wert = strParameterText(NmrSollwert)
                wert = wert.Remove(0, 1)
                RelNr = Val(wert)
                RelDruck(RelNr) = strParameterText(NmrSollwert) & strSollIst
                RelDruck(RelNr) = RelDruck(RelNr).Remove(0, 6)

                Exit Sub
            Case "DF" : WertAnzeigenDF(ParaAdr(NmrSollwert), "")
            Case "E0" : WertAnzeigenE0(ParaAdr(NmrSollwert), "")
            Case "E1" : WertAnzeigenE1(ParaAdr(NmrSollwert))
            Case "E2" : WertAnzeigenE2(ParaAdr(NmrSollwert), "")
            Case "E4" : WertAnzeigenE4(ParaAdr(NmrSollwert), "")

            ' Type F6 shows only the text behind dashes, with no value.
            Case "F6"
                strParameter = "--------" & strParameterText(NmrSollwert)

                Exit Sub
            Case "FF"
                WertAnzeigenFF()

		End Select
		strParameter = strSollIst & " " & strParameterText(NmrSollwert)

	End Sub
    ''' <summary>
    ''' The form size goes to Y and X before Lage runs. Parameters 0 to intParameterZahl - 1 are
    ''' then appended in order, so list index equals parameter number, as NeuenSollwertAnzeigen
    ''' relies on.
    ''' </summary>
    Private Sub ParameterAnzeigen()
        If Paramgeladen = True Then
            Y = Height
            X = Width
            Lage()
            ParameterFenster.SelectionMode = System.Windows.Forms.SelectionMode.One
            ParameterFenster.Items.Clear()
            ParameterFenster.Visible = True
            If grpmax > 0 Then MenuItem30.Visible = True
            CloPar.Visible = True
            NmrSollwert = 0
            ' The bound is tested after the body, so entry 0 is added even when intParameterZahl
            ' is 0.
            Do
                ParameterAufbereiten()
                ParameterFenster.Items.Add(strParameter)
                NmrSollwert = NmrSollwert + 1
            Loop Until NmrSollwert >= intParameterZahl

        End If
    End Sub


End Class
