' Handles startup configuration and the loading of device parameters for the main form. Entry
' reads ParaWin.cfg from KonPfad in a fixed line order after the label "start:", fills the menu
' captions and puts menus and windows into the state where no parameters are loaded. MenuItem7
' starts a device read: Hex30Holen sends a request through TelIni, Hex30Decodieren evaluates the
' reply held in TelWert (retrying or switching to ProtokollSuchen), and SollwerteAusGerät requests
' the setpoint block. MenuItem3 loads a parameter file from disk instead. Both paths and
' CloseParam share module flags (Paramgeladen, ParamAusDatei, ParamAusGerät, KMU, Hex30Geholt),
' and Task holds the current step of the exchange.
Partial Public Class Form1

    Sub Entry()
        Dim TextCode As String

        KMU = False
        IdentUser = ""
        Y = Me.Height
        X = Me.Width
        Lage()

        MenuItem38.Visible = True
        MenuItem30.Visible = False
        Button1.Visible = False
        Testfenster.Visible = False

        ' Open file and check errors
        Try
            ' The config uses file number 2. If it cannot be opened, End terminates the whole
            ' application, so the program never runs without a config.
            FileOpen(2, KonPfad & "\ParaWin.cfg", OpenMode.Input)
        Catch
            MsgBox("File 'ParaWin.cfg' not found.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "ParaWin")
            End
        End Try
        'Suchen der Sprung Marke start:
        Do
            ' Lines before the label are skipped. The comparison is exact, so extra spaces or
            ' different case mean the label is not found.
            TextCode = LineInput(2)
        Loop Until EOF(2) Or TextCode = "start:"
        ' EOF is tested before the label. If "start:" is the very last line, EOF is already true
        ' and the label is reported as missing, so at least one line must follow it.
        If EOF(2) Then MsgBox("Label 'start:' missing in file ParaWin.cfg", MsgBoxStyle.Exclamation + _
           MsgBoxStyle.OkOnly, "ParaWin") : FileClose(2) : End
        TextCode = LineInput(2)
        ' The port line must read exactly "COM0" to "COM30". Any other text leaves PortNummer
        ' unchanged. COM0 leads to the port-selection dialog further down.
        If TextCode = "COM0" Then PortNummer = 0
        If TextCode = "COM1" Then PortNummer = 1
        If TextCode = "COM2" Then PortNummer = 2
        If TextCode = "COM3" Then PortNummer = 3
        If TextCode = "COM4" Then PortNummer = 4
        If TextCode = "COM5" Then PortNummer = 5
        If TextCode = "COM6" Then PortNummer = 6
        If TextCode = "COM7" Then PortNummer = 7
        If TextCode = "COM8" Then PortNummer = 8
        If TextCode = "COM9" Then PortNummer = 9
        If TextCode = "COM10" Then PortNummer = 10
        If TextCode = "COM11" Then PortNummer = 11
        If TextCode = "COM12" Then PortNummer = 12
        If TextCode = "COM13" Then PortNummer = 13
        If TextCode = "COM14" Then PortNummer = 14
        If TextCode = "COM15" Then PortNummer = 15
        If TextCode = "COM16" Then PortNummer = 16
        If TextCode = "COM17" Then PortNummer = 17
        If TextCode = "COM18" Then PortNummer = 18
        If TextCode = "COM19" Then PortNummer = 19
        If TextCode = "COM20" Then PortNummer = 20
        If TextCode = "COM21" Then PortNummer = 21
        If TextCode = "COM22" Then PortNummer = 22
        If TextCode = "COM23" Then PortNummer = 23
        If TextCode = "COM24" Then PortNummer = 24
        If TextCode = "COM25" Then PortNummer = 25
        If TextCode = "COM26" Then PortNummer = 26
        If TextCode = "COM27" Then PortNummer = 27
        If TextCode = "COM28" Then PortNummer = 28
        If TextCode = "COM29" Then PortNummer = 29
        If TextCode = "COM30" Then PortNummer = 30
        ' After the port line, the remaining values are positional: baud, handshake, setpoint
        ' folder, language, two text lines, then the modem port. Moving a line in the file shifts
        ' every value after it.
        Baud = LineInput(2)
        TextCode = LineInput(2)
        ' Only the exact text "0" turns handshake off. Anything else, including an empty line,
        ' sets HS to True.
        If TextCode = "0" Then HS = False Else HS = True
        Sollwertpfad = LineInput(2)                                'Pfad für Sollwertdateien
        Sprache = LineInput(2)
        Zeile1 = LineInput(2)
        Zeile2 = LineInput(2)
        TextCode = LineInput(2)
        ' The modem port accepts only COM0 to COM16. Any other text leaves PortModem at its
        ' previous value.
        If TextCode = "COM0" Then PortModem = 0
        If TextCode = "COM1" Then PortModem = 1
        If TextCode = "COM2" Then PortModem = 2
        If TextCode = "COM3" Then PortModem = 3
        If TextCode = "COM4" Then PortModem = 4
        If TextCode = "COM5" Then PortModem = 5
        If TextCode = "COM6" Then PortModem = 6
        If TextCode = "COM7" Then PortModem = 7
        If TextCode = "COM8" Then PortModem = 8
        If TextCode = "COM9" Then PortModem = 9
        If TextCode = "COM10" Then PortModem = 10
        If TextCode = "COM11" Then PortModem = 11
        If TextCode = "COM12" Then PortModem = 12
        If TextCode = "COM13" Then PortModem = 13
        If TextCode = "COM14" Then PortModem = 14
        If TextCode = "COM15" Then PortModem = 15
        If TextCode = "COM16" Then PortModem = 16
        FileClose(2)

        ' The captions below are read from MenuText after these two calls. Each item uses the
        ' index equal to its own number, except 33 and 34, which get fixed text.
        Texte_dv.CfgLaden()
        Texte_dv.MenüTexte()
        MenuItem1.Text = MenuText(1)
        MenuItem16.Text = MenuText(16)
        MenuItem8.Text = MenuText(8)
        MenuItem9.Text = MenuText(9)
        MenuItem10.Text = MenuText(10)
        MenuItem4.Text = MenuText(4)
        MenuItem32.Text = MenuText(32)
        MenuItem2.Text = MenuText(2)
        MenuItem3.Text = MenuText(3)
        MenuItem7.Text = MenuText(7)
        MenuItem6.Text = MenuText(6)
        MenuItem5.Text = MenuText(5)
        MenuItem15.Text = MenuText(15)
        MenuItem20.Text = MenuText(20)
        MenuItem17.Text = MenuText(17)
        MenuItem18.Text = MenuText(18)
        MenuItem25.Text = MenuText(25)
        MenuItem19.Text = MenuText(19)
        MenuItem23.Text = MenuText(23)
        MenuItem11.Text = MenuText(11)
        MenuItem12.Text = MenuText(12)
        MenuItem26.Text = MenuText(26)
        MenuItem13.Text = MenuText(13)
        MenuItem21.Text = MenuText(21)
        MenuItem22.Text = MenuText(22)
        MenuItem31.Text = MenuText(31)
        MenuItem28.Text = MenuText(28)
        MenuItem14.Text = MenuText(14)
        MenuItem24.Text = MenuText(24)
        MenuItem27.Text = MenuText(27)
        MenuItem29.Text = MenuText(29)
        MenuItem30.Text = MenuText(30)
        MenuItem33.Text = "Slave Adress " & Hex("&HAE")
        MenuItem34.Text = "Programm"
        MenuItem37.Text = MenuText(37)
        MenuItem38.Text = MenuText(38)
        MenuItem39.Text = MenuText(39)
        MenuItem40.Text = MenuText(40)
        MenuItem41.Text = MenuText(41)
        MenuItem42.Text = MenuText(42)


        'Defaultwerte für Online-Soll- und Istwerttest 
        SpgFaktorN = NFakt2
        SpgFaktorG = GFakt2
        FrequenzNenn = 5000
        Hex30Geholt = False
        TimeOut.Enabled = False

        ' A port of COM0 in the config opens Form10. If bolFlag is True afterwards, the PortNummer
        ' it then holds is written back into the config.
        If PortNummer = 0 Then
            Dim Form10Modem As New Form10
            Form10Modem.ShowDialog()
            If bolFlag = True Then
                ' The whole config is buffered in TextInit, indices 0 to 50. The rewrite therefore
                ' handles at most 51 lines.
                Dim TextInit(50) As String
                Dim Port As String
                ' Numbers 1 to 30 map to "COMn". For any other value, Port stays unassigned.
                Select Case PortNummer
                    Case 1 : Port = "COM1"
                    Case 2 : Port = "COM2"
                    Case 3 : Port = "COM3"
                    Case 4 : Port = "COM4"
                    Case 5 : Port = "COM5"
                    Case 6 : Port = "COM6"
                    Case 7 : Port = "COM7"
                    Case 8 : Port = "COM8"
                    Case 9 : Port = "COM9"
                    Case 10 : Port = "COM10"
                    Case 11 : Port = "COM11"
                    Case 12 : Port = "COM12"
                    Case 13 : Port = "COM13"
                    Case 14 : Port = "COM14"
                    Case 15 : Port = "COM15"
                    Case 16 : Port = "COM16"
                    Case 17 : Port = "COM17"
                    Case 18 : Port = "COM18"
                    Case 19 : Port = "COM19"
                    Case 20 : Port = "COM20"
                    Case 21 : Port = "COM21"
                    Case 22 : Port = "COM22"
                    Case 23 : Port = "COM23"
                    Case 24 : Port = "COM24"
                    Case 25 : Port = "COM25"
                    Case 26 : Port = "COM26"
                    Case 27 : Port = "COM27"
                    Case 28 : Port = "COM28"
                    Case 29 : Port = "COM29"
                    Case 30 : Port = "COM30"
                End Select
                Dim FileNameC As String = KonPfad + "/ParaWin.cfg"
                Dim i As Int16
                Dim Anzahl As Int16
                Dim pos As Int16
                ' Open file and check errors
                Try
                    FileOpen(1, FileNameC, OpenMode.Input)
                Catch
                    MsgBox("Can't open file " & FileNameC, MsgBoxStyle.Exclamation _
                           + MsgBoxStyle.OkOnly, "ParaWin")
                    FileClose(1)
                    End
                End Try
                ' The first loop stops right after "start:", so pos is the index of the port line.
                ' Example: if the label is at index 3, i becomes 4 and pos is 4.
                i = 0
                pos = 0
                Do
                    TextCode = LineInput(1)
                    TextInit(i) = TextCode
                    i = i + 1
                Loop Until EOF(1) Or TextCode = "start:"
                If EOF(1) Then
                    MsgBox("Label 'start:' not found in file " & FileNameC, MsgBoxStyle.Exclamation _
                           + MsgBoxStyle.OkOnly, "ParaWin")
                    FileClose(1)
                    End
                Else
                    pos = i
                    Do
                        TextCode = LineInput(1)
                        TextInit(i) = TextCode
                        i = i + 1
                    Loop Until EOF(1)
                End If
                FileClose(1)
                ' i has already been incremented past the last stored line. Example: with a
                ' 12-line file, i ends at 12 and Anzahl is 11. The last line is overwritten with
                ' the current date and time, and the port line with Port.
                Anzahl = i - 1 ' = Letzte Zeile der Datei
                'Update Date- data
                TextInit(Anzahl) = DateTime.Now
                'Update COM-Port- data
                TextInit(pos) = Port
                i = 0
                Try
                    FileOpen(1, FileNameC, OpenMode.Output)
                    Do Until i > Anzahl
                        PrintLine(1, TextInit(i))
                        i = i + 1
                    Loop
                Catch : MsgBox("Can't open or write to file " & FileNameC, MsgBoxStyle.Exclamation _
               + MsgBoxStyle.OkOnly, "ParaWin") : FileClose(1) : End
                End Try
                FileClose(1)
            End If
        End If
        ' Back to the state with no parameters loaded: parameter-dependent menu items are disabled
        ' or hidden, the parameter windows are hidden, and the Modem and OnLine states are
        ' cleared.
        Paramgeladen = False
        MenuItem9.Enabled = False
        MenuItem10.Enabled = False
        MenuItem15.Enabled = False
        MenuItem17.Enabled = False
        MenuItem18.Enabled = False
        MenuItem19.Enabled = False
        MenuItem20.Enabled = False
        MenuItem25.Enabled = False
        MenuItem27.Visible = False
        MenuItem29.Visible = False
        MenuItem32.Enabled = False
        Status.Visible = False
        Hex30Geholt = False
        ParameterFenster.Visible = False
        ParaWahl.Visible = False
        IstwertFenster.Visible = False
        CloPar.Visible = False
        SlaveAdress = CByte("&HAE")
        MenuItem31.Enabled = False
        MenuItem31.Visible = False
        MenuItem33.Enabled = False
        MenuItem33.Visible = False
        MenuItem34.Enabled = False
        MenuItem34.Visible = False
        Modem = False
        OnLine = False
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ' Both timers are stopped and the serial control's port is closed before End terminates
        ' the application.
        IntDatenholen.Enabled = False
        TimeOut.Enabled = False
        AxSCom2.PortOpen = False
        End
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        ' DatenHolenAktiv blocks a second read while one is running. It is set True a few lines
        ' below.
        If DatenHolenAktiv = True Then Exit Sub
        ParameterFenster.Visible = False
        ParaWahl.Visible = False

        MenuItem30.Visible = False
        CloPar.Visible = False
        Paramgeladen = False
        DatenHolenAktiv = True 'Ist weg--> Sellaro Online aufgerufen, Stehen bleiben im Speicherbereich unterbinden
        Auswahl = False
        KMU = False
        CloseAnalog() 'Ist weg--> Sellaro Online aufgerufen, Anzeige Analogwerte  unterbinden
        ' Offset and address start at 0. SollwerteAusGerät builds the start address from Adresse
        ' and AdrH.
        SwOffset = 0
        BarIst = 0 'Wichtig darf nicht weg
        Adresse = 0 'Wichtig darf nicht weg
        Paramgeladen = False


        KonDateiGeladen = False
        ParamAusDatei = False 'Wichtig darf nicht weg
        ParamAusGerät = False 'Wichtig darf nicht weg
        ' Task "SW1" tells Hex30Decodieren to go on with the setpoint read. Versuch starts the
        ' retry count it uses.
        Task = "SW1"
        KapFileParam = ""
        Dateityp = ""
        Versuch = 1
        Hex30Holen()
    End Sub

    Private Sub Hex30Decodieren()
        ' On a data error, Versuch goes from 1 to 2, and the request is sent again. A second error
        ' makes it 3, so at most two requests are made. After that, a message is shown and
        ' ProtokollSuchen starts at ProtNummer 1, with the current Baud and HS kept in BaudAlt and
        ' HSAlt.
        If DatenFehler <> 0 Then
            Versuch = Versuch + 1
            If Versuch < 3 Then Hex30Holen() : Exit Sub
            MsgBox(strtexte(72), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "ParaWin")
            Task = ""
            ProtNummer = 1
            BaudAlt = Baud
            HSAlt = HS
            ProtokollSuchen()
            Exit Sub
        End If
        ' k runs from 2 to 32, which gives 31 copies: Kennbytes(0..30) gets TelWert(4..34),
        ' skipping the first four entries of the reply.
        Dim i As Int32 = 0
        Dim k As Int32 = 1
        Do
            Kennbytes(i) = TelWert(4 + i)
            i = i + 1
            k = k + 1
        Loop Until k >= 32

        ' Both flags are cleared before Hex30Kennung and UnitType, so only those calls can set
        ' Hex30Geholt for the FNummer test below.
        Hex30Geholt = False
        ParamToUnit = False

        Hex30Kennung()
        UnitType()
        ' UnitType leaving bolFlag False ends the sequence here. A pending SW1 read is cancelled
        ' by clearing Task.
        If bolFlag = False Then
            If Task = "SW1" Then Task = ""
            Exit Sub
        End If
        ' In the FNummer path, Form4 is shown modally. If TaskAlt is set, IstwerteHolen continues
        ' instead of the setpoint read.
        If Task = "FNummer" And Hex30Geholt = True Then
            TestIdent()
            Dim DlgFno As Form
            DlgFno = New Form4()
            DlgFno.ShowDialog()
            If Not TaskAlt = "" Then IstwerteHolen() : Exit Sub
        End If
        If Task = "SW1" Then
            ' Later checks override earlier ones. Datei containing "KIW" with KMU True gives 4.
            ' Datei containing "K101" gives 64 even when KMU is True.
            Anzahl = 32 ' Max. 32 Byte pro Pakett
            If Datei.IndexOf("KIW") <> -1 Then Anzahl = 16
            If KMU = True Then Anzahl = 4 'einfach 4 byte deshalb 4 Bit intern codiert
            If Datei.IndexOf("K101") <> -1 Or Datei.IndexOf("K102") <> -1 Or Datei.IndexOf("K111") <> -1 Or Datei.IndexOf("K112") <> -1 Then Anzahl = 64
            SollwerteAusGerät()
        End If
    End Sub


    ' Read Parameters of the device
    Private Sub SollwerteAusGerät()
        Status.Visible = True 'Liste mit Sollwerten
        Status.Focus()
        Task = "SW2"
        ' The high part comes from AdrH, parsed as hex. Example: AdrH "1A" and Adresse 5 give EADR
        ' 6661, HighB 26 and LowB 5.
        EADR = CInt(Val("&H" & AdrH) * 256 + Adresse)
        HighB = EADR \ 256
        LowB = EADR - HighB * 256
        Status.Text = strtexte(67) & vbCrLf & Hex(EADR)
        bolFlag = False
        ' The request has the same layout as in Hex30Holen: four fixed bytes, then the start
        ' address high and low bytes, then the byte count. TelIni is called only after TelWert is
        ' complete.
        TelWert(0) = SlaveAdress
        TelWert(1) = 55
        TelWert(2) = 7
        TelWert(3) = 5
        TelWert(4) = CByte(HighB)
        TelWert(5) = CByte(LowB)
        TelWert(6) = CByte(Anzahl)
        TelIni()
    End Sub


    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        CloseParam()
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        'Jetzt wird alles fürs erste rückgängig gemacht
        CloseAnalog()
        ' The same resets as in CloseParam run before the dialog, so a cancelled dialog still
        ' leaves the parameter window closed.
        Menu33() : Menu34()

        MenuItem9.Enabled = False
        MenuItem10.Enabled = False
        MenuItem32.Enabled = False
        ParamAusGerät = False 'Wichtig darf nicht weg
        Status.Visible = False 'Liste mit Sollwerten weg--> Sollwerte in File anzeigen und dann Parameterfenster vielleich
        Auswahl = False
        ParameterFenster.Visible = False
        ParaWahl.Visible = False
        MenuItem30.Visible = False
        CloPar.Visible = False
        Paramgeladen = False
        KMU = False

        Dim FiloDlg As OpenFileDialog 'open file dialog
        FiloDlg = New OpenFileDialog()
        FiloDlg.InitialDirectory = Sollwertpfad
        FiloDlg.RestoreDirectory = True
        FiloDlg.FileName = ""
        FiloDlg.Filter = strtexte(1)
        FiloDlg.ShowDialog()
        ParaBytes = 0
        Dim RowPos As Short
        ' Cancelling the dialog leaves FileName empty and ends here, with ParaBytes at 0.
        If FiloDlg.FileName = "" Then Exit Sub

        ' Dateityp keeps the full path in upper case.
        Dateityp = FiloDlg.FileName.ToUpper 'Zu öffnende Datei

        Try
            ' The file is read byte by byte into bytSollwert from index 0, and ParaBytes counts
            ' the bytes. Any read error, such as a file longer than the array, goes to Catch.
            ' Finally then closes the file again.
            FileOpen(1, FiloDlg.FileName, OpenMode.Binary)
            Do Until EOF(1)
                FileGet(1, bytSollwert(RowPos))
                RowPos += 1
                ParaBytes += 1
            Loop
            Dim Header As String = FiloDlg.InitialDirectory.ToUpper
        Catch
            MsgBox("Error 6 " + strtexte(1), MsgBoxStyle.Exclamation _
                   + MsgBoxStyle.OkOnly, "ParaWin") : FileClose(1) : Exit Sub
        Finally
            FileClose(1)
        End Try
        ' The file's last write time is kept as the date of the stored parameters.
        SpeicherDatum = System.IO.File.GetLastWriteTime(FiloDlg.FileName)
        'Jetzt wird das Parameterfenster aufgebaut: mit Struktur des Konfigurationsfiles + die Daten aus der Datei oder aus Gerät
        KonDateiGeladen = False 'Flag testen bevor Parameterdatei geladen wird
        Hex30Geholt = False
        'Bevor die Parameter angezeigt werden kann muss man die .ini  datei laden
        ParamAusDatei = True
        KonDateiLaden()
        ' On success, the list is shown from the top, and MenuItem30 is shown only when grpmax is
        ' greater than 0. On failure, the list is emptied and all parameter windows are hidden.
        If KonDateiGeladen = True Then
            ParameterFenster.Visible = True
            CloPar.Visible = True
            Paramgeladen = True
            MenüFrei()
            ParameterFenster.TopIndex = 0
            ParameterAnzeigen()
            If grpmax > 0 Then MenuItem30.Visible = True
        Else
            Paramgeladen = False
            ParameterFenster.Visible = False
            ParaWahl.Visible = False
            MenuItem30.Visible = False
            CloPar.Visible = False
            ParameterFenster.Items.Clear()
        End If
    End Sub

    Private Sub CloseParam()
        'Läuft alles in umgekehrter Richtung ab.
        'Parameterfenster----> ParameterAnzeigen(), Analogfenster nur löschen

        Menu33() : Menu34()
        ' Everything is undone in the reverse order of loading. All enable flags are cleared
        ' before MenüFrei runs, so it sees the closed state.
        KMU = False
        MenuItem9.Enabled = False 'Wen kein Parameterfenster offen, dann keine sollwerte senden
        MenuItem10.Enabled = False 'Genauso Istwerte holen
        MenuItem27.Visible = False
        MenuItem29.Visible = False
        MenuItem32.Enabled = False
        MenuItem30.Visible = False

        ' nicht parafile --- > Alles runter
        ParamAusGerät = False
        ParamAusDatei = False
        Paramgeladen = False
        ParameterFenster.Visible = False
        ParaWahl.Visible = False
        MenuItem30.Visible = False
        CloPar.Visible = False
        IstwertFenster.Visible = False
        Status.Visible = False
        Hex30Geholt = False
        NetzEna = False
        GenEna = False
        AnaEna = False
        EinEna = False
        RelEna = False
        SpwEna = False
        SonEna = False
        Werk = False
        Abgl = False
        MenüFrei()
        CloseAnalog()
    End Sub

    Private Sub Hex30Holen() ' Sellaro Protokoll für MenuItem7_Click
        ' bolFlag is cleared before sending. The request has the same layout as in
        ' SollwerteAusGerät, with high byte 0, low byte 48 and a count of 32.
        bolFlag = False
        TelWert(0) = SlaveAdress
        'Sellaro Befehl "Sende Modell- oder Sonderversionsnummer 0x37 -----> Hex30
        TelWert(1) = 55
        TelWert(2) = 7
        TelWert(3) = 5
        'Telegramm Offset
        TelWert(4) = 0
        'Anzahl zu übertragende Bytes
        TelWert(5) = 48
        TelWert(6) = 32
        TelIni()
    End Sub

End Class
