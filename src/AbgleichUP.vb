' Exchanges scaling values with a slave device and loads their descriptions from a configuration
' file. SPWDatei parses the SPWStart:/SPWEnd: section of a .KPA file into the parallel string
' arrays declared here, one index per entry, and AStep selects the entry the other routines use.
' Each device exchange fills the shared TelWert buffer with the slave address, function &H37, a
' length, a subcode (4 in SkalzumGerät, 5 in the reading routines) and EADR split into high and
' low byte, then calls frmStatus.ShowDialog. Values found in TelWert after the dialog are read as
' the reply. PhaseLaden and Phase_101 fill twelve data bytes and pass them to SkalzumGerät, which
' sends them as two-byte telegrams.
Option Strict Off
Option Explicit On
Module AbgleichUP

    ''' <summary>
    ''' Sixteen-bit values that PhaseLaden rebuilds from the PU/PI byte pairs, one per channel.
    ''' </summary>
    Public P1 As Integer
    Public P2 As Integer
    Public P3 As Integer
    Public P4 As Integer
    Public P5 As Integer
    Public P6 As Integer
    Public iA As Integer
    Public PU1l As Integer
    Public PU1h As Integer
    Public PU2l As Integer
    Public PU2h As Integer
    Public PU3l As Integer
    Public PU3h As Integer
    Public PI1l As Integer
    Public PI1h As Integer
    Public PI2l As Integer
    Public PI2h As Integer
    Public PI3l As Integer
    Public PI3h As Integer
    ''' <summary>
    ''' Count of entries parsed by SPWDatei; reset to 0 before parsing.
    ''' </summary>
    Public SkalMax As Integer
    Public Fehl As String
    ''' <summary>
    ''' Index of the entry in the AD arrays that PhaseLaden, Phase_101 and f_holen work on.
    ''' </summary>
    Public AStep As Integer
    Public NL1 As Integer
    Public NH1 As Integer
    Public NL2 As Integer
    Public NH2 As Integer
    Public NL3 As Integer
    Public NH3 As Integer
    ''' <summary>
    ''' Number of data bytes SkalzumGerät has to send, taken from TelWert(2) minus the six header
    ''' bytes.
    ''' </summary>
    Public SendBytes As Integer
    ''' <summary>
    ''' Fields of one parsed SPW line per index, filled by SPWDatei; declared with upper bound 16,
    ''' so indices 0 to 16 exist.
    ''' </summary>
    Public ADadr(16) As String
    Public ADbyte(16) As String
    Public ADee(16) As String
    Public Adrlow(16) As String
    Public AdrDiff(16) As String
    Public ADmin(16) As String
    Public ADmax(16) As String
    Public IDiff(16) As String

    ''' <summary>
    ''' Sends up to twelve data bytes as a chain of telegrams of two bytes each, writing to
    ''' consecutive addresses that step by 2 from EADR.
    ''' </summary>
    Public Sub SkalzumGerät()
        Dim frmStatus As Form9 = New Form9
        ' Must be read before TelWert(2) is overwritten below. With TelWert(2) = 18 from
        ' PhaseLaden this gives 12, so all six telegrams go out; each further telegram needs two
        ' more bytes.
        SendBytes = TelWert(2) - 6

        ' Splits the address into two bytes: EADR = &H2250 = 8784 gives HighA = 34 and LowA = 8784
        ' - 8704 = 80.
        HighA = EADR \ 256
        LowA = EADR - (HighA * 256)

        TelWert(0) = SlaveAdress
        TelWert(1) = &H37S
        TelWert(2) = 8
        TelWert(3) = 4
        TelWert(4) = HighA
        TelWert(5) = LowA
        ' The first telegram carries TelWert(6) and TelWert(7) as the caller left them; they are
        ' not reassigned here.
        frmStatus.ShowDialog()
        If SendBytes >= 4 Then
            ' Each further telegram targets the next two-byte address and moves the next pair
            ' (8/9, then 10/11 and so on) into slots 6 and 7. After return EADR stays at the last
            ' address written.
            EADR = EADR + 2
            HighA = EADR \ 256
            LowA = EADR - (HighA * 256)

            TelWert(0) = SlaveAdress
            TelWert(1) = &H37S
            TelWert(2) = 8
            TelWert(3) = 4
            TelWert(4) = HighA
            TelWert(5) = LowA
            TelWert(6) = TelWert(8)
            TelWert(7) = TelWert(9)
            frmStatus.ShowDialog()

            If SendBytes >= 6 Then
                EADR = EADR + 2
                HighA = EADR \ 256
                LowA = EADR - (HighA * 256)

                TelWert(0) = SlaveAdress
                TelWert(1) = &H37S
                TelWert(2) = 8
                TelWert(3) = 4
                TelWert(4) = HighA
                TelWert(5) = LowA
                TelWert(6) = TelWert(10)
                TelWert(7) = TelWert(11)
                frmStatus.ShowDialog()
                If SendBytes >= 8 Then
                    EADR = EADR + 2
                    HighA = EADR \ 256
                    LowA = EADR - (HighA * 256)

                    TelWert(0) = SlaveAdress
                    TelWert(1) = &H37S
                    TelWert(2) = 8
                    TelWert(3) = 4
                    TelWert(4) = HighA
                    TelWert(5) = LowA
                    TelWert(6) = TelWert(12)
                    TelWert(7) = TelWert(13)
                    frmStatus.ShowDialog()
                    If SendBytes >= 10 Then
                        EADR = EADR + 2
                        HighA = EADR \ 256
                        LowA = EADR - (HighA * 256)

                        TelWert(0) = SlaveAdress
                        TelWert(1) = &H37S
                        TelWert(2) = 8
                        TelWert(3) = 4
                        TelWert(4) = HighA
                        TelWert(5) = LowA
                        TelWert(6) = TelWert(14)
                        TelWert(7) = TelWert(15)
                        frmStatus.ShowDialog()
                        If SendBytes >= 12 Then
                            EADR = EADR + 2
                            HighA = EADR \ 256
                            LowA = EADR - (HighA * 256)

                            TelWert(0) = SlaveAdress
                            TelWert(1) = &H37S
                            TelWert(2) = 8
                            TelWert(3) = 4
                            TelWert(4) = HighA
                            TelWert(5) = LowA
                            TelWert(6) = TelWert(16)
                            TelWert(7) = TelWert(17)
                            frmStatus.ShowDialog()
                        End If
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Locates the .KPA file for the current program type, skips to the SPWStart: marker and parses
    ''' each line up to SPWEnd: into one index of the AD arrays and strIstwertText. Any format error
    ''' shows a message, closes file 1 and stops.
    ''' </summary>
    Public Sub SPWDatei()
        Dim strADCTest As String
        Dim strSPWFile As String
        Dim i As Integer
        Dim f As Integer
        Dim T As Integer
        Dim k As Integer
        Dim tw As String
        Dim tot As String

        strSPWFile = KonPfad & "\" & strProgrammtype & DateiKennung & ".KPA"
        KapFile = strSPWFile
        ' bolFlag is cleared here, so the section below only runs if MerkmaleHolen sets it to
        ' True.
        bolFlag = False

        MerkmaleHolen(strSPWFile)
        If bolFlag = True Then
            Try
                FileOpen(1, strSPWFile, OpenMode.Input)
            Catch
                MsgBox("Error A3 " & strProgrammtype, MsgBoxStyle.Exclamation, "ParaWin")

                Exit Sub
            End Try
            ' Datei erstmal öffnen
            Do
                ' Skips lines up to SPWStart:. If the marker is the last line, EOF is already true
                ' and the error below is raised as well.
                strADCTest = LineInput(1)
            Loop Until EOF(1) = True Or strADCTest = "SPWStart:"

            If EOF(1) = True Then
                MsgBox("Error 04 " & strProgrammtype, MsgBoxStyle.Exclamation, "ParaWin")

                FileClose(1)
                Exit Sub
            End If

            k = 0
            i = 0
            SkalMax = 0

            ' Each line has the form text*f1;f2;f3;f4;f5;f6;f7;f8. For example
            ' "U1*A;B;C;D;E;F;G;H" yields strIstwertText = "U1", ADadr = "A" through ADmax = "G",
            ' and IDiff = "H".
            Do
                strADCTest = LineInput(1)
                ' When the line is SPWEnd: the body is skipped, so strADCTest still holds the
                ' marker for the Until test; inside the body it is overwritten with field values.
                If strADCTest <> "SPWEnd:" Then
                    'Lesen
                    tot = strADCTest
                    f = strADCTest.Length
                    T = strADCTest.IndexOf("*")
                    ' T < 1 rejects a missing star and also a star at position 0, so the text
                    ' before it must not be empty.
                    If T < 1 Then
                        MsgBox("Error 5SPWEnd:", MsgBoxStyle.Exclamation, "ParaWin")
                        FileClose(1)
                        Exit Sub
                    End If

                    f = strADCTest.Length
                    T = strADCTest.IndexOf("*")
                    If T < 1 Then
                        MsgBox("Error K3, * in  " & strADCTest & " " & strSPWFile, MsgBoxStyle.Exclamation, "ParaWin")
                        FileClose(1)
                        Exit Sub
                    End If

                    'Remove teil weg bis *
                    strADCTest = strADCTest.Remove(T, f - T)

                    'Istwert Parameter sind Texte, diese werden in strIstwertText(i) in ASCCI z.B. "AD Spannung U1"

                    strIstwertText(i) = strADCTest
                    'Remove teil weg bis ;
                    tw = tot.Remove(0, T + 1)
                    tot = tw
                    f = tot.Length
                    T = tot.IndexOf(";")
                    ' Each field must be non-empty: a semicolon at position 0 fails the T < 1 test
                    ' as well.
                    If T < 1 Then GoTo ErrorBack3

                    strADCTest = tot.Remove(T, f - T)
                    ADadr(k) = strADCTest

                    'Remove teil weg bis ;
                    tw = tw.Remove(0, T + 1)
                    tot = tw
                    f = tot.Length
                    T = tot.IndexOf(";")
                    If T < 1 Then GoTo ErrorBack3
                    strADCTest = tot.Remove(T, f - T)
                    ADbyte(k) = strADCTest

                    'Remove teil weg bis ;
                    tw = tw.Remove(0, T + 1)
                    tot = tw
                    f = tot.Length
                    T = tot.IndexOf(";")
                    If T < 1 Then GoTo ErrorBack3
                    strADCTest = tot.Remove(T, f - T)
                    ADee(k) = strADCTest

                    'Remove teil weg bis ;
                    tw = tw.Remove(0, T + 1)
                    tot = tw
                    f = tot.Length
                    T = tot.IndexOf(";")
                    If T < 1 Then GoTo ErrorBack3
                    strADCTest = tot.Remove(T, f - T)
                    Adrlow(k) = strADCTest

                    'Remove teil weg bis ;
                    tw = tw.Remove(0, T + 1)
                    tot = tw
                    f = tot.Length
                    T = tot.IndexOf(";")
                    If T < 1 Then GoTo ErrorBack3
                    strADCTest = tot.Remove(T, f - T)

                    AdrDiff(k) = strADCTest


                    'Remove teil weg bis ;
                    tw = tw.Remove(0, T + 1)
                    tot = tw
                    f = tot.Length
                    T = tot.IndexOf(";")
                    If T < 1 Then GoTo ErrorBack3
                    strADCTest = tot.Remove(T, f - T)
                        ADmin(k) = strADCTest

                    'Remove teil weg bis ;
                        tw = tw.Remove(0, T + 1)
                        tot = tw
                        f = tot.Length
                        T = tot.IndexOf(";")
                        If T < 1 Then GoTo ErrorBack3
                    strADCTest = tot.Remove(T, f - T)
                    ADmax(k) = strADCTest

                    tw = tw.Remove(0, T + 1)
                    ' The last field has no closing semicolon; everything after the seventh one is
                    ' taken.
                    IDiff(k) = tw


                    ' k, i and SkalMax advance together, so SkalMax ends as the number of parsed
                    ' entries.
                    SkalMax = SkalMax + 1
                    k = k + 1
                    i = i + 1
                End If
                'Schleife durchlaufen bis s6 oder end

            Loop Until EOF(1) = True Or strADCTest = "SPWEnd:"
            bolFlag = True
            FileClose(1)

            Exit Sub
' Reached from any missing semicolon. strIstwertText(i) was already set for the current line, so
' the message names the failing entry.
ErrorBack3:
9997:       MsgBox("Error K4, ; missing in " & strIstwertText(i) & vbCrLf & strSPWFile, MsgBoxStyle.Exclamation, "ParaWin") 'meldung für user
            FileClose(1)

            Exit Sub

        End If
9999:   Exit Sub
    End Sub


    ''' <summary>
    ''' Reads the three words at EADR three times and leaves their averages in TelWert(4) to (9) as
    ''' high and low bytes.
    ''' </summary>
    Public Sub WertHolen3()
        Dim frmStatus As Form9 = New Form9
        Dim bytAnzahl As Byte
        Dim Wert(0 To 3) As Integer
        Dim Wert1(0 To 3) As Integer
        Dim Wert2(0 To 3) As Integer

        ' The count is kept because each reply overwrites TelWert(6). The first telegram uses it
        ' as the caller left it, and the later ones restore it.
        bytAnzahl = TelWert(6)
        HighA = EADR \ 256
        LowA = EADR - (HighA * 256)

        TelWert(0) = SlaveAdress
        TelWert(1) = &H37S
        TelWert(2) = 7
        TelWert(3) = 5
        TelWert(4) = HighA
        TelWert(5) = LowA
        frmStatus.ShowDialog()
        ' Each reply holds three big-endian words in TelWert(4/5), (6/7) and (8/9).
        Wert(0) = TelWert(4) * 256 + TelWert(5)
        Wert1(0) = TelWert(6) * 256 + TelWert(7)
        Wert2(0) = TelWert(8) * 256 + TelWert(9)

        ' Pauses 100 ms between the three reads.
        System.Threading.Thread.Sleep(100)

        HighA = EADR \ 256
        LowA = EADR - (HighA * 256)

        TelWert(0) = SlaveAdress
        TelWert(1) = &H37S
        TelWert(2) = 7
        TelWert(3) = 5
        TelWert(4) = HighA
        TelWert(5) = LowA
        TelWert(6) = bytAnzahl

        frmStatus.ShowDialog()

        Wert(1) = TelWert(4) * 256 + TelWert(5)
        Wert1(1) = TelWert(6) * 256 + TelWert(7)
        Wert2(1) = TelWert(8) * 256 + TelWert(9)

        System.Threading.Thread.Sleep(100)
        HighA = EADR \ 256
        LowA = EADR - (HighA * 256)

        TelWert(0) = SlaveAdress
        TelWert(1) = &H37S
        TelWert(2) = 7
        TelWert(3) = 5
        TelWert(4) = HighA
        TelWert(5) = LowA
        TelWert(6) = bytAnzahl

        frmStatus.ShowDialog()

        Wert(2) = TelWert(4) * 256 + TelWert(5)
        Wert1(2) = TelWert(6) * 256 + TelWert(7)
        Wert2(2) = TelWert(8) * 256 + TelWert(9)

        Wert(3) = Wert(0) + Wert(1) + Wert(2)
        Wert1(3) = Wert1(0) + Wert1(1) + Wert1(2)
        Wert2(3) = Wert2(0) + Wert2(1) + Wert2(2)

        ' Dividing a whole sum by 3 leaves a fraction of .33 or .67, never .5, so CInt rounds to
        ' the nearest value: 100 + 101 + 101 = 302 gives 100.67, then 101.
        Wert(3) = CInt(Wert(3) / 3)
        Wert1(3) = CInt(Wert1(3) / 3)
        Wert2(3) = CInt(Wert2(3) / 3)

        ' Writes the averages back into the reply slots, so callers read TelWert as they would
        ' after a single read.
        TelWert(4) = Wert(3) \ 256
        TelWert(5) = Wert(3) - TelWert(4) * 256
        TelWert(6) = Wert1(3) \ 256
        TelWert(7) = Wert1(3) - TelWert(6) * 256
        TelWert(8) = Wert2(3) \ 256
        TelWert(9) = Wert2(3) - TelWert(8) * 256

    End Sub
    ''' <summary>
    ''' Reads once at EADR with subcode 5. TelWert(6) is not set here, so the count is whatever the
    ''' caller left in it; the reply stays in TelWert.
    ''' </summary>
    Public Sub WertHolen()
        Dim frmStatus As Form9 = New Form9


        HighA = EADR \ 256
        LowA = EADR - (HighA * 256)

        TelWert(0) = SlaveAdress
        TelWert(1) = &H37S
        TelWert(2) = 7
        TelWert(3) = 5
        TelWert(4) = HighA
        TelWert(5) = LowA
        frmStatus.ShowDialog()
    End Sub
    ''' <summary>
    ''' Rebuilds six words from the PU/PI pairs, turns each into its distance from the largest, and
    ''' sends the twelve resulting bytes to the address in ADee of the current entry.
    ''' </summary>
    Public Sub PhaseLaden()
        Dim d1 As Integer
        Dim d2 As Integer
        Dim d3 As Integer
        Dim d4 As Integer
        Dim d5 As Integer
        Dim d6 As Integer

        ' Here the l member is the upper byte: PU1l = 1 and PU1h = 44 give P1 = 300.
        P1 = PU1l * 256 + PU1h
        P2 = PU2l * 256 + PU2h
        P3 = PU3l * 256 + PU3h
        P4 = PI1l * 256 + PI1h
        P5 = PI2l * 256 + PI2h
        P6 = PI3l * 256 + PI3h
        Dim Pmax As Integer
        Pmax = 0
        If P1 > Pmax Then Pmax = P1
        If P2 > Pmax Then Pmax = P2
        If P3 > Pmax Then Pmax = P3
        If P4 > Pmax Then Pmax = P4
        If P5 > Pmax Then Pmax = P5
        If P6 > Pmax Then Pmax = P6
        ' Every channel is shifted up to the largest one. The largest gets 0, and no result is
        ' negative. For example, P1 = 300 and P2 = 250 as the maximum pair give d1 = 0 and d2 = 50.
        d1 = Pmax - P1
        d2 = Pmax - P2
        d3 = Pmax - P3
        d4 = Pmax - P4
        d5 = Pmax - P5
        d6 = Pmax - P6

        ' After the split the h member holds the upper byte: d2 = 300 gives PU2h = 1 and PU2l =
        ' 44.
        PU1h = d1 \ 256
        PU1l = d1 - (PU1h * 256)
        PU2h = d2 \ 256
        PU2l = d2 - (PU2h * 256)
        PU3h = d3 \ 256
        PU3l = d3 - (PU3h * 256)
        PI1h = d4 \ 256
        PI1l = d4 - (PI1h * 256)
        PI2h = d5 \ 256
        PI2l = d5 - (PI2h * 256)
        PI3h = d6 \ 256
        PI3l = d6 - (PI3h * 256)

        ' The hex prefix is added to ADee of the current entry, so a field "2250" becomes 8784.
        EADR = CInt("&H" & ADee(AStep))
        ' Length 18 makes SkalzumGerät send twelve data bytes in six telegrams, taken from
        ' TelWert(6) to (17) in high-then-low order.
        TelWert(2) = 18
        TelWert(6) = (PU1h)
        TelWert(7) = (PU1l)
        TelWert(8) = (PU2h)
        TelWert(9) = (PU2l)
        TelWert(10) = (PU3h)
        TelWert(11) = (PU3l)
        TelWert(12) = (PI1h)
        TelWert(13) = (PI1l)
        TelWert(14) = (PI2h)
        TelWert(15) = (PI2l)
        TelWert(16) = (PI3h)
        TelWert(17) = (PI3l)

        SkalzumGerät()

    End Sub
    ''' <summary>
    ''' Splits D1 to D6 unchanged into high and low bytes, in the same layout as PhaseLaden, and
    ''' sends them to the address in ADee(AStep).
    ''' </summary>
    Public Sub Phase_101()

        PU1h = (D1 \ 256)
        PU1l = (D1 - (PU1h * 256))
        PU2h = (D2 \ 256)
        PU2l = (D2 - (PU2h * 256))
        PU3h = (D3 \ 256)
        PU3l = (D3 - (PU3h * 256))
        PI1h = (D4 \ 256)
        PI1l = (D4 - (PI1h * 256))
        PI2h = (D5 \ 256)
        PI2l = D5 - (PI2h * 256)
        PI3h = (D6 \ 256)
        PI3l = (D6 - (PI3h * 256))

        EADR = CInt("&H" & ADee(AStep))
        TelWert(2) = 18
        TelWert(6) = (PU1h)
        TelWert(7) = (PU1l)
        TelWert(8) = (PU2h)
        TelWert(9) = (PU2l)
        TelWert(10) = (PU3h)
        TelWert(11) = (PU3l)
        TelWert(12) = (PI1h)
        TelWert(13) = (PI1l)
        TelWert(14) = (PI2h)
        TelWert(15) = (PI2l)
        TelWert(16) = (PI3h)
        TelWert(17) = (PI3l)

        SkalzumGerät()
    End Sub

    ''' <summary>
    ''' Reads two bytes (TelWert(6) = 2) with subcode 5 from one of two fixed addresses; the reply
    ''' is left in TelWert.
    ''' </summary>
    Public Sub f_holen()
        Dim frmStatus As Form9 = New Form9

        ' IndexOf matches anywhere in the string, so any ADadr field containing 2240 selects
        ' &H2250 = 8784, and all others select &H2280 = 8832.
        If ADadr(AStep).IndexOf("2240") <> -1 Then
            EADR = CInt("&H2250")
        Else
            EADR = CInt("&H2280")
        End If
        HighA = EADR \ 256
        LowA = EADR - (HighA * 256)

        TelWert(0) = SlaveAdress
        TelWert(1) = &H37S
        TelWert(2) = 7
        TelWert(3) = 5
        TelWert(4) = HighA
        TelWert(5) = LowA
        TelWert(6) = 2
        frmStatus.ShowDialog()

    End Sub

End Module
