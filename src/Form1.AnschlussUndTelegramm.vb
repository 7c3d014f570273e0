Partial Public Class Form1

    Public Sub SollwerteSenden()
        Status.Visible = True
        Status.Focus()

        ' The write address is two below Adresse, or four below it for the .101, .102, .111 and
        ' .112 file types.
        Dim pEA As Integer = Adresse - 2
        If Dateityp.IndexOf(".101") <> -1 Or Dateityp.IndexOf(".102") <> -1 Or _
           Dateityp.IndexOf(".111") <> -1 Or Dateityp.IndexOf(".112") <> -1 Then
            pEA -= 2
        End If
        ' AdrH is read as hex and becomes the high byte. For example, AdrH "12" with Adresse 10
        ' gives pEA 8 and EADR &H1208. If pEA is -2, EADR becomes &H11FE instead, so the carry
        ' lands in the high byte.
        EADR = CInt(Val("&H" & AdrH) * 256 + pEA)

        ' For EADR &H1208 this gives HighB &H12 and LowB &H08.
        HighB = EADR \ 256 ' High Adress      
        LowB = EADR - (HighB * 256) ' Low Adress
        Status.Text = strtexte(68) & vbCrLf & Hex(EADR)  'write sollwerte Adress:        
        bolFlag = False
        TelWert(0) = SlaveAdress ' Immer 2 Bytes muessen uebermittelt werden
        TelWert(1) = &H37   ' Write Group?                 
        TelWert(3) = 4
        TelWert(4) = HighB
        TelWert(5) = LowB

        ' byte1 and byte2 must be set before the call; they are sent as the two value bytes.
        TelWert(6) = byte1
        TelWert(7) = byte2

        TelIni()

    End Sub

    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        Dim LoGrü As New OrdnerSollwerte()
        TitelText = strtexte(65)
        LoGrü.ShowDialog()

        If bolFlag = True Then      'öffnen File + ändern Pfad
            ' DateiText holds indices 0 to 50, so ParaWin.cfg may have at most 51 lines.
            Dim DateiText(50), StrEing As String  'Max. 50 Zeilen
            Dim ZeilenNr, ZeilenNr2 As Short
            Dim Datei As String

            Datei = KonPfad & "/ParaWin.cfg"
            Try
                FileOpen(1, Datei, OpenMode.Input)    '1 zum Lesen öffnen
            Catch
                MsgBox("Can't open file " & Datei, MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End Try

            ZeilenNr = 0
            ' The match is exact and case-sensitive. If "start:" is the last line, EOF is already
            ' True and the label is reported as missing.
            Do
                StrEing = LineInput(1)      'Lesen File bis "Start:" erkannt
                DateiText(ZeilenNr) = StrEing
                ZeilenNr += 1
            Loop Until EOF(1) Or StrEing = "start:"

            If EOF(1) Then            'wenn "Start:" nicht gefunden oder Datei Ende
                MsgBox("Label 'start:' missing in file" & Datei, MsgBoxStyle.Exclamation, "ParaWin")
                FileClose(1)
                Exit Sub
            End If
            ZeilenNr2 = ZeilenNr        'Start File für später merken
            Do
                StrEing = LineInput(1)      'weiter lesen bis Datei Ende
                DateiText(ZeilenNr) = StrEing
                ZeilenNr += 1
            Loop Until EOF(1)
            FileClose(1)
            'beim Kopieren überschreibe Newdate und Pfad
            ZeilenNr -= 1  ' letzte Zeile
            ' After the decrement, ZeilenNr indexes the last line read. That line is replaced by
            ' the timestamp, and the write loop below runs from 0 to this index inclusive.
            DateiText(ZeilenNr) = CStr(System.DateTime.Now())  'neues Datum
            ' ZeilenNr2 is the first line after "start:", so the setpoint path goes into the
            ' fourth line after the label.
            DateiText(ZeilenNr2 + 3) = Sollwertpfad 'Sollwertpfad

            ZeilenNr2 = 0   'Zum einlesen von DateiText(0) bis letzte Zeile
            Try
                ' Output mode truncates the file, and the whole file is written back from
                ' DateiText.
                FileOpen(1, Datei, OpenMode.Output)    '1er File öffnen um zu schreiben
                Do Until ZeilenNr2 > ZeilenNr
                    PrintLine(1, DateiText(ZeilenNr2))   'Daten von DateiText(0) in File schreiben
                    ZeilenNr2 += 1
                Loop
            Catch
                MsgBox("Can't open or write to file " & Datei, MsgBoxStyle.Exclamation, "ParaWin")
                FileClose(1)
                Exit Sub
            End Try
            FileClose(1)

        End If


    End Sub

    Sub AnschlussDrucken()
        Dim i, NrSeite As Integer
        Dim B As Boolean

        ' Both timers are stopped so no polling or timeout tick runs while the dialogs below are
        ' open.
        IntDatenholen.Enabled = False
        TimeOut.Enabled = False '10juni04 neu

        If Not (Paramgeladen) Then
            MsgBox(strtexte(40), MsgBoxStyle.Exclamation, "ParaWin")
            Exit Sub
        End If

        Dim COrd As New Form12()   'Oeffent Ordner Einstellungen
        TitelText = strtexte(48)
        COrd.ShowDialog()

        If bolFlag = False Then Exit Sub

        B = False

        ' B is True only if the .ANS file opened on channel 2. All file output below depends on B.
        If ParListe Then
            Dim sfd As New SaveFileDialog()

            sfd.InitialDirectory = Sollwertpfad
            sfd.RestoreDirectory = True

            sfd.FileName = TitelText
            sfd.Filter = "Parameterliste (*.ANS)|*.ANS"

            If sfd.ShowDialog() <> DialogResult.OK Then sfd.FileName = ""
            If sfd.FileName <> "" Then
                Try
                    FileOpen(2, sfd.FileName, OpenMode.Output)    '2 zum Datei anlegen
                    B = True
                Catch s As Exception
                    B = False   'wenn nicht zur Verfügung steht.
                End Try
            End If

        End If

        'Schon mal UeberschriftenZeile für Datei merken
        Dim MText, FText As String
        Dim SLen, FullPageSize, BlankLines As Integer
        Dim SpixLen As Integer
        Dim SMeldung As String
        FullPageSize = 58
        ' SpixLen is the line width used for right-aligning the F-Number block and centring the
        ' page number.
        SpixLen = 77 '----> 75 Zeichen + cr + linefeed
        NrSeite = 1 'Seitenzähler zurücksetzen

        TestIdent() 'Neuem Ident evt. merken UnitText
        MText = strtexte(48) & TitelText
        SLen = Len(MText)
        Dim STFN As String = "F-Number " & strFertigungsNummer & _
                             "   F-Date " & strFertigungsDatum
        Dim FNL As Integer = (Len(STFN))
        ' The padding pushes the F-Number block to end at column 77. For example, a 30-character
        ' title with a 35-character STFN gets 12 spaces. If both together are 77 or longer, no
        ' padding is added.
        Dim Abstand As Integer = SpixLen - SLen - FNL
        If Abstand > 0 Then MText = MText & Space(Abstand)
        MText = MText & STFN & vbCrLf

        MText = MText & strType(0) & _
        "     PrgVersion " & strProgrammtype & "/" & strProgrammVersion & _
        "    PrgDate " & strProgrammDatum
        If Ident = True Then   'nur bei neuem Ident
            MText = MText & "     Ident " & IdentUnit
        End If

        SMeldung = MText & vbCrLf & "-----------------------------------------------------------------------------" & vbCrLf
        MText = SMeldung
        ' The header takes three lines: title, type/version, and the dash line. Each page break
        ' below restarts the count at 3 and repeats SMeldung.
        BlankLines = 3
        If B Then
            Try
                FText = strtexte(48) & TitelText
                SLen = Len(FText)
                STFN = "F-Number " & strFertigungsNummer & _
                        "   F-Date " & strFertigungsDatum
                FNL = (Len(STFN))
                Abstand = SpixLen - SLen - FNL
                If Abstand > 0 Then FText = FText & Space(Abstand)
                FText = FText & STFN
                PrintLine(2, FText)
                FText = strType(0) & _
                "     PrgVersion " & strProgrammtype & "/" & strProgrammVersion & _
                "    PrgDate " & strProgrammDatum
                If Ident = True Then   'nur bei neuem Ident
                    FText = FText & "     Ident " & IdentUnit
                End If
                PrintLine(2, FText)
                PrintLine(2, "-----------------------------------------------------------------------------")
            Catch s As Exception

            End Try
        End If


        TexteHolen()

        i = 1
        ' Do...Loop Until runs at least once, so Anschluss(1) is always added.
        Do
            MText = MText & Anschluss(i) & vbCrLf   'Anschlusstext dazu

            Try
                If B Then
                    PrintLine(2, Anschluss(i))  ' im file ablegen
                End If
            Catch s As Exception

            End Try
            BlankLines += 1
            i += 1
            ' A page holds 58 lines including the header, so 55 body lines per page.
            If BlankLines = FullPageSize Then
                'neue Seite
                MText = MText & vbCrLf
                SLen = Len("Seite " & NrSeite)
                ' The division is rounded by banker's rounding on assignment to Integer. "Seite 1"
                ' gives 70 / 2 = 35, and "Seite 10" gives 69 / 2 = 34.5, which becomes 34.
                Abstand = (SpixLen - SLen) / 2
                MText = MText & Space(Abstand) & "Seite " & NrSeite & vbCrLf
                NrSeite += 1
                BlankLines = 3
                MText = MText & SMeldung
            End If
        Loop Until i >= PrintZahl
        If ParamAusDatei Then
            MText = MText & vbCrLf    'neue Zeilen
            BlankLines = BlankLines + 1 'nur Lesearme Print
            MText = MText & vbCrLf
            BlankLines = BlankLines + 1
            MText = MText & "      " & strtexte(61) & SpeicherDatum
            MText = MText & vbCrLf   'letzte zeile
            BlankLines = BlankLines + 1 'nur Lesearme Print
        End If
        If BlankLines < FullPageSize - 1 Then
            Do
                MText = MText & vbCrLf    'neue Zeilen
                BlankLines = BlankLines + 1
            Loop Until BlankLines >= FullPageSize - 2
        End If
        MText = MText & "      " & Zeile1
        MText = MText & vbCrLf
        BlankLines = BlankLines + 1 'nur Lesearme Print
        MText = MText & "      " & Zeile2 & " " & CStr(System.DateTime.Now())
        MText = MText & vbCrLf
        BlankLines = BlankLines + 1 'nur Lesearme Print
        'für Seite
        MText = MText & vbCrLf
        SLen = Len("Seite " & NrSeite)
        Abstand = (SpixLen - SLen) / 2
        MText = MText & Space(Abstand) & "Seite " & NrSeite
        ' The .ANS file gets the header only once, with no page breaks or page numbers.
        If B Then
            Try
                PrintLine(2, "")
                PrintLine(2, "-----------------------------------------------------------------------------")
                PrintLine(2, "")
                FText = "      " & Zeile1
                PrintLine(2, FText)
                FText = "      " & Zeile2 & " " & CStr(System.DateTime.Now())
                PrintLine(2, FText)
            Catch s As Exception
            End Try

        End If

        Try
            If B = True Then FileClose(2)
        Catch s As Exception
        End Try
        ' The parameter list goes only to the file; the printed text is discarded.
        If ParListe Then Exit Sub

        ' Errors will return exceptions.
        Try
            '  Assign PrintPageSettings to the PrintDocument object so the 
            '  PrintDocument object uses the PrintPageSettings.
            PrintDocument1.DefaultPageSettings = PrintPageSettings

            StringToPrint = MText
            '  Set the Document property to the PrintDocument for 
            '  which the PrintPage Event has been handled. To display the
            '  dialog, either this property or the PrinterSettings property 
            '  must be set 
            PrintDialog1.Document = PrintDocument1

            Dim result As DialogResult = PrintDialog1.ShowDialog()

            '  If the result is OK then print the document already contained
            '  in the PrintDocument object.
            If (result = DialogResult.OK) Then
                PrintDocument1.Print()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub TexteHolen()    'holen aus einem ascii file die PrintZeichen
        Dim i, idxpos As Integer
        Dim DName, S As String

        Dateityp = Dateityp.ToUpper

        If ParamAusDatei Then
            If Dateityp.IndexOf(".STW") <> -1 Then
                'nur für STW
                For i = 0 To 15
                    Kennbytes(i) = 0
                Next
                idxpos = 256 'Start Idx für Sollwerte 
                For i = 16 To 31
                    Kennbytes(i) = bytSollwert(idxpos)
                    idxpos += 1
                Next
                ParamToUnit = False     '---Paramkennung holen; nur Paramfile
                ' Hex30Kennung runs only if the identification has not been fetched yet. If it is
                ' still missing afterwards, no terminal text is loaded.
                If Hex30Geholt = False Then Hex30Kennung()    'Pruefe spezifisch Windows for Slave
                If Hex30Geholt = False Then
                    MsgBox(strtexte(52), MsgBoxStyle.Exclamation, "ParaWin") ' SD Security: No Gen File found !
                    GoTo Fehler
                End If

                DName = KonPfad & "/A70-" & strProgrammtype & DateiKennung & ".KPA"

            Else
                'nur für A70
                idxpos = 256    'Start Idx für Sollwerte
                For i = 0 To 31
                    Kennbytes(i) = bytSollwert(idxpos)
                    idxpos += 1
                Next
                ParamToUnit = False         '---Paramkennung holen; nur Paramfile
                If Hex30Geholt = False Then Hex30Kennung()
                If Hex30Geholt = False Then
                    MsgBox(strtexte(52), MsgBoxStyle.Exclamation, "ParaWin") ' SD Security: No Gen File found !
                    GoTo Fehler
                End If
                DName = KonPfad & "\" & strProgrammtype & DateiKennung & ".KPA"
            End If
        End If
        If ParamAusGerät Then
            If Dateityp.IndexOf(".STW") <> -1 Then
                'nur für STW
                DName = KonPfad & "/A70-" & strProgrammtype & DateiKennung & ".KPA"
            Else
                'nur für A70
                DName = KonPfad & "\" & strProgrammtype & DateiKennung & ".KPA"
            End If
        End If
        KapFile = DName
        Try
            FileOpen(1, DName, OpenMode.Input)    '1 zum Lesen öffnen
        Catch
            MsgBox("Error M3 " & strProgrammtype, MsgBoxStyle.Exclamation, "ParaWin")
            GoTo Fehler
        End Try
        Dim ZeilenNr As Short = 0
        Dim ZeilenNr2 As Short = 0


        Do  'Lesen File bis "PrintStart:" erkannt
            S = LineInput(1)
        Loop Until EOF(1) Or S = "PrintStart:"
        If EOF(1) Then
            MsgBox("Label 'PrintStart:' missing in file " & strProgrammtype, MsgBoxStyle.Exclamation, "ParaWin")
            FileClose(1)
            GoTo Fehler
        End If

        i = 1
        ZeilenNr2 = 1
        Do
            S = LineInput(1)      'Lesen File bis "PrintEnd:" erkannt    
            ' A bare "PrintEnd" leaves without storing the line. "PrintEnd:" is stored, then
            ' dropped by the decrement below. Either way, PrintZahl ends one above the last body
            ' line.
            If S = "PrintEnd" Then
                GoTo Ende
            End If
            ' "&&" is removed, and RelDruck text is appended at the end of the line, not at the
            ' marker. For example, "X1&& Pump" becomes "X1 Pump" followed by RelDruck(1). RelDruck
            ' is used in order from index 1, one entry per marked line.
            idxpos = S.IndexOf("&&")
            If idxpos <> -1 Then
                S = S.Remove(idxpos, 2)
                S = S + RelDruck(ZeilenNr2)
                ZeilenNr2 += 1
            End If

            Anschluss(i) = S
            i += 1
        Loop Until EOF(1) Or S = "PrintEnd:"
        i -= 1
        GoTo Ende
Fehler:
        ' Without the text, AnschlussDrucken gets one empty line and no stale one.
        i = 1
        Anschluss(1) = ""
Ende:
        FileClose(1)
        ' AnschlussDrucken prints Anschluss(1) up to Anschluss(PrintZahl - 1).
        PrintZahl = i

    End Sub

    Private Sub MenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
        Dim OeffPW As Passwort

        TestIdent()
        ' Factory settings are restored only after TestIdent succeeds, either directly or after
        ' the password dialog.
        If Ident = False Then
            OeffPW = New Passwort()
            TitelText = strtexte(43)
            OeffPW.ShowDialog()

            TestIdent() 'Neuem Ident evt. merken UnitText
            If Ident = False Then
                MsgBox(strtexte(45), MsgBoxStyle.Exclamation, "ParaWin")
                NeuenSollwertAnzeigen()     'Sichtbar werden
                Exit Sub
            End If
        End If

        ' The analog view is closed before WerksEinstellung starts.
        CloseAnalog()
        WerksEinstellung()
    End Sub

    Public Sub TelIni()
        Try
            DatenFehler = 0

            If Modem = False Then
                AxSCom2.CommPort = PortNummer
            Else
                AxSCom2.CommPort = PortModem
            End If
            AxSCom2.Settings = Baud & ",N,8,1"
            AxSCom2.PortOpen = True    ' Open port
            DVStep = 0
            ' Input is handled as a byte array below. With RThreshold 1, OnComm is raised for each
            ' received character.
            AxSCom2.InputMode = 1
            AxSCom2.RThreshold = 1
            AxSCom2.SThreshold = 0
            AxSCom2.InputLen = 0
            TimeOut.Interval = 1000

            'löscht Puffer       !!!!!!  Nicht mehr mit Telegramm schreiben !
            AxSCom2.InputLen = AxSCom2.InBufferCount
            o = AxSCom2.Input
            buffer = o


            'nur für Windows Slave
            If ProtNummer = 3 Then
                ' Protocol 3 replaces whatever slave address the caller put into TelWert(0).
                TelWert(0) = 112
            End If

            TelSenden()
        Catch
            MsgBox("ComPort failure")

            ' A port failure is reported as DatenFehler 4 through the normal end routine.
            DatenFehler = 4
            DatenVKEnde()
        End Try
    End Sub

    Public Sub TelSenden()
        TimeOut.Enabled = False     'sicherheitshalber
        IntDatenholen.Enabled = False
        DatenHolenAktiv = True  'Senden und Empfangen Aktiv
        TelegrammNeu = ""
        NeuesZ = False   'noch kein neues Zeichen empfangen

        ' Sending happens in two steps. Step 0 sends only TelWert(0) and waits for its echo in
        ' AxScom2_OnComm. Step 1 sends TelWert(1) up to TelWert(TelWert(2) - 1), then the
        ' checksum.
        If DVStep = 0 Then  'Header
            AxSCom2.Output = TelWert(0)
            CheckSumme = TelWert(0)
            DVStep = 1

        ElseIf DVStep = 1 Then  'alles was an Pflicht dazugehört
            Dim i, ZS As Integer
            i = 1                'bei 0 war slaveaddress
            ZS = TelWert(2)
            ' The loop runs at least once, so TelWert(1) is always sent even when TelWert(2) is 1
            ' or less.
            Do
                AxSCom2.Output = TelWert(i)
                CheckSumme += TelWert(i)
                ' The checksum is the byte sum modulo 256. For example, a running sum of 250 plus
                ' 10 gives 260, which is stored as 4.
                If CheckSumme > 255 Then
                    CheckSumme -= 256
                End If
                i += 1
            Loop Until i >= ZS

            AxSCom2.Output = CheckSumme     ' CheckSumme senden 
            DVStep = 2
            ' Step 2 waits for the reply. Zist and CheckSumme are reset here so the reply is
            ' counted and summed from scratch.
            Zist = 0
            CheckSumme = 0

        End If

        TimeOut.Enabled = True      'neu am 10.6.99
    End Sub

    Public Sub AxScom2_OnComm(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxSCom2.OnComm
        Select Case (AxSCom2.CommEvent)
            ' Handle each event or error by placing
            ' code below each case statement 

            Case 0 ' SD no error
                AxSCom2.PortOpen = False
                Rücksprung()

            Case MSCommLib.OnCommConstants.comEvReceive ' SD received RThreshold # of chars. 
                If DVStep = 1 Then  'bisher die senden haben, es ist die SlaveAdresse
                    Dim bu As Byte
                    o = AxSCom2.Input
                    buffer = o

                    ' After the header is sent, the first byte received must equal the address
                    ' just sent. Any other byte ends the exchange with DatenFehler 1.
                    bu = buffer(0)
                    If bu <> TelWert(0) Then
                        DatenFehler = 1
                        DatenVKEnde()
                        Exit Sub
                    End If

                    NeuesZ = True

                    TelSenden()

                ElseIf DVStep = 2 Then  'es muss die Funkcode sein
                    NeuesZ = True
                    o = AxSCom2.Input
                    buffer = o
                    ' In step 2, the first reply byte is stored, echoed back to the device and
                    ' starts a new checksum. Zist = 1 means the next byte lands in TelWert(1).
                    TelWert(0) = buffer(0)
                    TelegrammNeu = TelegrammNeu & Str(TelWert(0))

                    'Checksumme bilden
                    AxSCom2.Output = TelWert(0)
                    CheckSumme = TelWert(0)
                    Zist = 1
                    DVStep = 3     'es muss die Funkcode sein
                    TelWert(2) = 6 ' Vorbelegen Kommando lesen
                ElseIf DVStep = 3 Then 'die Telegrammposition dargestellt
                    If HS = False Then
                        NeuesZ = True
                        ' Without HS, all bytes in the input buffer are taken at once and nothing
                        ' is echoed.
                        TelOhne()
                    Else
                        o = AxSCom2.Input
                        buffer = o
                        ' When Zist reaches 2, the received byte overwrites the preset TelWert(2).
                        ' From then on the reply itself sets the index at which reception ends.
                        TelWert(Zist) = buffer(0)

                        ' Every byte below index TelWert(2) is echoed and added to the checksum.
                        ' The byte at that index ends the telegram without an echo and without
                        ' being summed.
                        If Zist < TelWert(2) Then
                            NeuesZ = True
                            AxSCom2.Output = TelWert(Zist)
                            TelegrammNeu = TelegrammNeu & Str(TelWert(Zist))
                            CheckSumme += TelWert(Zist)
                            If CheckSumme > 255 Then
                                CheckSumme -= 256
                            End If
                            Zist += 1   'Empfänggrszähler erhöhen
                        ElseIf Zist >= TelWert(2) Then
                            DatenVKEnde()

                        End If
                    End If
                End If
        End Select ' End Select Timer CommEvent

    End Sub

    Sub TelOhne()   'Das Telegramm wird ohne Headerpruefung gelesen
        Dim k As Integer

        AxSCom2.InputLen = AxSCom2.InBufferCount
        o = AxSCom2.Input
        buffer = o
        For k = buffer.GetLowerBound(0) To buffer.GetUpperBound(0)
            TelWert(Zist) = buffer(k)
            TelegrammNeu = TelegrammNeu & Str(TelWert(Zist))
            ' The byte at index TelWert(2) is stored and ends the telegram. Any later bytes from
            ' the same buffer read are dropped.
            If Zist = TelWert(2) Then
                DatenVKEnde()
                Exit For
            End If

            CheckSumme += TelWert(Zist)
            If CheckSumme > 255 Then
                CheckSumme -= 256
            End If
            Zist += 1   'Empfänggrszähler erhöhen
        Next k
    End Sub

    ''' <summary>
    ''' Same per-byte rule as the HS branch of AxScom2_OnComm: echo and sum each byte until Zist
    ''' reaches TelWert(2).
    ''' </summary>
    Sub TelMit()    'Das Telegramm wird mit Headerpruefung gelesen
        o = AxSCom2.Input
        buffer = o
        TelWert(Zist) = buffer(0)
        TelegrammNeu = TelegrammNeu & Str(TelWert(Zist))
        'Checksumme bilden
        If Zist < TelWert(2) Then     'bis Prüfsumme holen
            AxSCom2.Output = TelWert(Zist)
            CheckSumme += TelWert(Zist)
            If CheckSumme > 255 Then
                CheckSumme -= 256
            End If
            Zist += 1   'Empfänggrszähler erhöhen
        ElseIf Zist >= TelWert(2) Then
            DatenVKEnde()

        End If
    End Sub

    Public Sub TimeOut_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeOut.Tick
        TimeOut.Enabled = False

        ' NeuesZ is set by every received byte and cleared at Ende. The exchange therefore fails
        ' only if a whole interval (1000 ms from TelIni) passes with no byte.
        If NeuesZ = False Then
            IntDatenholen.Enabled = False
            Status.Visible = False
            AxSCom2.PortOpen = False   'Port schliessen
            DatenHolenAktiv = False
            DatenFehler = 5
            If Task <> "" Then
                MsgBox(strtexte(41), MsgBoxStyle.Exclamation, "ParaWin")
            End If

            ' These Task values only close the analog view.
            If Task = "IstAna" Or Task = "IstEin" Or Task = "IstSpw" Or Task = "IstRel" Or Task = "IstwerteHolen" Or Task = "IstSon" Then
                CloseAnalog()
                GoTo Ende
            ElseIf Task = "IstwerteHolen" Then
                IstWerteGeholt = False
                IstwerteZeigen()
                GoTo Ende
            ElseIf Task = "SW2" Then    '--->Sollwertfile löschen
                SollwerteUmladen()
                GoTo Ende
            ElseIf Task = "FNummer" Then
                Hex30Decodieren()   '---->jetzt muss decodiert werden
                GoTo Ende
            ElseIf Task = "SW1" Then    '---Paramkennung holen; nur Paramfile
                Hex30Decodieren()   '---->jetzt muss decodiert werden
                GoTo Ende
            ElseIf Task = "IstAna" Then     'Bereitstellung Auswertung Analog(Rel+Ana(Son+Ws)+Spw(FL+Mek))
                Hex30FürAnalog()

                GoTo Ende
            ElseIf Task = "IstEin" Then     'Bereitstellung Auswertung Eingänge
                Hex30FürAnalog()

                GoTo Ende
            ElseIf Task = "IstSpw" Then     'Bereitstellung Auswertung Spannungen
                Hex30FürAnalog()

                GoTo Ende
            ElseIf Task = "IstRel" Then     'Bereitstellung Auswertung Relais
                Hex30FürAnalog()

                GoTo Ende
            ElseIf Task = "IstSon" Then     'Bereitstellung Auswertung Temperaturen
                Hex30FürAnalog()

                GoTo Ende
            ElseIf Task = "ParamZumGerät" Then
                ParamZumGerät()
                GoTo Ende
            ElseIf Task = "SollwerteZumGerät" Then
                ParamZumGerätStart()
                GoTo Ende
            End If
        End If
        ' A byte arrived within the interval, so the timer is re-armed to wait for the next one.
        TimeOut.Enabled = True      'neu am 10.6.99
Ende:
        NeuesZ = False
    End Sub

End Class
