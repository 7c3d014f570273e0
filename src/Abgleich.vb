''' <summary>
''' Runs a step-by-step calibration for one of 16 channels: the list shows entries 32 to 47 of
''' bytSollwert, the selection fixes Kanal and a sensor code Kennung, and Abgleichen picks one
''' calibration routine for that code. Each routine is re-entered on every Button1 click and uses
''' the AStep string to jump to the label of its next step, so the fields aw, bw, cw, dw, br, dr and
''' multi carry readings and typed values between clicks. A reading fills the shared TelWert array,
''' shows a Form9 dialog four times and sums the reply bytes. The last step loads Wert1 to Wert4 and
''' calls ZumKani, which packs them into a 14-byte TelWert block, shows Form9 with it and clears
''' bolFlag so that the routine's Fertig label closes this dialog.
''' </summary>
Public Class Abgleich

    ''' <summary>
    ''' Loop counters: a and b index the list while it is filled, and a is reused as the For counter
    ''' in every reading loop.
    ''' </summary>
    Public a As Integer
    Public b As Integer
    ''' <summary>
    ''' Selected list index 0 to 15, which is also the channel number; it sets the request byte 176
    ''' + 2 * Kanal and the write byte 48 + 8 * Kanal, so Kanal 2 gives 180 and 64.
    ''' </summary>
    Public Kanal As Integer
    ''' <summary>
    ''' Sensor code read from bytSollwert(Kanal + 32); Abgleichen uses it to choose the routine.
    ''' </summary>
    Public Kennung As Integer
    ''' <summary>
    ''' The four 16-bit values ZumKani writes; each must lie between 0 and 65535 or the write is
    ''' refused.
    ''' </summary>
    Public Wert1 As Integer, Wert2 As Integer, Wert3 As Integer, Wert4 As Integer
    ''' <summary>
    ''' Summed readings or typed values, depending on the routine; they are kept here because each
    ''' step runs on a separate click.
    ''' </summary>
    Public aw As Integer, bw As Integer, cw As Integer, dw As Integer
    ''' <summary>
    ''' Scale for typed reference values, 1 or 10, taken from the ap argument on the first VariPos
    ''' or VariNeg call.
    ''' </summary>
    Public multi As Integer
    ''' <summary>
    ''' br and dr hold the scaled reference values typed by the user; cr and ar are computed from
    ''' them in step 5 of VariPos and VariNeg.
    ''' </summary>
    Public ar As Integer, br As Integer, cr As Integer, dr As Integer
    ''' <summary>
    ''' Empty before any procedure has started, otherwise the routine name, a dash and the step
    ''' number, for example "VariPos-3".
    ''' </summary>
    Public AStep As String

    Private Sub Abgleich_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Button2.Text = strtexte(63)
        ComboBox1.Items.Clear()
        ComboBox1.Visible = True
        ComboBox1.Text = strtexte(76)
        Label1.ForeColor = Color.Blue
        ComboBox1.Enabled = True
        Label1.Text = MenuText(29)
        Button1.Text = strtexte(77)
        Button2.Text = strtexte(63)
        a = 0
        ' &H20 is 32, so list entry i shows bytSollwert(32 + i); this keeps the list index equal
        ' to the channel number, which SelectedIndexChanged depends on.
        b = Val("&H20")
        Do
            Dim tempstr As String = bytSollwert(b)
            ' Pads a one-character value to two characters, so "7" becomes " 7" and the parameter
            ' texts line up.
            If Len(tempstr) < 2 Then tempstr = " " & tempstr
            ComboBox1.Items.Add(tempstr & strParameterText(a))
            a = a + 1
            b = b + 1
        Loop While a < 16
        AStep = ""
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Relies on the list order built in Load, where index n is channel n.
        Kanal = ComboBox1.SelectedIndex
        Kennung = bytSollwert(Kanal + Val("&H20"))
        ' Codes of 60 or more only change the label; Kennung stays set, and Abgleichen falls into
        ' Case Else for it, so Button1 starts nothing until another channel is chosen.
        If Kennung >= 60 Then
            Label1.Text = strtexte(79)
            Exit Sub
        End If
        Label1.Text = strtexte(78) & AnaFunkText(Kennung)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' At step 5 of VariPos or VariNeg, Button2 carries strtexte(22) as a second choice;
        ' setting step 7 makes the routine enter at Schritt8 and skip the extra measurement, so dw
        ' keeps the 0 set in step 5 and Wert4 is written as 0.
        If AStep = "VariPos-5" Then
            AStep = "VariPos-7"
            VariPos(0)
            Exit Sub
        End If
        If AStep = "VariNeg-5" Then
            AStep = "VariNeg-7"
            VariNeg(0)
            Exit Sub
        End If
        ' In any other state Button2 aborts the dialog.
        Ende()
    End Sub

    Public Sub Ende()
        ' Setting DialogResult closes a form shown with ShowDialog; the caller sees Cancel both
        ' after an abort and after a finished write, because every routine calls Ende once bolFlag
        ' is False.
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Aufruf des nächsten Abgleichschrittes
        If AStep = "" Then
            ' With AStep empty no procedure has started, so the first click lets Abgleichen choose
            ' one by sensor code.
            Abgleichen()
        ElseIf AStep.IndexOf("PT100") <> -1 Then
            PT100()
        ElseIf AStep.IndexOf("VariNeg") <> -1 Then
            VariNeg(0)
        ElseIf AStep.IndexOf("VariPos") <> -1 Then
            VariPos(0)
        ElseIf AStep.IndexOf("Ntc") <> -1 Then
            Ntc()
        ElseIf AStep.IndexOf("NiCrLow") <> -1 Then
            NiCrLow()
        ElseIf AStep.IndexOf("NiCrNi") <> -1 Then
            NiCrNi()
        ElseIf AStep.IndexOf("Direkt") <> -1 Then
            Direkt()
        Else
            ' Maske verlassen
            DialogResult = DialogResult.OK
        End If

    End Sub

    Public Sub Abgleichen()
        'Aufruf der passenden
        Select Case Kennung
            ' Maps each sensor code to a routine; for the potentiometer and bridge codes the
            ' argument is the scale for typed values, 1 where the code's comment says 8000 digits
            ' and 10 where it says 800 digits.
            Case 1      'Strom
                Direkt()
            Case 2      'Pt100/3-Leiter
                PT100()
            Case 3      'Pt100/4-Leiter
                PT100()
            Case 4      'NiCr-Sh.Int./-40..+40°C
                NiCrLow()
            Case 5      'Pt100 4-Leiter
                PT100()
            Case 6      'Pt100 3-Leiter
                PT100()
            Case 7      'NiCr-Ni
                NiCrNi()
            Case 8      'Pot 0...20k-8000 Digits
                VariPos(1)
            Case 9      'Pot 0...20k-800 Digits
                VariPos(10)
            Case 10     'Pot 0... 2k-8000 Digits
                VariPos(1)
            Case 11     'Pot 0... 2k-800 Digits
                VariPos(10)
            Case 12     'Pot 0...200-800 Digits
                VariPos(10)
            Case 13     'Pot 0...200-80 Digits
                VariPos(10)
            Case 14     '-20k...+20k-8000 Digits
                VariNeg(1)
            Case 15     '-20k...+20k-800 Digits
                VariNeg(10)
            Case 16     '-2k...+2k-8000 Digits
                VariNeg(1)
            Case 17     '-2k...+2k-800 Digits
                VariNeg(10)
            Case 18     'DigE intern
                ' Codes 18, 19 and unknown codes leave without starting anything, so the channel
                ' list stays enabled.
                Exit Sub
            Case 19     'DigE extern
                Exit Sub
            Case 20     'Ntc 3...100 kOhm
                Ntc()
            Case 21     'Ntc 0..500kOhm-8000 Digits
                VariPos(1)
            Case 22     'Ntc 0..500kOhm-800 Digits
                VariPos(10)
            Case 23     '-500k..+500k-8000 Digits
                VariNeg(1)
            Case 24     '-500k..+500k-800 Digits
                VariNeg(10)
            Case Else
                Exit Sub
        End Select
        ' Reached only when a routine has started; locking the list keeps Kanal fixed for the
        ' remaining steps.
        ComboBox1.Enabled = False
    End Sub
    Public Sub PT100()

        ' A new Form9 is created on each click; what it receives comes through the shared TelWert
        ' array.
        Dim TestTel As New Form9
        ' Set on entry; only TelError or ZumKani clear it, and a cleared flag makes Fertig close
        ' the dialog.
        bolFlag = True
        ' Each click re-enters the routine; the recorded step decides which label runs, and a step
        ' not listed here starts from the top.
        If AStep = "PT100-1" Then GoTo Schritt2
        If AStep = "PT100-2" Then GoTo Schritt3
        If AStep = "PT100-3" Then GoTo Schritt4
        If AStep = "PT100-4" Then GoTo Schritt5

        ' First click: shows the first instruction and records step 1, so the next click takes the
        ' first reading.
        Label1.ForeColor = Color.DarkGreen
        Label1.BackColor = Color.LightYellow
        Label1.Text = strtexte(81)
        Button1.Text = "OK"
        AStep = "PT100-1"
        GoTo Fertig

Schritt2:
        ' The reading is the sum of four requests, each with request byte 176 + 2 * Kanal; four
        ' replies of 4000 give aw = 16000.
        aw = 0
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            ' Any transfer error stops the loop and ends the dialog through TelError.
            If DatenFehler <> 0 Then GoTo TelError
            ' The reply holds the value in TelWert(4) as high byte and TelWert(5) as low byte, so
            ' 15 and 160 give 3840 + 160 = 4000.
            aw = aw + TelWert(4) * 256 + TelWert(5)
        Next

        Label1.Text = strtexte(82)
        AStep = "PT100-2"
        GoTo Fertig

Schritt3:
        bw = 0
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            bw = bw + TelWert(4) * 256 + TelWert(5)
        Next

        Label1.Text = strtexte(83)
        AStep = "PT100-3"
        GoTo Fertig

Schritt4:
        cw = 0
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            cw = cw + TelWert(4) * 256 + TelWert(5)
        Next

        ' After the third reading the label switches to the final prompt, and the next click
        ' writes the result.
        Label1.BackColor = Color.LightPink
        Label1.ForeColor = Color.Black
        Label1.Text = strtexte(80)
        If Button2.CanFocus Then Button2.Focus()
        AStep = "PT100-4"
        GoTo Fertig

Schritt5:
        ' Writes the first reading and two differences; with aw = 16000, bw = 12000 and cw =
        ' 40000, Wert2 is 24000 and Wert3 is 4000, while a negative difference makes ZumKani
        ' refuse the write.
        Wert1 = aw
        Wert2 = cw - aw
        Wert3 = aw - bw
        Wert4 = 0
        ZumKani()
        GoTo Fertig

TelError:
        ' Shows the transfer error and falls through to Fertig with bolFlag cleared.
        MsgBox(strtexte(41) & vbCrLf & strtexte(63), MsgBoxStyle.Exclamation, "ParaWin")
        bolFlag = False
Fertig:
        If bolFlag = False Then Ende()
    End Sub
    Public Sub Direkt()
        'Strom
        Dim TestTel As New Form9
        bolFlag = True
        ' Direkt has no step 1; the first click already asks for the first value and records step
        ' 2, so the labels start at Schritt3.
        If AStep = "Direkt-2" Then GoTo Schritt3
        If AStep = "Direkt-3" Then GoTo Schritt4
        If AStep = "Direkt-4" Then GoTo Schritt5
        If AStep = "Direkt-5" Then GoTo Schritt6

        Label1.ForeColor = Color.DarkGreen
        Label1.BackColor = Color.LightYellow
        Button1.Text = "OK"
        If Button1.CanFocus Then Button1.Focus()
        Label1.Text = strtexte(99)
        TextBox1.Text = ""
        TextBox1.Visible = True
        Label2.Visible = True
        Label2.Text = ""
        If TextBox1.CanFocus Then TextBox1.Focus()

        AStep = "Direkt-2"
        GoTo Fertig
Schritt3:
        ' Val reads the leading number of the text, so a non-numeric entry gives 0 and "12.6"
        ' becomes 13 when stored in the Integer.
        aw = Val(TextBox1.Text)
        Label1.Text = strtexte(100)
        TextBox1.Text = ""
        TextBox1.Visible = True
        Label2.Visible = True
        Label2.Text = ""
        If TextBox1.CanFocus Then TextBox1.Focus()
        AStep = "Direkt-3"
        GoTo Fertig
Schritt4:
        bw = Val(TextBox1.Text)
        Label1.Text = strtexte(101)
        TextBox1.Text = ""
        TextBox1.Visible = True
        Label2.Visible = True
        Label2.Text = ""
        If TextBox1.CanFocus Then TextBox1.Focus()

        AStep = "Direkt-4"
        GoTo Fertig

Schritt5:
        cw = Val(TextBox1.Text)
        Button2.Text = strtexte(63)
        Button1.Text = "OK"
        Label1.BackColor = Color.LightPink
        Label1.ForeColor = Color.Black
        Label1.Text = strtexte(80)
        If Button2.CanFocus Then Button2.Focus()
        AStep = "Direkt-5"
        GoTo Fertig

Schritt6:
        ' The three typed values are written unchanged and Wert4 is 0; nothing is read from the
        ' device in this routine.
        Wert1 = aw
        Wert2 = bw
        Wert3 = cw
        Wert4 = 0
        ZumKani()
Fertig:
        If bolFlag = False Then Ende()
    End Sub

    ''' <summary>
    ''' ap is stored in multi only on the first call; later clicks pass 0, which never reaches multi
    ''' because every later step jumps past that line.
    ''' </summary>
    Public Sub VariPos(ByVal ap As Integer)
        'Variante 1.0/0.1 für Positiv
        Dim TestTel As New Form9
        bolFlag = True
        If AStep = "VariPos-1" Then GoTo Schritt2
        If AStep = "VariPos-2" Then GoTo Schritt3
        If AStep = "VariPos-3" Then GoTo Schritt4
        If AStep = "VariPos-4" Then GoTo Schritt5
        If AStep = "VariPos-5" Then GoTo Schritt6
        If AStep = "VariPos-6" Then GoTo Schritt7
        If AStep = "VariPos-7" Then GoTo Schritt8
        If AStep = "VariPos-8" Then GoTo Schritt9

        multi = ap
        Label1.ForeColor = Color.DarkGreen
        Label1.BackColor = Color.LightYellow
        Label1.Text = strtexte(84)
        Button1.Text = "OK"
        If Button1.CanFocus Then Button1.Focus()

        AStep = "VariPos-1"
        GoTo Fertig


Schritt2:
        ' First reading, kept in aw.
        aw = 0
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            aw = aw + (TelWert(4) * 256 + TelWert(5))
        Next

        Label1.Text = strtexte(85)
        TextBox1.Text = ""
        TextBox1.Visible = True
        Label2.Visible = True
        Label2.Text = strtexte(97)
        If TextBox1.CanFocus Then TextBox1.Focus()
        AStep = "VariPos-2"
        GoTo Fertig

Schritt3:
        ' The typed reference is scaled, so "12" with multi 10 gives br = 120.
        br = Val(TextBox1.Text)
        br = br * multi
        TextBox1.Visible = False
        Label2.Visible = False
        Label1.Text = strtexte(86)
        If Button1.CanFocus Then Button1.Focus()
        AStep = "VariPos-3"
        GoTo Fertig

Schritt4:
        cw = 0
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            cw = cw + (TelWert(4) * 256 + TelWert(5))
        Next

        Label1.Text = strtexte(85)
        TextBox1.Text = ""
        TextBox1.Visible = True
        Label2.Visible = True
        Label2.Text = strtexte(97)
        If TextBox1.CanFocus Then TextBox1.Focus()
        AStep = "VariPos-4"
        GoTo Fertig

Schritt5:
        dr = Val(TextBox1.Text)
        dr = dr * multi
        TextBox1.Visible = False
        Label2.Visible = False
        ' bw is the span between the two readings; this routine accepts only a positive span.
        bw = cw - aw
        ' Rejecting the span clears AStep and bolFlag, so Fertig closes the dialog without
        ' writing.
        If bw <= 0 Then
            MsgBox(strtexte(96) & vbCrLf & strtexte(63), MsgBoxStyle.Exclamation, "ParaWin")
            bolFlag = False
            AStep = ""
            GoTo Fertig
        End If
        ' The straight line through (aw, br) and (cw, dr) is extended back to reading 0: with aw =
        ' 4000, cw = 12000, br = 100 and dr = 900, cr = 800 and ar = 100 - 800 * 4000 / 8000 =
        ' -300.
        cr = dr - br
        ' "/" divides as floating point, and the result is rounded when stored in the Integer ar.
        ar = br - (cr * aw) / bw

        ' A negative offset is stored as a 16-bit two's complement value, so -300 becomes 65236
        ' and passes the range check in ZumKani.
        If ar < 0 Then ar = 65536 + ar

        Wert1 = ar
        Wert2 = bw
        Wert3 = cr
        Label1.Text = strtexte(98)
        ' dw is reset so the optional measurement in Schritt7 starts from 0 and skipping it leaves
        ' 0.
        dw = 0
        ' The buttons now offer two choices: Button1 continues to the extra measurement, Button2
        ' skips it.
        Button1.Text = strtexte(21)
        Button2.Text = strtexte(22)
        AStep = "VariPos-5"
        GoTo Fertig


Schritt6:
        Label1.Text = strtexte(87)
        Button1.Text = "OK"
        Button2.Text = strtexte(63)
        AStep = "VariPos-6"
        GoTo Fertig

Schritt7:
        ' Adds four readings to dw, which step 5 set to 0.
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            dw = dw + TelWert(4) * 256 + TelWert(5)
        Next
' Schritt7 falls through into Schritt8, so both choices end at the same final prompt.
Schritt8:
        Button2.Text = strtexte(63)
        Button1.Text = "OK"
        Label1.BackColor = Color.LightPink
        Label1.ForeColor = Color.Black
        Label1.Text = strtexte(80)
        If Button2.CanFocus Then Button2.Focus()
        AStep = "VariPos-8"
        GoTo Fertig

Schritt9:
        ' Wert1 to Wert3 were set in step 5 and keep their values across clicks; only Wert4 is
        ' added here.
        Wert4 = dw
        ZumKani()
        GoTo Fertig

TelError:
        MsgBox(strtexte(41) & vbCrLf & strtexte(63), MsgBoxStyle.Exclamation, "ParaWin")
        bolFlag = False
Fertig:
        If bolFlag = False Then Ende()

    End Sub

    ''' <summary>
    ''' Follows the same steps as VariPos with the reference difference reversed; it rejects only a
    ''' span of exactly 0.
    ''' </summary>
    Public Sub VariNeg(ByVal ap As Integer)
        'Variante 1.0/0.1 für Negativ
        Dim TestTel As New Form9
        bolFlag = True
        If AStep = "VariNeg-1" Then GoTo Schritt2
        If AStep = "VariNeg-2" Then GoTo Schritt3
        If AStep = "VariNeg-3" Then GoTo Schritt4
        If AStep = "VariNeg-4" Then GoTo Schritt5
        If AStep = "VariNeg-5" Then GoTo Schritt6
        If AStep = "VariNeg-6" Then GoTo Schritt7
        If AStep = "VariNeg-7" Then GoTo Schritt8
        If AStep = "VariNeg-8" Then GoTo Schritt9

        multi = ap
        Label1.ForeColor = Color.DarkGreen
        Label1.BackColor = Color.LightYellow
        Label1.Text = strtexte(84)
        Button1.Text = "OK"
        If Button1.CanFocus Then Button1.Focus()
        AStep = "VariNeg-1"
        GoTo Fertig

Schritt2:
        aw = 0
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            aw = aw + TelWert(4) * 256 + TelWert(5)
        Next

        Label1.Text = strtexte(85)
        TextBox1.Text = ""
        TextBox1.Visible = True
        Label2.Visible = True
        Label2.Text = strtexte(97)
        If TextBox1.CanFocus Then TextBox1.Focus()
        AStep = "VariNeg-2"
        GoTo Fertig

Schritt3:
        br = Val(TextBox1.Text)
        br = br * multi
        TextBox1.Visible = False
        Label2.Visible = False
        Label1.Text = strtexte(86)
        If Button1.CanFocus Then Button1.Focus()
        AStep = "VariNeg-3"
        GoTo Fertig

Schritt4:
        cw = 0
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            cw = cw + TelWert(4) * 256 + TelWert(5)
        Next

        Label1.Text = strtexte(85)
        TextBox1.Text = ""
        TextBox1.Visible = True
        Label2.Visible = True
        Label2.Text = strtexte(97)
        If TextBox1.CanFocus Then TextBox1.Focus()
        AStep = "VariNeg-4"
        GoTo Fertig

Schritt5:
        dr = Val(TextBox1.Text)
        dr = dr * multi
        TextBox1.Visible = False
        Label2.Visible = False
        ' A negative span is accepted here, unlike in VariPos.
        bw = cw - aw
        If bw = 0 Then
            MsgBox(strtexte(96) & vbCrLf & strtexte(63), MsgBoxStyle.Exclamation, "ParaWin")
            bolFlag = False
            AStep = ""
            GoTo Fertig
        End If
        ' With br = 900, dr = 100, aw = 4000 and bw = 8000, cr = 800 and ar = 900 + 400 = 1300;
        ' since ZumKani accepts only 0 to 65535, cr is written only when br is at least dr.
        cr = br - dr
        ar = br + (cr * aw) / bw

        If ar < 0 Then ar = 65536 + ar

        Wert1 = ar
        Wert2 = bw
        Wert3 = cr
        Label1.Text = strtexte(98)
        dw = 0
        Button1.Text = strtexte(21)
        Button2.Text = strtexte(22)
        AStep = "VariNeg-5"
        GoTo Fertig


Schritt6:
        Label1.Text = strtexte(87)
        Button1.Text = "OK"
        Button2.Text = strtexte(63)
        AStep = "VariNeg-6"
        GoTo Fertig

Schritt7:
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            dw = dw + TelWert(4) * 256 + TelWert(5)
        Next
Schritt8:
        Button2.Text = strtexte(63)
        Button1.Text = "OK"
        Label1.BackColor = Color.LightPink
        Label1.ForeColor = Color.Black
        Label1.Text = strtexte(80)
        If Button2.CanFocus Then Button2.Focus()
        AStep = "VariNeg-8"
        GoTo Fertig

Schritt9:
        Wert4 = dw
        ZumKani()
        GoTo Fertig

TelError:
        MsgBox(strtexte(41) & vbCrLf & strtexte(63), MsgBoxStyle.Exclamation, "ParaWin")
        bolFlag = False
Fertig:
        If bolFlag = False Then Ende()
    End Sub

    Public Sub Ntc()
        'Ab Software-Version 600 kein zusätzlicher negativer Offset mehr notwendig!
        Dim TestTel As New Form9
        bolFlag = True
        If AStep = "Ntc-1" Then GoTo Schritt2
        If AStep = "Ntc-2" Then GoTo Schritt3
        ' The Wert fields are cleared on the first click because Schritt2 adds the reading
        ' straight into Wert1.
        Wert1 = 0
        Wert2 = 0
        Wert3 = 0
        Wert4 = 0
        Label1.ForeColor = Color.DarkGreen
        Label1.BackColor = Color.LightYellow
        Label1.Text = strtexte(88)
        Button1.Text = "OK"
        AStep = "Ntc-1"
        GoTo Fertig

Schritt2:
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            ' Only Wert1 receives the summed reading; Wert2 to Wert4 stay 0 for the write.
            Wert1 = Wert1 + TelWert(4) * 256 + TelWert(5)
        Next

        Label1.BackColor = Color.LightPink
        Label1.ForeColor = Color.Black
        Label1.Text = strtexte(80)
        If Button2.CanFocus Then Button2.Focus()
        AStep = "Ntc-2"
        GoTo Fertig

Schritt3:
        ' The second click after the reading writes the values collected in Schritt2.
        ZumKani()
        GoTo Fertig

TelError:
        MsgBox(strtexte(41) & vbCrLf & strtexte(63), MsgBoxStyle.Exclamation, "ParaWin")
        bolFlag = False
Fertig:
        If bolFlag = False Then Ende()

    End Sub

    ''' <summary>
    ''' Takes three summed readings, then a typed number from 0 to 16 that is written as Wert4.
    ''' </summary>
    Public Sub NiCrNi()
        Dim TestTel As New Form9
        bolFlag = True
        If AStep = "NiCrNi-1" Then GoTo Schritt2
        If AStep = "NiCrNi-2" Then GoTo Schritt3
        If AStep = "NiCrNi-3" Then GoTo Schritt4
        If AStep = "NiCrNi-4" Then GoTo Schritt5
        If AStep = "NiCrNi-5" Then GoTo Schritt6

        Label1.ForeColor = Color.DarkGreen
        Label1.BackColor = Color.LightYellow
        Label1.Text = strtexte(89)
        Button1.Text = "OK"
        AStep = "NiCrNi-1"
        GoTo Fertig


Schritt2:
        aw = 0
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            aw = aw + TelWert(4) * 256 + TelWert(5)
        Next

        Label1.Text = strtexte(90)

        AStep = "NiCrNi-2"
        GoTo Fertig


Schritt3:
        bw = 0
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            bw = bw + TelWert(4) * 256 + TelWert(5)
        Next
        Label1.Text = strtexte(91)
        AStep = "NiCrNi-3"
        GoTo Fertig

Schritt4:
        cw = 0
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            cw = cw + TelWert(4) * 256 + TelWert(5)
        Next

        Label1.Text = strtexte(94)
        TextBox1.Visible = True
        If TextBox1.CanFocus Then TextBox1.Focus()
        Label2.Visible = True
        Label2.Text = strtexte(95)
        AStep = "NiCrNi-4"
        GoTo Fertig

Schritt5:
        dw = Val(TextBox1.Text)
        TextBox1.Visible = False
        Label2.Visible = False
        Label2.Text = ""


        ' Numbers outside 0 to 16 abort the procedure: AStep is cleared and the dialog closes
        ' through Fertig.
        If dw < 0 Or dw > 16 Then
            MsgBox(strtexte(96) & vbCrLf & strtexte(63), MsgBoxStyle.Exclamation, "ParaWin")
            bolFlag = False
            AStep = ""
            GoTo Fertig
        End If

        ' Moves the typed number down by one with 0 wrapping to the top, so 0 becomes 16, 1
        ' becomes 0 and 5 becomes 4.
        If dw = 0 Then
            dw = 16
        Else
            dw = dw - 1
        End If

        Label1.BackColor = Color.LightPink
        Label1.ForeColor = Color.Black
        Label1.Text = strtexte(80)
        If Button2.CanFocus Then Button2.Focus()
        AStep = "NiCrNi-5"
        GoTo Fertig

Schritt6:
        ' The three readings are written unchanged, with the mapped number as the fourth value.
        Wert1 = aw
        Wert2 = bw
        Wert3 = cw
        Wert4 = dw

        ZumKani()
        GoTo Fertig

TelError:
        MsgBox(strtexte(41) & vbCrLf & strtexte(63), MsgBoxStyle.Exclamation, "ParaWin")
        bolFlag = False
Fertig:
        If bolFlag = False Then Ende()

    End Sub

    ''' <summary>
    ''' Takes two summed readings and a typed number from 0 to 16, then writes the difference of the
    ''' readings.
    ''' </summary>
    Public Sub NiCrLow()
        Dim TestTel As New Form9
        bolFlag = True
        If AStep = "NiCrLow-1" Then GoTo Schritt2
        If AStep = "NiCrLow-2" Then GoTo Schritt3
        If AStep = "NiCrLow-3" Then GoTo Schritt4
        If AStep = "NiCrLow-4" Then GoTo Schritt5

        Label1.ForeColor = Color.DarkGreen
        Label1.BackColor = Color.LightYellow
        Label1.Text = strtexte(92)
        Button1.Text = "OK"
        AStep = "NiCrLow-1"
        GoTo Fertig


Schritt2:
        aw = 0
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            aw = aw + TelWert(4) * 256 + TelWert(5)
        Next
        Label1.Text = strtexte(93)
        AStep = "NiCrLow-2"
        GoTo Fertig

Schritt3:
        bw = 0
        For a = 0 To 3
            TelWert(0) = SlaveAdress
            TelWert(1) = Val("&H37")
            '1 blocklänge L
            TelWert(2) = 7
            'H
            TelWert(3) = 5
            'Schreiben
            TelWert(4) = 0
            TelWert(5) = Val("&HB0") + 2 * Kanal
            TelWert(6) = 2
            TestTel.ShowDialog()
            If DatenFehler <> 0 Then GoTo TelError
            bw = bw + TelWert(4) * 256 + TelWert(5)
        Next
        Label1.Text = strtexte(94)
        TextBox1.Visible = True
        Label2.Text = strtexte(95)
        If TextBox1.CanFocus Then TextBox1.Focus()
        Label2.Visible = True
        AStep = "NiCrLow-3"
        GoTo Fertig

Schritt4:
        dw = Val(TextBox1.Text)
        TextBox1.Visible = False
        Label2.Visible = False
        ' Typed numbers outside 0 to 16 show the range message and clear bolFlag and AStep.
        If dw < 0 Or dw > 16 Then
            MsgBox(strtexte(96) & vbCrLf & strtexte(63), MsgBoxStyle.Exclamation, "ParaWin")
            bolFlag = False
            AStep = ""
        End If
        ' Same mapping as in NiCrNi: 0 becomes 16 and any other number is reduced by one.
        If dw = 0 Then
            dw = 16
        Else
            dw = dw - 1
        End If
        Label1.BackColor = Color.LightPink
        Label1.ForeColor = Color.Black
        Label1.Text = strtexte(80)
        If Button2.CanFocus Then Button2.Focus()
        AStep = "NiCrLow-4"
        GoTo Fertig

Schritt5:
        ' The first reading is reduced by the second; aw = 5000 and bw = 2000 give aw = 3000 and
        ' keep both values.
        If aw > bw Then
            aw = aw - bw
        End If
        ' If the result is now below bw, both values are written as 0; aw = 3000 and bw = 2000
        ' give aw = 1000, so both become 0, as does a first reading that was already lower.
        If aw < bw Then
            aw = 0
            bw = 0
        End If

        Wert1 = aw
        Wert2 = bw
        Wert3 = 0
        Wert4 = dw
        ZumKani()
        GoTo Fertig

TelError:
        MsgBox(strtexte(41) & vbCrLf & strtexte(63), MsgBoxStyle.Exclamation, "ParaWin")
        bolFlag = False
Fertig:
        If bolFlag = False Then Ende()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    ''' <summary>
    ''' Writes Wert1 to Wert4 for the current channel in one block, and only if all four fit in 16
    ''' bits.
    ''' </summary>
    Public Sub ZumKani()
        Dim TestTel As New Form9
        ' A single value outside 0 to 65535 blocks the whole write and shows the range message.
        If Wert1 < 0 Or Wert1 > 65535 Or _
                   Wert2 < 0 Or Wert2 > 65535 Or _
                   Wert3 < 0 Or Wert3 > 65535 Or _
                   Wert4 < 0 Or Wert4 > 65535 Then GoTo Fehler


        ' The block has 14 bytes: six header bytes, then the four values as high byte and low byte
        ' in TelWert(6) to TelWert(13).
        TelWert(0) = SlaveAdress
        TelWert(1) = Val("&H37")
        '1 blocklänge L
        TelWert(2) = 14
        'H
        TelWert(3) = 4
        'Schreiben
        TelWert(4) = 1
        ' The write byte steps by 8 for each channel, so Kanal 2 gives 48 + 16 = 64.
        TelWert(5) = Val("&H30") + Kanal * 8
        ' Integer division gives the high byte and the remainder the low byte; 4000 becomes 15 and
        ' 160.
        HighB = Wert1 \ 256
        LowB = Wert1 - HighB * 256
        TelWert(6) = HighB
        TelWert(7) = LowB
        HighB = Wert2 \ 256
        LowB = Wert2 - HighB * 256
        TelWert(8) = HighB
        TelWert(9) = LowB
        HighB = Wert3 \ 256
        LowB = Wert3 - HighB * 256
        TelWert(10) = HighB
        TelWert(11) = LowB
        HighB = Wert4 \ 256
        LowB = Wert4 - HighB * 256
        TelWert(12) = HighB
        TelWert(13) = LowB

        TestTel.ShowDialog()
        ' A failed write is only reported; the routine still goes on to Fertig.
        If DatenFehler <> 0 Then MsgBox(strtexte(41) & vbCrLf & strtexte(63), MsgBoxStyle.Exclamation, "ParaWin")
        GoTo Fertig
Fehler:
        MsgBox(strtexte(96) & vbCrLf & strtexte(63), MsgBoxStyle.Exclamation, "ParaWin")
Fertig:
        ' Cleared on every path, so the calling routine's Fertig label calls Ende and closes the
        ' dialog.
        bolFlag = False
    End Sub
End Class
