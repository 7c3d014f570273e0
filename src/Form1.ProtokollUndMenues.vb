Partial Public Class Form1

    ''' <summary>
    ''' Same dispatch as DatenVKEnde but without checking the reply, and IstWerteGeholt is set False
    ''' before IstwerteZeigen.
    ''' </summary>
    Private Sub Rücksprung()    'Rücksprung von MulTasker
        Select Case Task
            Case "IstwerteHolen"    'Zurückspringende Logik im MulTasker nach Lesen der Istwerte
                IstWerteGeholt = False
                IstwerteZeigen()
            Case "SW2"
                SollwerteUmladen()
            Case "FNummer" 'Funktionsnummer
                Hex30Decodieren()
            Case "SW1"
                Hex30Decodieren()
            Case "IstAna"
                Hex30FürAnalog()
            Case "IstEin"
                Hex30FürAnalog()
            Case "IstSpw"
                Hex30FürAnalog()
            Case "IstRel"
                Hex30FürAnalog()
            Case "IstSon"
                Hex30FürAnalog()
            Case "ParamZumGerät"
                ParamZumGerät()
            Case "SollwerteZumGerät"
                ParamZumGerätStart()
        End Select
    End Sub
    ''' <summary>
    ''' Called when a transfer ends. It stops the timeout, sets DatenFehler from the reply, then
    ''' continues the step named in Task. Rücksprung dispatches the same tasks but shows actual
    ''' values with IstWerteGeholt False.
    ''' </summary>
    Public Sub DatenVKEnde()
        Try
            AxSCom2.PortOpen = False    'Prophylaktisches Schließen: Bei der Analog-Eingabe muss der Port offen bleiben
        Catch exp As Exception
        End Try
        DatenHolenAktiv = False 'Das Holen von Parametern zum Gerät/Display bzw. Istwerten wurde abgeschlossen: Aktionen:
        TimeOut.Enabled = False ' Timeout-Überwachung bei Datenübertragung
        ' Later checks overwrite earlier ones, so a device error code of 240 or more in byte 3
        ' replaces checksum error 2 in DatenFehler.
        If TelWert(Zist) <> CheckSumme Then DatenFehler = 2
        If TelWert(3) >= 240 Then DatenFehler = TelWert(3)
        If TelWert(3) = 244 Then DatenFehler = 244 'CheckSummen-Fehler des Displays bzw. Problem beim Setzen der Variablen
        If TelWert(3) = 245 Then DatenFehler = 245 'Overrun-Fehler des Displays
        Select Case Task   'Zurückspringende Logik im MulTasker nach Lesen der Parameter
            Case "IstwerteHolen"    'Zurückspringende Logik im MulTasker nach Lesen der Istwerte
                IstWerteGeholt = True
                IstwerteZeigen()
            Case "SW2"
                SollwerteUmladen()
            Case "FNummer" 'Funktionsnummer
                Hex30Decodieren()
            Case "SW1"
                Hex30Decodieren()
            Case "IstAna"
                Hex30FürAnalog()
            Case "IstEin"
                Hex30FürAnalog()
            Case "IstSpw"
                Hex30FürAnalog()
            Case "IstRel"
                Hex30FürAnalog()
            Case "IstSon"
                Hex30FürAnalog()
            Case "ParamZumGerät"
                ParamZumGerät()
            Case "SollwerteZumGerät"
                ParamZumGerätStart()
        End Select
    End Sub
    ''' <summary>
    ''' ProtNummer must start at 1, and the old baud rate and handshake are kept so InCfg can tell
    ''' what changed.
    ''' </summary>
    Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click 'Anzeigegerät suchen
        ProtNummer = 1 'Im Sub ProtokollSuchen() wird nach jedem ersuchten Protokoll
        'ProtNummer um 1 erhöht: Aktion starten. Beim Start: zuerst einmal auf 1 setzen
        BaudAlt = Baud    'Bei InCfg() wird neueingestellte Baudrate und Handshake
        HSAlt = HS 'in ParaWin.cfg abgelegt
        'Baud, HS: Merken
        ProtokollSuchen()
    End Sub

    ''' <summary>
    ''' One attempt per call. Each attempt sets baud rate, handshake and a 7-byte request in
    ''' TelWert, then runs Form9 modally and judges DatenFehler afterwards. Attempts: 1 = 9600
    ''' without handshake at address &amp;HFE; 2 = 2400 without handshake at SlaveAdress; 3 = 2400
    ''' without handshake at &amp;H70; 4 = 9600 without handshake at SlaveAdress; 5 = 9600 with
    ''' handshake at SlaveAdress.
    ''' </summary>
    Private Sub ProtokollSuchen()
        Dim Form As Form9 'Info zum Warten
        Dim strAdr As String

        Form = New Form9
        ProtText.Focus() 'Info, welches Protokoll abgesucht wird
        DatenHolenAktiv = False
        Task = ""
        ProtText.Visible = True
        TimerProt.Enabled = False   'Neuer Durchlauf
        If ProtNummer = 1 Then
            ProtText.Text = strtexte(103)
            Baud = "9600"
            HS = False 'Anzeigegerät an IPC-Com ohne Handshake. Abfrage, ob Commportposition und Handshake übereinstimmen
            TelWert(0) = &HFE
            TelWert(1) = 55
            TelWert(2) = 7
            TelWert(3) = 5
            TelWert(4) = 0
            TelWert(5) = &H30
            TelWert(6) = &H20
            Form.ShowDialog()
            ' Attempt 1 also needs reply code &H85 (133) in byte 3. Bytes 4 to 13 are then shown
            ' as text, byte 15 as version, and bytes 17, 18 and 19 as day.month.(2000 + year).
            If DatenFehler = 0 And TelWert(3) = Val("&H85") Then  'Daten richtig
                strAdr = vbCrLf & Chr(TelWert(4)) & Chr(TelWert(5)) & Chr(TelWert(6)) & Chr(TelWert(7))
                strAdr = strAdr & Chr(TelWert(8)) & Chr(TelWert(9)) & Chr(TelWert(10)) & Chr(TelWert(11))
                strAdr = strAdr & Chr(TelWert(12)) & Chr(TelWert(13)) & "Version " & TelWert(15)
                strAdr = strAdr & " / " & TelWert(17) & "." & TelWert(18) & "." & (2000 + TelWert(19))
                MsgBox(strtexte(102) & strAdr, MsgBoxStyle.Information, strtexte(104))
                InCfg()
            Else    'Pech gehabt!
                ProtNummer += 1
                ' The next attempt starts from TimerProt_Tick, not by a direct call, so this call
                ' returns and Form9 is closed before the next one opens.
                TimerProt.Enabled = True
            End If
        ElseIf ProtNummer = 2 Then
            ProtText.Text = strtexte(73) & ProtNummer
            Baud = "2400"
            HS = False 'Gerät, welches kein Binärmodell ist, langsam oder schnell ohne Handshake
            TelWert(0) = SlaveAdress
            TelWert(1) = 55
            TelWert(2) = 7
            TelWert(3) = 5
            TelWert(4) = 0
            TelWert(5) = &H30
            TelWert(6) = &H4
            Form.ShowDialog()
            If DatenFehler = 0 Then
                MsgBox(strtexte(62), MsgBoxStyle.Information, strtexte(104))
                InCfg()
            Else    'Pech gehabt!
                ProtNummer += 1
                TimerProt.Enabled = True
            End If
        ElseIf ProtNummer = 3 Then
            ProtText.Text = strtexte(73) & ProtNummer
            Baud = "2400"
            HS = False 'Binärmodell von Anzeigegerät am IPC-Com ohne Handshake
            TelWert(0) = &H70
            TelWert(1) = 55
            TelWert(2) = 7
            TelWert(3) = 5
            TelWert(4) = 0
            TelWert(5) = &H30
            TelWert(6) = &H4
            Form.ShowDialog()
            If DatenFehler = 0 Then
                MsgBox(strtexte(62), MsgBoxStyle.Information, strtexte(104))
                InCfg()
            Else    'Pech gehabt!
                ProtNummer += 1
                TimerProt.Enabled = True
            End If
        ElseIf ProtNummer = 4 Then
            ProtText.Text = strtexte(73) & ProtNummer
            Baud = "9600"
            HS = False 'Gerät, welches kein Binärmodell ist, schnell ohne Handshake
            TelWert(0) = SlaveAdress
            TelWert(1) = 55
            TelWert(2) = 7
            TelWert(3) = 5
            TelWert(4) = 0
            TelWert(5) = &H30
            TelWert(6) = &H4
            Form.ShowDialog()
            If DatenFehler = 0 Then
                MsgBox(strtexte(62), MsgBoxStyle.Information, strtexte(104))
                InCfg()
            Else    'Pech gehabt!
                ProtNummer += 1
                TimerProt.Enabled = True
            End If
        ElseIf ProtNummer = 5 Then
            ProtText.Text = strtexte(73) & ProtNummer
            Baud = "9600"
            HS = True  'Gerät, welches kein Binärmodell ist, schnell mit Handshake
            TelWert(0) = SlaveAdress
            TelWert(1) = 55
            TelWert(2) = 7
            TelWert(3) = 5
            TelWert(4) = 0
            TelWert(5) = &H30
            TelWert(6) = &H4
            Form.ShowDialog()
            If DatenFehler = 0 Then
                MsgBox(strtexte(62), MsgBoxStyle.Information, strtexte(104))
                InCfg()
            Else    'Pech gehabt!
                ' Last attempt: the search stops here and TimerProt is not started again.
                ProtText.Visible = False
                MsgBox(strtexte(71), MsgBoxStyle.Information, strtexte(104))
            End If
        End If
    End Sub

    Private Sub TimerProt_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerProt.Tick
        ' Disabled first so each tick starts exactly one attempt.
        TimerProt.Enabled = False
        If ProtNummer < 7 Then ProtokollSuchen()
    End Sub
    ''' <summary>
    ''' Rewrites ParaWin.cfg only for settings that differ from BaudAlt/HSAlt. If neither changed,
    ''' the file is untouched.
    ''' </summary>
    Private Sub InCfg()
        ProtText.Visible = False
        'In Datei ParaWin.cfg die neuen Einstellungen für Baudrate und Handshake ablegen
        If BaudAlt <> Baud Then
            ' Holds at most 51 lines, so the file must not be longer.
            Dim strDat(50) As String
            Dim FN As String    'Dateiname
            Dim i As Int16, f As Int16
            Dim z As String

            FN = KonPfad & "/" & "ParaWin.cfg"
            Try 'Zunächst müssen die Daten übernommen werden
                FileOpen(1, FN, OpenMode.Input)
            Catch
                MsgBox("Can't open file " & FN, MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End Try

            i = 0   'Zeilen einlesen
            f = 0
            Do
                z = LineInput(1)
                strDat(i) = z
                i += 1
            Loop Until EOF(1) Or z = "start:"
            ' EOF here also covers "start:" as the very last line, which is reported as not found.
            If EOF(1) Then 'Label 'start:' nicht gefunden
                MsgBox("Label 'start:' not found in file " & FN, MsgBoxStyle.Exclamation, "ParaWin")
                FileClose(1)
                Exit Sub
            Else    'Label 'start:' gefunden
                ' f is the index of the first line after "start:". Baud is written to f + 1 and
                ' handshake to f + 2, so the layout after the label must not move.
                f = i
            End If

            Do  'zweiter Teil der Datei
                z = LineInput(1)
                strDat(i) = z
                i += 1
            Loop Until EOF(1)
            FileClose(1)

            ' The last line of the file is always replaced by the current date and time, once per
            ' changed setting.
            i = i - 1 'Datum eintragen
            strDat(i) = Date.Now
            strDat(f + 1) = Baud  'Baudrate einschreiben

            f = 0
            'Daten speichern
            Try 'Zunächst müssen die Daten übernommen werden
                FileOpen(1, FN, OpenMode.Output)
                While f <= i
                    PrintLine(1, strDat(f))
                    f = f + 1
                End While
            Catch
                MsgBox("Can't open or write to file " & FN, MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End Try

            FileClose(1)
            'Baudrate fertig

        End If
        'Handshake überprüfen
        If HSAlt <> HS Then
            Dim strDat(50) As String
            Dim FN As String    'Dateiname
            Dim i As Int16, f As Int16
            Dim z As String, t As String

            FN = KonPfad & "/" & "ParaWin.cfg"
            Try 'Zunächst müssen die Daten übernommen werden
                FileOpen(1, FN, OpenMode.Input)
            Catch
                MsgBox("Can't open file " & FN, MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End Try

            i = 0   'Zeilen einlesen
            f = 0
            Do
                z = LineInput(1)
                strDat(i) = z
                i += 1
            Loop Until EOF(1) Or z = "start:"
            If EOF(1) Then 'Label 'start:' nicht gefunden
                MsgBox("Label 'start:' not found in file " & FN, MsgBoxStyle.Exclamation, "ParaWin")
                FileClose(1)
                Exit Sub
            Else    'Label 'start:' gefunden
                f = i
            End If

            Do  'zweiter Teil der Datei
                z = LineInput(1)
                strDat(i) = z
                i += 1
            Loop Until EOF(1)
            FileClose(1)

            i = i - 1 'Datum eintragen
            strDat(i) = Date.Now
            ' Handshake is stored as "1" for on and "0" for off.
            If HS = False Then t = "0" Else t = "1"
            strDat(f + 2) = t  'Handshake einschreiben: Auf diese Stelle im Array ist es fest

            f = 0
            'Daten speichern
            Try 'Zunächst müssen die Daten übernommen werden
                FileOpen(1, FN, OpenMode.Output)
                While f <= i
                    PrintLine(1, strDat(f))
                    f = f + 1
                End While
            Catch
                MsgBox("Can't open or write to file " & FN, MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End Try
            FileClose(1)
            'Handshake fertig

        End If
    End Sub
    Private Sub MenuItem29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem29.Click
        ' The analog display is closed before a calibration dialog opens.
        CloseAnalog()
        ' The calibration form is chosen by the file types in Dateityp. Factory settings are
        ' offered only outside the *.ANI branch and only to Factory or Fertigung.
        If Dateityp.IndexOf("*.ANI") <> -1 Then
            Dim Form As Abgleich
            Form = New Abgleich
            Form.ShowDialog()
        Else
            If Dateityp.IndexOf("*.1KE") <> -1 Or Dateityp.IndexOf("*.2KE") <> -1 Then
                Dim Form As Abgleich91
                Form = New Abgleich91
                Form.ShowDialog()
            ElseIf Dateityp.IndexOf("*.101") <> -1 Or Dateityp.IndexOf("*.102") <> -1 Or Dateityp.IndexOf("*.111") <> -1 Or Dateityp.IndexOf("*.112") <> -1 Then
                Dim Form As Abgleich101
                Form = New Abgleich101
                Form.ShowDialog()
            End If
            'Möglichkeit, Sollwerte zu setzen, nur ins Werk
            If Init.IdentUser = Init.Factory Or Init.IdentUser = Init.Fertigung Then Eichung.WerksEinstellung()
        End If
    End Sub

    Private Sub Menuitem37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem37.Click 'Start-Bildschirm
        Dim Form As Startbild
        Form = New Startbild
        bolFlag = True 'Die eigentlich als Subroutine konzipierte Startbild-Routine wird des Programmablaufs wegen auch
        'beim Start als Form abgewickelt. Um einen unnötigen Build zu vermeiden, wird diese durch eine globale 'Variable geschützt.
        Form.ShowDialog()
    End Sub

    Private Sub MenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem31.Click
        Dim Form As ModemVB
        Form = New ModemVB    'Termianl
        Form.ShowDialog()
    End Sub

    Private Sub CloPar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloPar.Click
        ' With Auswahl set, the click clears it and shows the parameters again. Otherwise the
        ' parameter view is closed.
        If Auswahl Then 'Erneutes Klicken kommt einer Programmunterbrechung gleich
            Auswahl = False
            ParameterAnzeigen() ' Parameter schließen, bzw. die nichtangeklickte Parameterliste gerade drehen
        Else
            CloseParam()
        End If
    End Sub
    Private Sub MenuItem32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem32.Click 'Geräte-Uhrzeit ermitteln
        CloseAnalog()
        Dim Form As UhrStell
        Form = New UhrStell    'Termianl
        Form.ShowDialog()
    End Sub

    Private Sub MenuItem33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem33.Click
        ' First click shows the current address in hex for editing. The second click applies it.
        If TextBox1.Visible = False Then
            TextBox1.Text = Hex(SlaveAdress)
            TextBox1.Visible = True
        Else
            ' Empty text leaves the box open and the address unchanged.
            If TextBox1.Text <> "" Then
                Dim Ad As Integer

                ' Text is read as hex, e.g. "AE" gives 174. Text that is no hex number gives 0.
                Ad = Val("&H" & TextBox1.Text)
                ' Only 1 to 255 is taken. 0 or larger values close the box and keep the old
                ' address.
                If Ad > 0 And Ad < 256 Then SlaveAdress = CType(Ad, Byte)
                TextBox1.Visible = False
                MenuItem33.Text = "Slave Adress " & Hex(SlaveAdress)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Users other than Customer and Factory get the menu item hidden and the address fixed to
    ''' &amp;HAE.
    ''' </summary>
    Public Sub Menu33()
        If Init.IdentUser = Init.Customer Or Init.IdentUser = Init.Factory Then 'Slave Adress nur veränderbar für Firma und Sellaro, Wert aktualsieren, wenn eingeknickt
            MenuItem33.Enabled = True
            MenuItem33.Visible = True
        Else
            MenuItem33.Enabled = False
            MenuItem33.Visible = False
            SlaveAdress = &HAE
        End If
    End Sub

    Private Sub MenuItem34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem34.Click
        ' Opens only for Fertigung with ParamAusGerät set and program type 001, 002, 003, 005 or
        ' 009.
        If Not ((Init.IdentUser <> Init.Fertigung Or Not Init.ParamAusGerät) OrElse _
            (strProgrammtype <> "001" And strProgrammtype <> "002" _
            And strProgrammtype <> "003" And strProgrammtype <> "005" _
            And strProgrammtype <> "009")) Then
            Dim Form As Programmnummer
            Form = New Programmnummer
            Form.ShowDialog()
            ' bolFlag set by the dialog leads to CloseParam.
            If bolFlag Then CloseParam() 'Verlassen der Programmnummer bedeutet Wechsel vom Display ins Gerät Parametersatz in Gerät kopieren
        End If
    End Sub
    Public Sub Menu34()  'Kopieren der Geräteparameter ins Display
        If Init.IdentUser = Init.Fertigung And Init.ParamAusGerät Then
            MenuItem34.Enabled = True
            MenuItem34.Visible = True
        Else
            MenuItem34.Enabled = False
            MenuItem34.Visible = False
        End If
    End Sub
    Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
        ParaWahl.Items.Clear()
        ParaWahl.Visible = True
        ParaWahl.Focus()
        Dim i As Integer = 0
        Dim StrTeil As String
        Dim Ind As Integer
        Dim Ln As Integer

        ' Sorts Gruppe 0 to grpmax in place, so list positions equal Gruppe indexes, which
        ' SelectedIndexChanged relies on.
        Array.Sort(Gruppe, 0, grpmax + 1)
        ' Runs at least once, so Gruppe(0) must exist even when grpmax is 0.
        Do
            StrTeil = Gruppe(i)
            ' Removes every "+" and cuts the text at the first ";", e.g. "+Ausgang;12" shows as
            ' "Ausgang". A ";" at position 0 is kept.
            Do
                Ind = StrTeil.IndexOf("+")
                If Ind <> -1 Then StrTeil = StrTeil.Remove(Ind, 1)
            Loop Until Ind = -1
            Ln = Len(StrTeil)
            Ind = StrTeil.IndexOf(";")
            If Ind > 0 Then StrTeil = StrTeil.Remove(Ind, Ln - Ind)
            ParaWahl.Items.Add(StrTeil)
            i = i + 1
        Loop Until i > grpmax
        Aktgrp = 0 'erste Parametergruppe
    End Sub

    Private Sub ParaWahl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParaWahl.SelectedIndexChanged
        Dim StrTeil As String
        Dim Ind As Integer

        ' The number after ";" becomes the current group, e.g. "Ausgang;12" gives Aktgrp 12.
        ' Without ";", Aktgrp keeps its previous value, as it does while no line is selected.
        If ParaWahl.SelectedIndex < 0 Then Exit Sub
        StrTeil = Gruppe(ParaWahl.SelectedIndex)
        Ind = StrTeil.IndexOf(";")
        If Ind > 0 Then
            StrTeil = StrTeil.Remove(0, Ind + 1)
            Aktgrp = CType(StrTeil, Integer)
        End If
    End Sub

    Private Sub ParaWahl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ParaWahl.MouseDown
        Dim StBt As String

        StBt = vbNullString
        Select Case e.Button
            Case System.Windows.Forms.MouseButtons.Left
                StBt = "L"
            Case System.Windows.Forms.MouseButtons.Right
                StBt = "R"
            Case System.Windows.Forms.MouseButtons.Middle
                StBt = "M"
            Case System.Windows.Forms.MouseButtons.XButton1
                StBt = "X1"
            Case System.Windows.Forms.MouseButtons.XButton2
                StBt = "X2"
            Case System.Windows.Forms.MouseButtons.None
                StBt = vbNullString
        End Select
        If StBt = "L" Then 'wenn die linke Maustaste gedrückt wurde...
            ' A second left press while Klick is still set counts as a double click. The
            ' first press only starts ClickTimer.
            If Not Klick Then
                ClickTimer.Enabled = True
                Klick = True
            Else
                ParaWahl.Visible = False
                ParameterAnzeigen()
                ParameterFenster.TopIndex = Aktgrp
                ParameterFenster.SelectedIndex = Aktgrp 'Aktuelle Gruppe anzeigen
            End If
        Else
            ClickTimer.Enabled = False
            Klick = False
        End If
    End Sub

    Private Sub ParameterFenster_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ParameterFenster.MouseDown
        Dim StBt As String

        StBt = vbNullString
        Select Case e.Button
            Case System.Windows.Forms.MouseButtons.Left
                StBt = "L"
            Case System.Windows.Forms.MouseButtons.Right
                StBt = "R"
            Case System.Windows.Forms.MouseButtons.Middle
                StBt = "M"
            Case System.Windows.Forms.MouseButtons.XButton1
                StBt = "X1"
            Case System.Windows.Forms.MouseButtons.XButton2
                StBt = "X2"
            Case System.Windows.Forms.MouseButtons.None
                StBt = vbNullString
        End Select
        If StBt = "L" Then 'wenn die linke Maustaste gedrückt wurde...
            ' Same double-click rule as ParaWahl. The second press takes the value by WertNehmen.
            If Not Klick Then
                ClickTimer.Enabled = True
                Klick = True
            Else
                WertNehmen()
            End If
        Else
            ClickTimer.Enabled = False
            Klick = False
        End If
    End Sub

End Class
