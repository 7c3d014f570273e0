''' <summary>
''' Steps an operator through a table-driven calibration sequence, with one table entry for each
''' value of the shared index AStep. Each even step reads a low value from the device, and the
''' following odd step reads the high value or difference. Load checks the file via SPWDatei, clears
''' DreieckN and DreieckG, and shows step 0. Abgleich only refreshes the labels, OK_Click does the
''' device reads, range checks and writes, and Cancel_Click skips ahead. The per-step tables, the
''' telegram buffer TelWert and the NL values are shared state, and an odd type 6 step relies on the
''' NL values left by the even step before it. Every OK and Cancel path advances AStep, then either
''' calls Ende once AStep reaches SkalMax or redisplays through Abgleich.
''' </summary>
Public Class Abgleich101

	Public Sub New()
		MyBase.New()

		'Wird vom Windows Form-Designer benötigt.
		InitializeComponent()

		'Fügen Sie jeglichen Initialisierungscode nach dem InitializeComponent()-Aufruf ein.

	End Sub

       ''' <summary>
       ''' Extra lines appended to the confirmation prompt at Next1. It is cleared on every read
       ''' pass of an odd step and filled by the type 2 and type 6 checks, so it stays empty for
       ''' type 12 steps.
       ''' </summary>
       Private strAnz As String

       Private Sub AbgleichSPW_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
           ' Window, button and header texts come from the shared strtexte table by index.
           Text = strtexte(130)
           Cancel.Text = strtexte(63)
           Label1.Text = strtexte(114)


           ' SPWDatei is expected to set bolFlag. When it is False a warning is shown and Ende
           ' sets the dialog result, but this handler still continues into the calibration start
           ' below.
           SPWDatei()
           If bolFlag = False Then
               MsgBox(strtexte(41), MsgBoxStyle.Exclamation)
               Ende()
           End If
           ' Both flags are set later by Abgleich, and OK_Click reads them to choose the shifted
           ' phase comparison. Clearing them here keeps values from an earlier use from carrying
           ' over.
           DreieckN = False
           DreieckG = False
           ''''' Abgleich Start Right
           ' Version 9.0.7.1
           AStep = 0
           ' Start at the first table entry and show its display values; the operator then drives
           ' the sequence with OK and Cancel.
           Abgleich()
       End Sub

       ''' <summary>
       ''' Refreshes Label1 and Label2 for the current step without talking to the device. Values
       ''' come from the bytSollwert image at addresses given as hex text by Adrlow (even steps) or
       ''' AdrDiff (odd steps), read as two bytes with the first one high.
       ''' </summary>
       Private Sub Abgleich()
           Dim Adresse As Integer
           Dim diff As Integer
           Dim Anz As String

           Dim Wertu As Integer

           '''' Check for right / wrong spw file
           ' Version 9.0.7.1
           If (CInt(ADbyte(AStep)) = 12) Then
               ' A type 12 entry ends the dialog for the Customer identity; other users see header
               ' text 131 instead.
               If IdentUser = Customer Then Ende()
               Label1.Text = strtexte(131)
           End If

           ''' Start; 0 = low; 1 = high; 2 = diff
           '''''' UL 1 Abgleich mit U at MD10 = 350V sonst MD10 = 500V
           ''' Display Start Right Low
           ' Version 9.0.7.1
           If (Not CBool(AStep Mod 2)) Then
               ''''' Display Start Right Low
               Adresse = CInt("&H" & Adrlow(AStep))
               ' Big-endian 16-bit value, e.g. bytes 3 and 132 give 3*256+132 = 900.
               Wertu = (bytSollwert(Adresse) * 256) + bytSollwert(Adresse + 1)

               ' The raw value, before the division by ten below, decides the flags. The 2260
               ' entry controls DreieckN and 2290 controls DreieckG, while any other address
               ' leaves both flags untouched.
               Select Case ADadr(AStep)
                   Case "2260"
                       If Wertu = 200 Or Wertu = 900 Or Wertu = 1100 Then
                           DreieckN = True
                       Else
                           DreieckN = False
                       End If
                   Case "2290"
                       If Wertu = 200 Or Wertu = 900 Or Wertu = 1100 Then
                           DreieckG = True
                       Else
                           DreieckG = False
                       End If
               End Select

               ' Entries whose address text contains 2260 or 2290 are displayed divided by ten
               ' with integer division, e.g. 900 shows as 90.
               If ADadr(AStep).IndexOf("2260") <> -1 Or ADadr(AStep).IndexOf("2290") <> -1 Then
                   Wertu = Wertu \ 10
               End If

               Anz = CStr(Wertu)
               ' Type 12 steps show only the caption text without a number.
               If CInt(ADbyte(AStep)) = 12 Then
                   Anz = ""
               End If
               ' A type 2 entry has no separate low display, so AStep moves on to the following
               ' odd step. Because the odd-step test below is evaluated after this increment, that
               ' step's display is shown straight away and OK_Click then treats it as an odd step.
               If CInt(ADbyte(AStep)) = 2 Then
                   AStep = AStep + 1
               Else
                   Label2.Text = Anz & strIstwertText(AStep)
               End If
           End If

           '''''' 12 RA Abgleich = Pulse Offset aus MD5; 0% towers PW3; 100% towers PW2; Rechtslauf: towers 1% / 43 sec
           ''' 13 LA Abgleich = Pulse Offset aus MD5; 0% towers PW3; 100% towers PW2; Rechtslauf: towers 1% / 43 sec
           ''' 20 UL2 (L2 250V) MD13 = 350V sonst MD13 = 500V  / 30 sec
           ''' 14 UL3  (L3 380V) MD14 = 350V sonst MD14 = 500V  / 30 sec
           ''' Display 2 , 3 und 4 
           ' Version 9.0.7.1
           If (CBool(AStep Mod 2)) Then
               ''''' Display 2; 3; 4 additional
               Adresse = CInt("&H" & AdrDiff(AStep))
               ' Same two-byte decoding as the even step, but taken from the AdrDiff table.
               diff = (bytSollwert(Adresse) * 256) + bytSollwert(Adresse + 1)
               If ADadr(AStep).IndexOf("2260") <> -1 Or ADadr(AStep).IndexOf("2290") <> -1 Then
                   diff = diff \ 10
               End If
               Anz = CStr(diff)
               If CInt(ADbyte(AStep)) = 12 Then
                   Anz = ""
               End If
               ' For type 2 the caption is shown alone, since the single value of such an entry is
               ' read on its odd step.
               If CInt(ADbyte(AStep)) = 2 Then
                   Label2.Text = strIstwertText(AStep)
               Else
                   Label2.Text = Anz & strIstwertText(AStep)
               End If
           End If
       End Sub

       ''' <summary>
       ''' Performs the device work for the current step and then advances it. Even steps read and
       ''' range-check the low value, or for type 12 write a zeroed phase setting. Odd steps read
       ''' the high value, check its range and the high-minus-low difference, ask for confirmation
       ''' and write the result to the address in ADee. Fehler0 shows the message in Fehl and falls
       ''' through into Ende1.
       ''' </summary>
       Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
           Dim n As Integer

           Dim Wertu As Integer
           Dim Wertd As Integer


           '''' Check for right / wrong spw file
           ' Version 9.0.7.1
           If CInt(ADbyte(AStep)) = 12 Then
               ' Same Customer check as in Abgleich; Ende only sets the dialog result, so the rest
               ' of the handler still runs.
               If IdentUser = Customer Then Ende()
               Label1.Text = strtexte(131)
           End If

           ''' Start; 0 = low; 1 = high; 2 = diff
           '''''' 10 UL1  Abgleich mit U at MD10 = 350V sonst MD10 = 500V
           ''''' Save Start Low, Note High and Diff
           ' Version 9.0.7.++
           If (Not CBool(AStep Mod 2)) Then
               ' Type 12 low step: nothing is measured. Instead a telegram with TelWert(2) = 18
               ' and twelve zero bytes in positions 6 to 17 is written through SkalzumGerät to the
               ' ADee address.
               If CInt(ADbyte(AStep)) = 12 Then
                   '''' Set Phase Angles
                   EADR = CInt("&H" & ADee(AStep))
                   TelWert(2) = 18
                   TelWert(6) = 0
                   TelWert(7) = 0
                   TelWert(8) = 0
                   TelWert(9) = 0
                   TelWert(10) = 0
                   TelWert(11) = 0
                   TelWert(12) = 0
                   TelWert(13) = 0
                   TelWert(14) = 0
                   TelWert(15) = 0
                   TelWert(16) = 0
                   TelWert(17) = 0
                   SkalzumGerät()

                   ' DatenFehler is set by the device routines, and any non-zero value aborts the
                   ' dialog with the text pair 41/63.
                   If DatenFehler <> 0 Then
                       Fehl = strtexte(41) + vbCrLf + strtexte(63)
                       MsgBox(Fehl, MsgBoxStyle.Critical)
                       Ende()
                   End If
                   GoTo Ende1
               Else
                   '''' Begin
                   EADR = CInt("&H" & ADadr(AStep))
                   ' TelWert(6) is loaded with the entry's ADbyte value before WertHolen3. The
                   ' results are then taken from TelWert(4) onward, two bytes per value.
                   TelWert(6) = CByte(ADbyte(AStep))
                   WertHolen3()
                   If DatenFehler <> 0 Then
                       Fehl = strtexte(41) + vbCrLf + strtexte(63)
                       MsgBox(Fehl, MsgBoxStyle.Critical)
                       Ende()
                       GoTo Ende1
                   End If

                   '''' Check Min / Max
                   Dim L As Integer = CInt("&H" & ADmin(AStep))
                   Dim H As Integer = CInt("&H" & ADmax(AStep))
                   If CInt(ADbyte(AStep)) = 6 Then
                       '''' Check Min Max for Phaseangels
                       NL1 = TelWert(4) * 256 + TelWert(5)
                       ' The three low values stay in NL1 to NL3 because the following odd step
                       ' subtracts them from the high values.
                       NL2 = TelWert(6) * 256 + TelWert(7)
                       NL3 = TelWert(8) * 256 + TelWert(9)
                       If NL1 < L Or NL2 < L Or NL3 < L Then
                           Fehl = strtexte(115) + vbCrLf
                           Fehl = Fehl + strtexte(132) & "  1 = " & CStr(NL1) & vbCrLf
                           Fehl = Fehl + strtexte(132) & "  2 = " & CStr(NL2) & vbCrLf
                           Fehl = Fehl + strtexte(132) & "  3 = " & CStr(NL3) & vbCrLf
                           Fehl = Fehl + strtexte(133) & "  = " & CStr(L)
                           ' This increment plus the one at Ende1 means a failed low check moves
                           ' on to the next entry's even step, the same jump Cancel makes from an
                           ' even step.
                           AStep = AStep + 1
                           GoTo Fehler0
                       End If
                       If NL1 > H Or NL2 > H Or NL3 > H Then
                           Fehl = strtexte(116) + vbCrLf
                           Fehl = Fehl + strtexte(132) & "  1 = " & CStr(NL1) & vbCrLf
                           Fehl = Fehl + strtexte(132) & "  2 = " & CStr(NL2) & vbCrLf
                           Fehl = Fehl + strtexte(132) & "  3 = " & CStr(NL3) & vbCrLf
                           Fehl = Fehl + strtexte(134) & "  = " & CStr(H)
                           AStep = AStep + 1
                           GoTo Fehler0
                       End If

                   End If
                   If CInt(ADbyte(AStep)) = 2 Then
                       '''' Check Min Max for all else 
                       NL1 = TelWert(4) * 256 + TelWert(5)
                       If NL1 < L Then
                           Fehl = strtexte(115)
                           Fehl = Fehl + strtexte(132) & " = " & CStr(NL1) & vbCrLf
                           Fehl = Fehl + strtexte(133) & "  = " & CStr(L)
                           AStep = AStep + 1
                           GoTo Fehler0
                       End If
                       If NL1 > H Then
                           Fehl = strtexte(116)
                           Fehl = Fehl + strtexte(132) & " = " & CStr(NL1) & vbCrLf
                           Fehl = Fehl + strtexte(134) & "  = " & CStr(H)
                           AStep = AStep + 1
                           GoTo Fehler0
                       End If
                   End If
                   ' A successful low reading moves on to the odd step of the same entry.
                   GoTo Ende1
               End If
           End If
           '''''' RA Abgleich = Pulse Offset aus MD5; 0% towers PW3; 100% towers PW2; Rechtslauf: towers 1% / 43 sec
           ''' LA Abgleich = Pulse Offset aus MD5; 0% towers PW3; 100% towers PW2; Rechtslauf: towers 1% / 43 sec
           ''' UL2 (L2 250V) MD13 = 350V sonst MD13 = 500V  / 30 sec
           ''' UL3  (L3 380V) MD14 = 350V sonst MD14 = 500V  / 30 sec

           ''' Start; 0 = low; 1 = high; 2 = diff
           ' Version 9.0.7.2
           If CBool(AStep Mod 2) Then
               ' Up to 20 read attempts. Only type 12 entries actually repeat; every other type
               ' leaves after the first read via Next2.
               n = 0
               Do
                   EADR = CInt("&H" & ADadr(AStep))
                   TelWert(6) = CByte(ADbyte(AStep))


                   '''' Check Soll for Phaseangels
                   If CInt(ADbyte(AStep)) = 12 Then
                       ' Type 12 uses WertHolen, and the code below takes six values from
                       ' TelWert(4) to TelWert(15). Other types use WertHolen3 as on the even
                       ' step.
                       WertHolen()
                   Else
                       WertHolen3()

                   End If


                   If DatenFehler <> 0 Then
                       Fehl = strtexte(41) + vbCrLf + strtexte(63)
                       MsgBox(Fehl, MsgBoxStyle.Critical)
                       ' Setting n to 21 makes the limit test below trip on this same pass. A read
                       ' error therefore also shows the simulation message and leaves through
                       ' Ende1.
                       n = 21
                       Ende()
                   End If
                   n = n + 1
                   If n > 20 Then
                       MsgBox("Check Simulation", MsgBoxStyle.Critical)
                       GoTo Ende1
                   End If
                   ' Cleared each pass so a value list from an earlier step is never appended to
                   ' the prompt.
                   strAnz = ""
                   '''' Check Soll diff to 20V with P2 = P3 = P4 = 0
                   If CInt(ADbyte(AStep)) = 12 Then
                       PU1l = TelWert(4)
                       PU1h = TelWert(5)
                       PU2l = TelWert(6)
                       PU2h = TelWert(7)
                       PU3l = TelWert(8)
                       PU3h = TelWert(9)
                       PI1l = TelWert(10)
                       PI1h = TelWert(11)
                       PI2l = TelWert(12)
                       PI2h = TelWert(13)
                       PI3l = TelWert(14)
                       PI3h = TelWert(15)
                       '''' Evaluation
                       P1 = PU1l * 256 + PU1h
                       ' Six 16-bit values: P1 to P3 come from the first three byte pairs and P4
                       ' to P6 from the next three.
                       P2 = PU2l * 256 + PU2h
                       P3 = PU3l * 256 + PU3h
                       P4 = PI1l * 256 + PI1h
                       P5 = PI2l * 256 + PI2h
                       P6 = PI3l * 256 + PI3h

                       ' When the last three values are all equal they are replaced by the first
                       ' three, so the comparison below then uses three readings, each counted
                       ' twice.
                       If P4 = P5 And P5 = P6 Then
                           P4 = P1
                           P5 = P2
                           P6 = P3
                       End If
                       f_holen() ' -> Frequenz

                       ' Wertu is read from TelWert(4) and TelWert(5) after f_holen, so it is
                       ' whatever f_holen leaves there. It serves as the wrap-around period for
                       ' the comparison.
                       Wertu = TelWert(4) * 256 + TelWert(5)
                       ' Default allowed spread between the largest value and each of the others.
                       Wertd = 500

                       ' And binds tighter than OrElse, so this is (2270 and DreieckG) or (2240
                       ' and DreieckN). In that case the second and third values are shifted back
                       ' by one and two thirds of Wertu, and the tolerance widens to 2500. For
                       ' example, Wertu 3000 gives x1 = 1000, so 2000 is taken from P3 and P6.
                       If ADadr(AStep) = "2270" And DreieckG OrElse ADadr(AStep) = "2240" And DreieckN Then
                           Dim x1 As Integer = CInt(Wertu / 3)

                           P2 = P2 - x1
                           P3 = P3 - (2 * x1)
                           P5 = P5 - x1
                           P6 = P6 - (2 * x1)

                           Wertd = 2500
                       End If

                       ' Every value must lie within two periods; otherwise the pass fails and the
                       ' loop reads again.
                       If P1 <= 2 * Wertu Then
                           If P2 <= 2 * Wertu Then
                               If P3 <= 2 * Wertu Then
                                   If P4 <= 2 * Wertu Then
                                       If P5 <= 2 * Wertu Then
                                           If P6 <= 2 * Wertu Then
                                               ' Values above one period are folded back by one
                                               ' period so all six are compared on the same range,
                                               ' e.g. with Wertu 1000 a reading of 1200 becomes
                                               ' 200.
                                               If P1 > Wertu Then P1 = P1 - Wertu
                                               If P2 > Wertu Then P2 = P2 - Wertu
                                               If P3 > Wertu Then P3 = P3 - Wertu
                                               If P4 > Wertu Then P4 = P4 - Wertu
                                               If P5 > Wertu Then P5 = P5 - Wertu
                                               If P6 > Wertu Then P6 = P6 - Wertu

                                               ' mx starts at zero, so it ends as the largest
                                               ' folded value, or zero if none is positive.
                                               Dim mx As Integer = 0

                                               If P1 > mx Then mx = P1
                                               If P2 > mx Then mx = P2
                                               If P3 > mx Then mx = P3
                                               If P4 > mx Then mx = P4
                                               If P5 > mx Then mx = P5
                                               If P6 > mx Then mx = P6

                                               ' Worked example with Wertu 1000 and folded values
                                               ' 200, 300, 250, 100, 320, 260. Here mx is 320 and
                                               ' the differences are 120, 20, 70, 220, 0, 60, all
                                               ' within 500, so the loop ends.
                                               D1 = mx - P1
                                               D2 = mx - P2
                                               D3 = mx - P3
                                               D4 = mx - P4
                                               D5 = mx - P5
                                               D6 = mx - P6

                                               ' The loop stops only when every difference is
                                               ' within Wertd; otherwise the next pass reads fresh
                                               ' values until the 20-try limit.
                                               If D1 <= Wertd AndAlso D1 >= 0 AndAlso _
                                                  D2 <= Wertd AndAlso D1 >= 0 AndAlso _
                                                  D3 <= Wertd AndAlso D1 >= 0 AndAlso _
                                                  D4 <= Wertd AndAlso D1 >= 0 AndAlso _
                                                  D5 <= Wertd AndAlso D1 >= 0 AndAlso _
                                                  D6 <= Wertd AndAlso D1 >= 0 Then
                                                   Exit Do
                                               End If
                                           End If
                                       End If
                                   End If
                               End If
                           End If
                       End If
                   Else
                       GoTo Next2
                   End If
               Loop
               ' After an accepted reading the six differences are shown. The flow then goes
               ' straight to the confirmation at Next1, skipping the range checks of Next2.
               MsgBox("Differenzen:" & vbCrLf & CStr(D1) & vbCrLf & CStr(D2) & vbCrLf & CStr(D3) & vbCrLf & CStr(D4) & vbCrLf & CStr(D5) & vbCrLf & CStr(D6), MsgBoxStyle.Information)
               GoTo Next1

' Range checks for type 6 and type 2 entries, using the same hex-text limits as the even step.
Next2:
               Dim min As Integer
               Dim max As Integer
               Dim dif As Integer

               '''' Check Min / Max
               min = CInt("&H" + ADmin(AStep))
               max = CInt("&H" + ADmax(AStep))

               If CInt(ADbyte(AStep)) = 6 Then
                   '''' Check Min Max for Phaseangels
                   NH1 = TelWert(4) * 256 + TelWert(5)
                   ' The high values are listed in strAnz so the confirmation prompt shows them.
                   NH2 = TelWert(6) * 256 + TelWert(7)
                   NH3 = TelWert(8) * 256 + TelWert(9)
                   strAnz = vbCrLf & "  1 = " & CStr(NH1) & vbCrLf & "  2 = " & CStr(NH2) & vbCrLf & "  3 = " & CStr(NH3)
                   If NH1 < min Or NH2 < min Or NH3 < min Then
                       Fehl = strtexte(115) + vbCrLf
                       Fehl = Fehl + strtexte(132) & "  1 = " & CStr(NH1) & vbCrLf
                       Fehl = Fehl + strtexte(132) & "  2 = " & CStr(NH2) & vbCrLf
                       Fehl = Fehl + strtexte(132) & "  3 = " & CStr(NH3) & vbCrLf
                       Fehl = Fehl + strtexte(133) & "  = " & CStr(min)
                       GoTo Fehler0
                   End If
                   If NH1 > max Or NH2 > max Or NH3 > max Then
                       Fehl = strtexte(116) + vbCrLf
                       Fehl = Fehl + strtexte(132) & "  1 = " & CStr(NH1) & vbCrLf
                       Fehl = Fehl + strtexte(132) & "  2 = " & CStr(NH2) & vbCrLf
                       Fehl = Fehl + strtexte(132) & "  3 = " & CStr(NH3) & vbCrLf
                       Fehl = Fehl + strtexte(134) & "  = " & CStr(max)
                       GoTo Fehler0
                   End If
                   dif = CInt(IDiff(AStep))
                   ' Each high value must exceed its low value from the preceding even step by at
                   ' least IDiff, which is parsed as decimal text unlike the hex limits. For
                   ' example, NL1 400, NH1 1000 and IDiff 500 pass, since 600 >= 500.
                   If NH1 - NL1 < dif Or NH2 - NL2 < dif Or NH3 - NL3 < dif Then
                       Fehl = strtexte(117) + vbCrLf
                       Fehl = Fehl + strtexte(132) & "  1 = " & CStr(NH1 - NL1) & vbCrLf
                       Fehl = Fehl + strtexte(132) & "  2 = " & CStr(NH2 - NL2) & vbCrLf
                       Fehl = Fehl + strtexte(132) & "  3 = " & CStr(NH3 - NL3) & vbCrLf
                       Fehl = Fehl + strtexte(135) & " = " & IDiff(AStep)
                       GoTo Fehler0
                   End If
               End If
               If CInt(ADbyte(AStep)) = 2 Then
                   '''' Check Min Max for all else 
                   NL1 = TelWert(4) * 256 + TelWert(5)
                   ' For type 2 the single reading is stored in NL1, which is what gets written
                   ' below.
                   strAnz = vbCrLf & "1 = " & CStr(NL1)
                   If NL1 < min Then
                       Fehl = strtexte(115)
                       Fehl = Fehl + strtexte(132) & "  = " & CStr(NL1) & vbCrLf
                       Fehl = Fehl + strtexte(133) & "  = " & CStr(min)
                       GoTo Fehler0
                   End If
                   If NL1 > max Then
                       Fehl = strtexte(116)

                       Fehl = Fehl + strtexte(132) & "  = " & CStr(NL1) & vbCrLf
                       Fehl = Fehl + strtexte(134) & "  = " & CStr(max)
                       GoTo Fehler0
                   End If
               End If

Next1:
               ' The default button is No, so the value is only written after an explicit Yes; No
               ' moves on without writing.
               Dim f As MsgBoxResult = MsgBox(strtexte(80) + strAnz, MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2, "ParaWin")
               If f = MsgBoxResult.No Then
                   GoTo Ende1
               End If
               If CInt(ADbyte(AStep)) = 12 Then
                   ' Type 12 hands the write to Phase_101 instead of the byte packing below.
                   Phase_101()
                   GoTo Ende1
               End If
               If CInt(ADbyte(AStep)) = 6 Then
                   '''' set Low Phase angel und diff Phase angel
                   TelWert(2) = 18
                   ' From here NH1 to NH3 hold the high-minus-low differences. Each low value and
                   ' difference is packed as high byte then low byte into TelWert(6) to
                   ' TelWert(17), in the order low1, diff1, low2, diff2, low3, diff3.
                   NH1 = NH1 - NL1
                   NH2 = NH2 - NL2
                   NH3 = NH3 - NL3
                   ' Byte split example: 700 \ 256 = 2 and 700 - 512 = 188. Values must be between
                   ' 0 and 65535, or CByte raises an overflow.
                   HighB = NL1 \ 256
                   LowB = NL1 - (HighB * 256)
                   TelWert(6) = CByte(HighB)
                   TelWert(7) = CByte(LowB)
                   HighB = NH1 \ 256
                   LowB = NH1 - (HighB * 256)
                   TelWert(8) = CByte(HighB)
                   TelWert(9) = CByte(LowB)
                   '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                   HighB = NL2 \ 256
                   LowB = NL2 - (HighB * 256)
                   TelWert(10) = CByte(HighB)
                   TelWert(11) = CByte(LowB)
                   HighB = NH2 \ 256
                   LowB = NH2 - (HighB * 256)
                   TelWert(12) = CByte(HighB)
                   TelWert(13) = CByte(LowB)
                   '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                   HighB = NL3 \ 256
                   LowB = NL3 - (HighB * 256)
                   TelWert(14) = CByte(HighB)
                   TelWert(15) = CByte(LowB)
                   HighB = NH3 \ 256
                   LowB = NH3 - (HighB * 256)
                   TelWert(16) = CByte(HighB)
                   TelWert(17) = CByte(LowB)
               End If
               If CInt(ADbyte(AStep)) = 2 Then
                   ' A single value uses TelWert(2) = 8, with only TelWert(6) and TelWert(7)
                   ' filled.
                   TelWert(2) = 8
                   HighB = NL1 \ 256
                   LowB = NL1 - (HighB * 256)
                   TelWert(6) = CByte(HighB)
                   TelWert(7) = CByte(LowB)
               End If
               ' The Customer identity writes to the ADee address of the previous table entry; all
               ' others write to the current entry's address.
               If IdentUser = Customer Then
                   EADR = CInt("&H" & ADee(AStep - 1))
               Else
                   EADR = CInt("&H" & ADee(AStep))
               End If
               ' SkalzumGerät sends the prepared TelWert telegram to EADR.
               SkalzumGerät()
               GoTo Ende1
           End If
' Shared error exit: shows the message built in Fehl, moves focus to Cancel, then falls through
' into Ende1 so the step still advances.
Fehler0:
           MsgBox(Fehl, MsgBoxStyle.Exclamation, "ParaWin")
           If Cancel.CanFocus = True Then
               Cancel.Focus()
           End If
Ende1:
           ' Common exit for every path: advance one step, then finish the dialog once the table
           ' is exhausted, or redisplay the new step.
           AStep = AStep + 1
           If AStep >= SkalMax Then
               Ende()
           Else
               Abgleich()
           End If
           If Cancel.CanFocus = True Then
               Cancel.Focus()
           End If
       End Sub

       ''' <summary>
       ''' Skips without touching the device. From an odd step it moves to the next entry; from an
       ''' even step it jumps over both halves of the pair.
       ''' </summary>
       Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
           ' Version 9.0.7.1
           If CBool(AStep Mod 2) Then
               AStep = AStep + 1
           Else
               AStep = AStep + 2
           End If
           If AStep >= SkalMax Then
               Ende()
           Else
               Abgleich()
           End If
       End Sub

       Private Sub Ende()
           ' Setting DialogResult on a form shown with ShowDialog closes it after the current
           ' handler returns; callers keep running after this call.
           DialogResult = DialogResult.OK
       End Sub

   End Class
