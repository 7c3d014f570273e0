' Runs a calibration sequence read from a .KPA file, in pairs of steps: the even step reads and
' checks a low reading, and the odd step reads a high reading, checks it and the span, and after
' confirmation writes the result to the device. SPWDatei parses the step table into the parallel
' per-step arrays and SkalMax. Load shows the first step through Abgleich, and OK_Click or
' Cancel_Click advance AStep and call Abgleich again until SkalMax is reached, when Ende closes
' the dialog. Reads go through WertHolen and writes through SkalzumGerät, both passing bytes in
' the shared TelWert array, and the odd step depends on the NL1 to NL3 values left by the even
' step before it. Steps whose ADbyte is "12" write twelve zero bytes, read six phase values and
' store their offsets from the largest through PhaseLaden.
Option Strict Off
Option Explicit On
Public Class Abgleich91

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    '------------------------------------------------------------------'
    ' Abgleichformular für Stromphasenlage (cosphi Eichung)'
    ' und TW und TI'
    '------------------------------------------------------------------'
    Dim ADadr(16) As String
    ''' <summary>
    ''' These are parallel per-step tables filled by SPWDatei, one file line per index from 0 to 16.
    ''' ADadr is the read address and ADbyte the read type ("1", "3", "6" or "12"). ADee is the
    ''' write address, Adrlow and AdrDiff are the bytSollwert offsets shown in Abgleich, ADmin and
    ''' ADmax are hex limits, and IDiff is the minimum span.
    ''' </summary>
    Dim ADbyte(16) As String
    Dim ADee(16) As String
    Dim Adrlow(16) As String
    Dim AdrDiff(16) As String
    Dim ADmin(16) As String
    Dim ADmax(16) As String
    Dim IDiff(16) As String
    ''' <summary>
    ''' These are the 16-bit values of the six phase readings, each built as first byte * 256 +
    ''' second byte.
    ''' </summary>
    Dim P1 As Integer
    Dim P2 As Integer
    Dim P3 As Integer
    Dim P4 As Integer
    Dim P5 As Integer
    Dim P6 As Integer
    Dim iA As Integer
    ''' <summary>
    ''' These are the raw bytes of those readings, reused by PhaseLaden. As read, the l variable
    ''' holds the high-order byte, while after PhaseLaden the h variable holds it.
    ''' </summary>
    Dim PU1l As Integer
    Dim PU1h As Integer
    Dim PU2l As Integer
    Dim PU2h As Integer
    Dim PU3l As Integer
    Dim PU3h As Integer
    Dim PI1l As Integer
    Dim PI1h As Integer
    Dim PI2l As Integer
    Dim PI2h As Integer
    Dim PI3l As Integer
    Dim PI3h As Integer
    ''' <summary>
    ''' This is the number of steps parsed by SPWDatei, and AStep reaching it ends the dialog.
    ''' </summary>
    Dim SkalMax As Integer
    ''' <summary>
    ''' Holds the message shown at the Fehler label.
    ''' </summary>
    Dim Fehl As String
    ''' <summary>
    ''' This is the index of the current step: even values are the low half of a pair, odd values
    ''' the high half.
    ''' </summary>
    Dim AStep As Integer
    ''' <summary>
    ''' Low readings are saved by the even step and high readings by the odd step, which compares
    ''' and writes both, so the pair's even step must run first.
    ''' </summary>
    Dim NL1 As Integer
    Dim NH1 As Integer
    Dim NL2 As Integer
    Dim NH2 As Integer
    Dim NL3 As Integer
    Dim NH3 As Integer

    Dim SendBytes As Integer


    ''' <summary>
    ''' SPWDatei leaves bolFlag False unless both MerkmaleHolen and the step list succeed, and on
    ''' failure the dialog closes without showing a step.
    ''' </summary>
    Private Sub AbgleichSPW_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Cancel.Text = strtexte(63)
        Label1.Text = strtexte(114)
        SPWDatei()

        If bolFlag = False Then
            MsgBox(strtexte(41), MsgBoxStyle.Exclamation)
            Ende()
            Exit Sub
        End If

        AStep = 0

        Abgleich()


    End Sub
    ''' <summary>
    ''' Shows the current step's setpoint from bytSollwert on Label2, followed by the step text. Hex
    ''' strings from the table convert through the &amp;H prefix, so Adrlow "1A" gives iA 26 and the
    ''' value is bytSollwert(26) * 256 + bytSollwert(27).
    ''' </summary>
    Private Sub Abgleich()

        If ADbyte(AStep) = "12" Then
            ' Ende only sets DialogResult, so the label text below is still set before the dialog
            ' closes.
            If IdentUser = Customer Then
                Ende()
            End If
            Label1.Text = "Abgleich Phasenlage"
        End If

        If AStep Mod 2 = 0 Then

            iA = "&H" & Adrlow(AStep)
            Dim Wert As Integer
            Wert = (bytSollwert(iA) * 256 + bytSollwert(iA + 1))
            Dim tWD As String
            tWD = Wert
            If ADbyte(AStep) = "12" Then
                tWD = ""
            End If

            Label2.Text = tWD & strIstwertText(AStep)
        ElseIf AStep Mod 2 <> 0 Then
            iA = "&H" & AdrDiff(AStep)
            Dim Wert As Integer
            Wert = (bytSollwert(iA) * 256 + bytSollwert(iA + 1))

            ' For file types containing *.1KE or *.2KE, the odd step shows the two-byte value at
            ' Adrlow plus the single byte at AdrDiff, e.g. 500 + 20 = 520, instead of the two-byte
            ' value at AdrDiff.
            If Dateityp.IndexOf("*.1KE") <> -1 Or Dateityp.IndexOf("*.2KE") <> -1 Then
                iA = "&H" & Adrlow(AStep)
                Wert = (bytSollwert(iA) * 256 + bytSollwert(iA + 1))
                Wert = Wert + bytSollwert("&H" & AdrDiff(AStep))
            End If

            Dim tWD As String
            tWD = Wert
            If ADbyte(AStep) = "12" Then
                tWD = ""
            End If
            Label2.Text = tWD & strIstwertText(AStep)
        End If
    End Sub
    ''' <summary>
    ''' Runs the current step against the device, then advances AStep by one, both on success and
    ''' after an error message.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        Dim Wert As Integer
        Dim ist As Integer
        Dim index As Integer
        If ADbyte(AStep) = "12" Then
            If IdentUser = Customer Then
                Ende()
            End If
            Label1.Text = "Abgleich Phasenlage"
        End If
        If AStep Mod 2 = 0 Then
            ' The even half of a phase step reads nothing: it writes twelve zero bytes to its ADee
            ' address, with TelWert(2) 18 as the index just past TelWert(17).
            If (ADbyte(AStep) = "12") Then
                EADR = Val("&H" & ADee(AStep))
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
                If DatenFehler <> 0 Then
                    Fehl = strtexte(41) + vbCrLf + strtexte(63)
                    Ende()
                    GoTo Fehler
                End If
                GoTo Okay
            Else
                ' TelWert(6) carries the type code to WertHolen, which fills TelWert(0) to (5);
                ' the reply values are then taken from TelWert(4) on.
                EADR = "&H" & ADadr(AStep)
                TelWert(6) = ADbyte(AStep)
                WertHolen()
            End If
            If DatenFehler <> 0 Then
                Fehl = strtexte(41) + vbCrLf + strtexte(63)
                Ende()
                GoTo Fehler
            End If
            ' ADmin is hex, so "0A" sets index to 10. Type "1" checks one byte, "3" three bytes
            ' and "6" three 16-bit values, and any reading below index fails the step.
            index = "&H" & ADmin(AStep)
            If ADbyte(AStep) = "1" Then
                NL1 = TelWert(4)
                If NL1 < index Then
                    Fehl = strtexte(115)
                    GoTo Fehler
                End If
            End If
            If ADbyte(AStep) = "3" Then
                NL1 = TelWert(4)
                NL2 = TelWert(5)
                NL3 = TelWert(6)
                If (NL1 < index) Or (NL2 < index) Or (NL3 < index) Then
                    Fehl = strtexte(115)
                    GoTo Fehler
                End If

            End If
            If ADbyte(AStep) = "6" Then '#4Sensoren
                NL1 = TelWert(4) * 256 + TelWert(5)
                NL2 = TelWert(6) * 256 + TelWert(7)
                NL3 = TelWert(8) * 256 + TelWert(9)

                If ((NL1 < index) Or (NL2 < index) Or (NL3 < index)) Then
                    Fehl = strtexte(115)
                    GoTo Fehler
                End If
            End If
            GoTo Okay

        ElseIf AStep Mod 2 <> 0 Then
            ' For phase steps the read repeats until all six 16-bit values are at most 40000;
            ' other types leave the loop after one read and leave P1 to P6 as they were.
            Do

                EADR = "&H" & ADadr(AStep)
                TelWert(6) = ADbyte(AStep)
                WertHolen()
                If DatenFehler <> 0 Then
                    Fehl = strtexte(41) + vbCrLf + strtexte(63)
                    Ende()
                    GoTo Fehler
                End If
                If ADbyte(AStep) <> "12" Then
                    Exit Do
                End If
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

                P1 = PU1l * 256 + PU1h
                P2 = PU2l * 256 + PU2h
                P3 = PU3l * 256 + PU3h
                P4 = PI1l * 256 + PI1h
                P5 = PI2l * 256 + PI2h
                P6 = PI3l * 256 + PI3h
            Loop While (P1 > 40000) OrElse (P2 > 40000) OrElse (P3 > 40000) OrElse (P4 > 40000) OrElse (P5 > 40000) OrElse (P6 > 40000)


            ' Every high reading must stay at or below ADmax and exceed its low reading by at
            ' least IDiff. For example, NL1 = 40, NH1 = 90 and IDiff 60 give ist 50, which fails
            ' with strtexte(117). IDiff is a string and is converted for the comparison.
            index = "&H" & ADmax(AStep)
            If ADbyte(AStep) = "1" Then
                NH1 = TelWert(4)
                '-------------------------------------------------------------'
                '   Problem in offset Abgleich, also U und I Abgleich
                If NH1 > index Then
                    Fehl = strtexte(116)
                    GoTo Fehler
                End If
                ist = NH1 - NL1
                If ist < IDiff(AStep) Then
                    Fehl = strtexte(117)
                    GoTo Fehler
                End If
            End If
            If ADbyte(AStep) = "3" Then
                NH1 = TelWert(4)
                NH2 = TelWert(5)
                NH3 = TelWert(6)
                If (NH1 > index) Or (NH2 > index) Or (NH3 > index) Then
                    Fehl = strtexte(116)
                    GoTo Fehler
                End If
                ist = NH1 - NL1
                If _
                  (((ist < IDiff(AStep)) Or (NH2 - NL2 < IDiff(AStep))) Or (NH3 - NL3 < IDiff(AStep))) Then
                    Fehl = strtexte(117)
                    GoTo Fehler
                End If

            End If
            If ADbyte(AStep) = "6" Then
                NH1 = TelWert(4) * 256 + TelWert(5)
                NH2 = TelWert(6) * 256 + TelWert(7)
                NH3 = TelWert(8) * 256 + TelWert(9)
                If (NH1 > index) Or (NH2 > index) Or (NH3 > index) Then
                    Fehl = strtexte(116)
                    GoTo Fehler
                End If
                ist = NH1 - NL1
                If _
                  (((ist < IDiff(AStep)) Or (NH2 - NL2 < IDiff(AStep))) Or (NH3 - NL3 < IDiff(AStep))) Then
                    Fehl = strtexte(117)
                    GoTo Fehler
                End If
            End If

            ' No is the default button, and answering No moves on to the next step without writing
            ' anything.
            Dim Antwort As MsgBoxResult
            Antwort = _
              MsgBox(strtexte(80), MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2, "ParaWin")
            If Antwort = MsgBoxResult.No Then
                GoTo Okay
            End If


            '--------------------------------------------------------------------'
            '   Neubearbeitung 23.04.2008

            If ADbyte(AStep) = "12" Then
                ' Phase steps skip the limit checks above and go straight to PhaseLaden after
                ' confirmation.
                PhaseLaden()
                GoTo Okay
            End If


            ' laden und verrechnen der Werte
            If ADbyte(AStep) = "1" Then
                ' In each telegram built here TelWert(2) is the index just past the last filled
                ' slot: 8 for two data bytes, 12 for six, 18 for twelve.
                TelWert(2) = 8
                TelWert(6) = NL1
                TelWert(7) = NH1

            End If

            If ADbyte(AStep) = "3" Then

                '            Speichern Wattabgleich bei neuem Gerät 2002
                'NACHTRAG 23.04.2008
                TelWert(2) = 12
                TelWert(6) = NL1
                TelWert(7) = NH1

                TelWert(8) = NL2
                TelWert(9) = NH2

                TelWert(10) = NL3
                TelWert(11) = NH3
            End If

            If ADbyte(AStep) = "6" Then
                TelWert(2) = 18

                ' Type "6" stores each channel as its low reading and its span, both as high/low
                ' byte pairs; e.g. NL1 = 300 gives HighB 1 and LowB 44.
                NH1 = NH1 - NL1
                NH2 = NH2 - NL2
                NH3 = NH3 - NL3

                HighB = NL1 \ 256
                LowB = NL1 - (HighB * 256)

                TelWert(6) = HighB
                TelWert(7) = LowB

                HighB = NH1 \ 256
                LowB = NH1 - (HighB * 256)

                TelWert(8) = HighB
                TelWert(9) = LowB

                HighB = NL2 \ 256
                LowB = NL2 - (HighB * 256)

                TelWert(10) = HighB
                TelWert(11) = LowB

                HighB = NH2 \ 256
                LowB = NH2 - (HighB * 256)

                TelWert(12) = HighB
                TelWert(13) = LowB

                HighB = NL3 \ 256
                LowB = NL3 - (HighB * 256)

                TelWert(14) = HighB
                TelWert(15) = LowB

                HighB = NH3 \ 256
                LowB = NH3 - (HighB * 256)

                TelWert(16) = HighB
                TelWert(17) = LowB
            End If
            ' A Customer user writes to the address of the pair's even step, other users to the
            ' odd step's own ADee.
            If IdentUser = Customer Then
                EADR = "&H" & ADee(AStep - 1)
            Else
                EADR = "&H" & ADee(AStep)
            End If
            SkalzumGerät()

            GoTo Okay

        End If
' Fehler falls through to Okay, so a failed check still moves on to the next step instead of
' repeating it. A failed exchange has called Ende before, so the dialog closes.
Fehler:
        MsgBox(Fehl, MsgBoxStyle.Exclamation, "ParaWin")
Okay:
        ' After the last step Ende closes the dialog; otherwise Abgleich shows the next step.
        AStep = AStep + 1
        If AStep >= SkalMax Then
            Ende()
        Else

            Abgleich()
        End If
    End Sub
    ''' <summary>
    ''' Skips the rest of the current pair, so from odd step 3 or from even step 2 the next step
    ''' shown is 4.
    ''' </summary>
    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel.Click
        If AStep Mod 2 <> 0 Then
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
    ''' <summary>
    ''' Ende only sets DialogResult, and the modal form closes once the handler returns. Callers
    ''' that must not go on leave with Exit Sub after it.
    ''' </summary>
    Private Sub Ende()
        Me.DialogResult = DialogResult.OK

    End Sub
    ''' <summary>
    ''' Reads the step table from the .KPA file: the lines after "SPWStart:" up to "SPWEnd:" or the
    ''' end of the file, each shaped as text*adr;byte;ee;adrlow;adrdiff;min;max;idiff. The fields go
    ''' into strIstwertText and the per-step arrays. It uses file number 1 and closes it again on
    ''' its success and error exits.
    ''' </summary>
    Private Sub SPWDatei()

        Dim sKapFile As String
        sKapFile = KonPfad & "\" & strProgrammtype & DateiKennung & ".KPA"

        KapFile = sKapFile
        bolFlag = False
        MerkmaleHolen(sKapFile)
        If bolFlag = True Then
            ' Only a complete step list below sets bolFlag again.
            bolFlag = False
            Dim Datei As String
            Dim i As Short
            Dim x As Short
            Dim I1 As Short
            Dim pos As Short
            Dim s1 As String
            Dim t1 As String

            Try
                FileOpen(1, sKapFile, OpenMode.Input)
            Catch
                MsgBox("Error A3 " + strProgrammtype, MsgBoxStyle.Exclamation, "ParaWin")
                GoTo ENDE
            End Try


            Do

                Datei = LineInput(1)

            Loop Until EOF(1) Or Datei = "SPWStart:"

            ' EOF here means "SPWStart:" was not found or was the last line, so no step can
            ' follow.
            If EOF(1) Then


                MsgBox("Error 04 " + strProgrammtype, MsgBoxStyle.Exclamation, "ParaWin")
                FileClose(1)

            Else
                x = 0
                I1 = 0
                SkalMax = 0

                Do

                    Datei = LineInput(1)

                    If Datei = "SPWEnd:" Then GoTo Weiter

                    s1 = Datei

                    i = Datei.Length
                    pos = Datei.IndexOf("*")

                    ' pos < 1 rejects a line without "*" as well as one starting with it, i.e.
                    ' with empty step text.
                    If pos < 1 Then
                        MsgBox("Error 5" + "SPWEnd:", MsgBoxStyle.Exclamation, "ParaWin")
                        FileClose(1)
                        GoTo ENDE
                    End If

                    i = Datei.Length
                    pos = Datei.IndexOf("*")

                    If pos < 1 Then
                        MsgBox("Error K3, * in  " + Datei + " " + sKapFile, MsgBoxStyle.Exclamation, "ParaWin")
                        FileClose(1)
                        GoTo ENDE
                    End If

                    ' Text before the star becomes the step text. t1 keeps the rest, and each
                    ' field below is cut at the next ';' and then removed from t1.
                    Datei = Datei.Remove(pos, i - pos)

                    strIstwertText(I1) = Datei

                    t1 = s1.Remove(0, pos + 1)

                    s1 = t1
                    i = s1.Length
                    pos = s1.IndexOf(";")
                    ' Every field must be non-empty, because a ';' at position 0 also counts as
                    ' missing.
                    If pos < 1 Then GoTo ErrorBack3
                    Datei = s1.Remove(pos, i - pos)

                    ADadr(x) = Datei

                    t1 = t1.Remove(0, pos + 1)
                    s1 = t1
                    i = s1.Length
                    pos = s1.IndexOf(";")
                    If pos < 1 Then GoTo ErrorBack3
                    Datei = s1.Remove(pos, i - pos)

                    ADbyte(x) = Datei
                    t1 = t1.Remove(0, pos + 1)
                    s1 = t1
                    i = s1.Length
                    pos = s1.IndexOf(";")
                    If pos < 1 Then GoTo ErrorBack3
                    Datei = s1.Remove(pos, i - pos)

                    ADee(x) = Datei

                    t1 = t1.Remove(0, pos + 1)
                    s1 = t1
                    i = s1.Length

                    pos = s1.IndexOf(";")
                    If pos < 1 Then GoTo ErrorBack3
                    Datei = s1.Remove(pos, i - pos)

                    Adrlow(x) = Datei

                    t1 = t1.Remove(0, pos + 1)
                    s1 = t1
                    i = s1.Length

                    pos = s1.IndexOf(";")
                    If pos < 1 Then GoTo ErrorBack3
                    Datei = s1.Remove(pos, i - pos)

                    AdrDiff(x) = Datei

                    t1 = t1.Remove(0, pos + 1)
                    s1 = t1
                    i = s1.Length

                    pos = s1.IndexOf(";")
                    If pos < 1 Then GoTo ErrorBack3
                    Datei = s1.Remove(pos, i - pos)

                    ADmin(x) = Datei

                    t1 = t1.Remove(0, pos + 1)
                    s1 = t1
                    i = s1.Length

                    pos = s1.IndexOf(";")
                    If pos < 1 Then GoTo ErrorBack3
                    Datei = s1.Remove(pos, i - pos)

                    ADmax(x) = Datei

                    t1 = t1.Remove(0, pos + 1)

                    ' Whatever remains after the seventh ';' becomes IDiff, so it needs no
                    ' trailing separator.
                    IDiff(x) = t1

                    ' x, I1 and SkalMax rise together, one per parsed line.
                    SkalMax = SkalMax + 1

                    x = x + 1
                    I1 = I1 + 1

Weiter:
                Loop Until EOF(1) Or Datei = "SPWEnd:"

                ' This is also reached when the file ends without "SPWEnd:", and the steps parsed
                ' so far count.
                bolFlag = True
                FileClose(1)
                GoTo ENDE

' Reached only by GoTo; the success path jumps past it to ENDE, so bolFlag stays False here.
ErrorBack3:
9997:           MsgBox("Error K4, ; missing in " & strIstwertText(I1) & vbCrLf & sKapFile, MsgBoxStyle.Exclamation, "ParaWin")
                FileClose(1)

            End If
        End If
ENDE:
9999:

    End Sub

    ''' <summary>
    ''' Builds the read request in TelWert(0) to (5) from SlaveAdress and EADR split into bytes,
    ''' e.g. EADR 4660 gives HighA 18 and LowA 52. Callers set TelWert(6) first. Form9 is shown
    ''' modally, and callers then check DatenFehler and read the reply from TelWert(4) on.
    ''' </summary>
    Public Sub WertHolen()
        Dim form As New Form9
        '--- Show Istwert für Abgleich
        HighA = EADR \ 256
        LowA = EADR - (HighA * 256)
        TelWert(0) = SlaveAdress
        TelWert(1) = Val("&H37")
        TelWert(2) = 7
        TelWert(3) = 5
        TelWert(4) = HighA
        TelWert(5) = LowA
        form.ShowDialog()
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the six phase values from the bytes of the last read, takes the largest as G and
    ''' writes each channel's distance below it, so the largest channel gets 0 and none goes
    ''' negative.
    ''' </summary>
    Private Sub PhaseLaden()

        P1 = PU1l * 256 + PU1h
        P2 = PU2l * 256 + PU2h
        P3 = PU3l * 256 + PU3h
        P4 = PI1l * 256 + PI1h
        P5 = PI2l * 256 + PI2h
        P6 = PI3l * 256 + PI3h

        Dim G As Integer
        Dim a As Integer
        Dim d1 As Integer
        Dim d2 As Integer
        Dim d3 As Integer
        Dim d4 As Integer
        Dim d5 As Integer
        Dim d6 As Integer


        'Suchen grössten Wert 

        G = 0
        If P1 > G Then G = P1
        If P2 > G Then G = P2
        If P3 > G Then G = P3
        If P4 > G Then G = P4
        If P5 > G Then G = P5
        If P6 > G Then G = P6

        ' For example, P1 = 1000 with P2 = 1200 as the largest gives d1 = 200 and d2 = 0.
        d1 = G - P1
        d2 = G - P2
        d3 = G - P3
        d4 = G - P4
        d5 = G - P5
        d6 = G - P6

        ' From here the h variables hold the high byte and the l variables the low byte, the
        ' reverse of how they were read. The telegram sends high before low.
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


        'Speichern Wattabgleichheit
        EADR = Val("&H" & ADee(AStep))

        TelWert(2) = 18
        TelWert(6) = PU1h
        TelWert(7) = PU1l
        TelWert(8) = PU2h
        TelWert(9) = PU2l
        TelWert(10) = PU3h
        TelWert(11) = PU3l
        TelWert(12) = PI1h
        TelWert(13) = PI1l
        TelWert(14) = PI2h
        TelWert(15) = PI2l
        TelWert(16) = PI3h
        TelWert(17) = PI3l

        SkalzumGerät()

    End Sub


End Class
