' Form1 menu handlers that enable menu items from the unit's feature flags, let the user pick
' voltage factors, and write the COM port and language choices into ParaWin.cfg. They also drive
' the transfer of a loaded setpoint set to the unit. MenuItem23_Click sets Task to
' "SollwerteZumGerät" and calls Hex30Holen. ParamZumGerätStart checks the file and unit type,
' version and password, stops live values, loads the first byte pair and calls SollwerteSenden.
' Each ParamZumGerät call then checks DatenFehler, applies the type-specific address skips, loads
' the next pair and sends it, until Adresse reaches the end address. The handlers share state
' through Task/TaskAlt, bolFlag (set by the modal dialogs), Adresse, byte1/byte2 and the TelWert
' telegram buffer.
Partial Public Class Form1

#Region " Istwerte "

    ''' <summary>
    ''' Stops the live-value display: it refreshes menus through Menu33/Menu34, clears
    ''' DatenHolenAktiv, hides the window and progress bar, stops the IntDatenholen timer and resets
    ''' TelegrammAlt and IstWerteOn. ParamZumGerätStart repeats the same steps inline, except
    ''' Menu33/Menu34 and DatenHolenAktiv.
    ''' </summary>
    Private Sub CloseAnalog()
        'Geräteparameter ausgeblendet
        Menu33()
        Menu34()
        'keine Weiterverarbeitung der Daten
        DatenHolenAktiv = False
        'Analogwerte nicht anzeigen
        Me.IstwertFenster.Visible = False
        ' Both Task and TaskAlt are cleared, so no pending or saved task survives the shutdown.
        Task = "" : TaskAlt = ""
        'Istwerte aufrufen sperren
        Me.IntDatenholen.Enabled = False
        Me.ProgressBar2.Visible = False
        'Telegramm zurück setzen
        TelegrammAlt = ""
        IstWerteOn = False
    End Sub

    ''' <summary>
    ''' The timer acts as a one-shot: it disables itself first and only runs again if other code
    ''' re-enables it.
    ''' </summary>
    Private Sub IntDatenholen_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IntDatenholen.Tick
        IntDatenholen.Enabled = False
        ' A matching AnaWechsel value rebuilds that view instead of polling and returns at once.
        ' An empty value, or one not listed here, falls through to IstwerteHolen.
        If AnaWechsel <> "" Then
            If AnaWechsel = "IstAna" Then : IstAnaNeu() : Exit Sub : End If
            If AnaWechsel = "IstEin" Then : IstEinNeu() : Exit Sub : End If
            If AnaWechsel = "IstSon" Then : IstSonNeu() : Exit Sub : End If
            If AnaWechsel = "IstSpw" Then : IstSpwNeu() : Exit Sub : End If
            If AnaWechsel = "IstRel" Then : IstRelNeu() : Exit Sub : End If
        End If
        IstwerteHolen()
    End Sub

#End Region

#Region " Menuepunkte freischalten "

    ''' <summary>
    ''' Each feature flag maps straight onto one menu item's Enabled property. Items 32, 27 and 29
    ''' also need ParamAusGerät, and items 27 and 29 are hidden as well as disabled when their
    ''' condition fails.
    ''' </summary>
    Public Sub MenüFrei()
        If NetzEna = True Then Me.MenuItem9.Enabled = True Else Me.MenuItem9.Enabled = False
        If GenEna = True Then Me.MenuItem10.Enabled = True Else Me.MenuItem10.Enabled = False
        If AnaEna = True Then Me.MenuItem15.Enabled = True Else Me.MenuItem15.Enabled = False
        If EinEna = True Then Me.MenuItem17.Enabled = True Else Me.MenuItem17.Enabled = False
        If RelEna = True Then Me.MenuItem18.Enabled = True Else Me.MenuItem18.Enabled = False
        If SpwEna = True Then Me.MenuItem20.Enabled = True Else Me.MenuItem20.Enabled = False
        If SonEna = True Then Me.MenuItem25.Enabled = True Else Me.MenuItem25.Enabled = False

        'Setzen und Lesen Uhrsollwert
        If UhrEna = True And ParamAusGerät = True Then Me.MenuItem32.Enabled = True Else Me.MenuItem32.Enabled = False

        'Werkseinstellung  W
        If Werk = True And ParamAusGerät = True Then
            Me.MenuItem27.Enabled = True
            Me.MenuItem27.Visible = True
        Else
            Me.MenuItem27.Enabled = False
            Me.MenuItem27.Visible = False
        End If

        'Abgleichparameter  A
        If Abgl = True And ParamAusGerät = True And (IdentUser = Customer Or IdentUser = Factory) Then
            Me.MenuItem29.Enabled = True
            Me.MenuItem29.Visible = True
        Else
            Me.MenuItem29.Enabled = False
            Me.MenuItem29.Visible = False
        End If

        ' This block runs last, so it overrides the flags above: with parameters from a file, the
        ' live-value items and item 29 are off whatever the flags say. MenuItem19 is only ever set
        ' False in this method.
        If ParamAusDatei = True Then
            Me.MenuItem15.Enabled = False
            Me.MenuItem17.Enabled = False
            Me.MenuItem18.Enabled = False
            Me.MenuItem19.Enabled = False
            Me.MenuItem20.Enabled = False
            Me.MenuItem25.Enabled = False
            Me.MenuItem29.Enabled = False
            Me.MenuItem29.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The Passwort dialog reports success through bolFlag. Only on success are identity and menus
    ''' recomputed, with MenüFrei last so it sees the outcome of TestIdent, Menu33 and Menu34.
    ''' </summary>
    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        TitelText = strtexte(43)
        Dim Pass As New Passwort
        Pass.ShowDialog()
        If bolFlag = True Then
            TestIdent()
            Menu33()
            Menu34()
            MenüFrei()
        End If
    End Sub

#End Region

#Region "Menuauswahl Ist- und Sollwerte"

    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
        CloseAnalog()
    End Sub

    ''' <summary>
    ''' Fills Liste with the seven option texts strtexte(3..9) after blanking slots 0..10. It then
    ''' builds sinSWmax as a bit mask marking the currently active factor: bit k is set when
    ''' SpgFaktorN equals NFakt(k+1). For example, SpgFaktorN = NFakt3 gives sinSWmax = 4.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        Dim i As Integer
        For i = 0 To 10
            Liste(i) = ""
        Next
        For i = 0 To 6                                      'Spannung max. bestimmen
            Liste(i) = strtexte(3 + i)
        Next
        SWText = ""
        TitelText = strtexte(19)
        SpgFaktorNalt = SpgFaktorN
        ' bolFlag is cleared before the dialog, so only a dialog that sets it counts as confirmed.
        bolFlag = False

        sinSWmax = 0                       'anzuzeigende Sollwerte
        If SpgFaktorN = NFakt1 Then sinSWmax = sinSWmax Or 1
        If SpgFaktorN = NFakt2 Then sinSWmax = sinSWmax Or 2
        If SpgFaktorN = NFakt3 Then sinSWmax = sinSWmax Or 4
        If SpgFaktorN = NFakt4 Then sinSWmax = sinSWmax Or 8
        If SpgFaktorN = NFakt5 Then sinSWmax = sinSWmax Or 16
        If SpgFaktorN = NFakt6 Then sinSWmax = sinSWmax Or 32
        If SpgFaktorN = NFakt7 Then sinSWmax = sinSWmax Or 64

        Dim Wahl As New Auswahl
        Wahl.ShowDialog()
        ' The dialog's choice comes back as a single power of two. Any other value, such as 0,
        ' leaves SpgFaktorN unchanged.
        Select Case sinNeuesSoll          'neuer sollwert
            Case 1
                SpgFaktorN = NFakt1
            Case 2
                SpgFaktorN = NFakt2
            Case 4
                SpgFaktorN = NFakt3
            Case 8
                SpgFaktorN = NFakt4
            Case 16
                SpgFaktorN = NFakt5
            Case 32
                SpgFaktorN = NFakt6
            Case 64
                SpgFaktorN = NFakt7
        End Select
        ' Redraws only if the dialog was confirmed, parameters are loaded, the factor really
        ' changed and the parameter window is showing. SpgFaktorNalt is then synced, so the next
        ' comparison starts fresh.
        If bolFlag = True And Paramgeladen = True Then
            If SpgFaktorNalt <> SpgFaktorN And Me.ParameterFenster.Visible = True Then ParameterAnzeigen()
        End If
        SpgFaktorNalt = SpgFaktorN
    End Sub

    ''' <summary>
    ''' Same flow as MenuItem9_Click, but for SpgFaktorG with GFakt1..GFakt7, option texts
    ''' strtexte(11..17) and title strtexte(20). For example, choosing 16 sets SpgFaktorG = GFakt5.
    ''' </summary>
    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        Dim i As Integer
        For i = 0 To 10
            Liste(i) = ""
        Next
        For i = 0 To 6                                      'Spannung max. bestimmen
            Liste(i) = strtexte(11 + i)
        Next
        SWText = ""
        TitelText = strtexte(20)
        SpgFaktorGalt = SpgFaktorG
        bolFlag = False
        sinSWmax = 0                       'anzuzeigende Sollwerte
        If SpgFaktorG = GFakt1 Then sinSWmax = sinSWmax Or 1
        If SpgFaktorG = GFakt2 Then sinSWmax = sinSWmax Or 2
        If SpgFaktorG = GFakt3 Then sinSWmax = sinSWmax Or 4
        If SpgFaktorG = GFakt4 Then sinSWmax = sinSWmax Or 8
        If SpgFaktorG = GFakt5 Then sinSWmax = sinSWmax Or 16
        If SpgFaktorG = GFakt6 Then sinSWmax = sinSWmax Or 32
        If SpgFaktorG = GFakt7 Then sinSWmax = sinSWmax Or 64

        Dim Wahl As New Auswahl
        Wahl.ShowDialog()
        Select Case sinNeuesSoll 'neuer Sollwert
            Case 1
                SpgFaktorG = GFakt1
            Case 2
                SpgFaktorG = GFakt2
            Case 4
                SpgFaktorG = GFakt3
            Case 8
                SpgFaktorG = GFakt4
            Case 16
                SpgFaktorG = GFakt5
            Case 32
                SpgFaktorG = GFakt6
            Case 64
                SpgFaktorG = GFakt7
        End Select
        If bolFlag = True And Paramgeladen = True Then
            If SpgFaktorGalt <> SpgFaktorG And Me.ParameterFenster.Visible = True Then ParameterAnzeigen()
        End If
        SpgFaktorGalt = SpgFaktorG
    End Sub

    ''' <summary>
    ''' DatenHolenAktiv guards against re-entry while a read is starting and is cleared on both
    ''' branches at the end.
    ''' </summary>
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        If DatenHolenAktiv Then Exit Sub
        DatenHolenAktiv = True
        ' With parameters from a file, the identification is decoded with ParamToUnit False,
        ' checked, and shown in Form4 without talking to the unit.
        If ParamAusDatei Then
            ParamToUnit = False
            Hex30Kennung()
            TestIdent()
            Dim Frm As New Form4
            Frm.ShowDialog()
        Else
            Hex30Geholt = False
            ' The running task is kept in TaskAlt only while live values are on; otherwise TaskAlt
            ' is emptied. Versuch = 1 restarts the attempt count before Hex30Holen requests the
            ' identification.
            If (IstWerteOn = True) Then TaskAlt = Task Else TaskAlt = ""
            Task = "FNummer"
            Versuch = 1
            Hex30Holen()
        End If
        DatenHolenAktiv = False
    End Sub

#End Region

#Region " ParameterSende-Balken "

    ''' <summary>
    ''' Advances the progress bar by one step per tick on a fixed 0..10 scale. The count is clamped
    ''' because setting Value above Maximum throws; for example, Bar2Ist = 11 shows 10. Bar2Ist is
    ''' not reset here.
    ''' </summary>
    Private Sub ProgBarAnalog_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgBarAnalog.Tick
        Bar2Ist += 1
        Me.ProgressBar2.Minimum = 0
        Me.ProgressBar2.Maximum = 10
        If Bar2Ist <= Me.ProgressBar2.Maximum Then
            Me.ProgressBar2.Value = Bar2Ist
        Else
            Me.ProgressBar2.Value = Me.ProgressBar2.Maximum
        End If
    End Sub

#End Region

#Region " PortWahl "

    ''' <summary>
    ''' Both timers are stopped before the modal Form10 dialog, and neither is re-enabled in this
    ''' method. Form10 reports acceptance through bolFlag and the chosen number through PortNummer.
    ''' </summary>
    Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem22.Click

        IntDatenholen.Enabled = False
        TimeOut.Enabled = False

        '*******************************************************
        'neuen Port suchen und übernehmen
        Dim Dialog As New Form10
        Dialog.ShowDialog()

        If bolFlag = True Then
            Dim Comm As String
            ' A PortNummer outside 1 to 30 leaves Comm as Nothing.
            Select Case PortNummer
                Case 1
                    Comm = "COM1"
                Case 2
                    Comm = "COM2"
                Case 3
                    Comm = "COM3"
                Case 4
                    Comm = "COM4"
                Case 5
                    Comm = "COM5"
                Case 6
                    Comm = "COM6"
                Case 7
                    Comm = "COM7"
                Case 8
                    Comm = "COM8"
                Case 9
                    Comm = "COM9"
                Case 10
                    Comm = "COM10"
                Case 11
                    Comm = "COM11"
                Case 12
                    Comm = "COM12"
                Case 13
                    Comm = "COM13"
                Case 14
                    Comm = "COM14"
                Case 15
                    Comm = "COM15"
                Case 16
                    Comm = "COM16"
                ' Numbers 17..30 produce the same "COM" & number form as the explicit cases above.
                Case 17 To 30
                    Comm = "COM" & PortNummer
            End Select

            Dim strText(50) As String
            Dim strDATEI As String

            ' ParaWin.cfg is rewritten in place. Lines up to and including "start:" are kept, the
            ' line just after it gets the port name, and the last line gets the current time.
            strDATEI = KonPfad & "/ParaWin.cfg"

            Dim strMessage As String
            Dim intCounter As Short                 'Zähler
            Dim intAnzahlTexte As Short             'Anzahl der Textzeilen

            ' File number 1 is used for both reading and writing. If the open fails, the user is
            ' told and nothing changes.
            Try
                FileOpen(1, strDATEI, OpenMode.Input)
            Catch
                MsgBox("Can't open file " & strDATEI, MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End Try

            intCounter = 0
            'Textdatei bis "start:" einlesen
            Do
                ' Reads header lines into strText until the "start:" marker line, which is stored
                ' too.
                strMessage = LineInput(1)
                strText(intCounter) = strMessage
                intCounter = intCounter + 1
            Loop Until EOF(1) Or strMessage = "start:"

            ' A file whose last line is "start:" also takes this branch, because EOF is already
            ' true there.
            If EOF(1) Then
                MsgBox("Label 'start:' missing in file " & strDATEI, MsgBoxStyle.Exclamation, "ParaWin")
                FileClose(1)
                Exit Sub
            End If

            'gewünschten Port neu einsetzen
            intAnzahlTexte = intCounter
            'Textdatei bis zum Ende einlesen
            Do Until EOF(1)
                strMessage = LineInput(1)
                strText(intCounter) = strMessage
                intCounter = intCounter + 1
            Loop
            FileClose(1)
            ' intCounter now indexes the last line read; that line is replaced by Date.Now. For
            ' example, with lines "a", "start:", "COM1", "x", "t", intAnzahlTexte is 2, the port
            ' goes to strText(2) and the time to strText(4).
            intCounter = intCounter - 1
            strText(intCounter) = Date.Now
            'gewünschten Port einsetzen
            strText(intAnzahlTexte) = Comm
            '****************************************************************
            'Datei neu schreiben
            intAnzahlTexte = 0
            ' Writes back every line from 0 through intCounter in order, so the line count stays
            ' as read.
            Try
                FileOpen(1, strDATEI, OpenMode.Output)
                While intAnzahlTexte <= intCounter
                    PrintLine(1, strText(intAnzahlTexte))
                    intAnzahlTexte = intAnzahlTexte + 1
                End While
            Catch
                MsgBox("Can't open or write to file " & strDATEI, MsgBoxStyle.Exclamation, "ParaWin")
                FileClose(1)
                Exit Sub
            End Try
            FileClose(1)

        End If

    End Sub

#End Region

#Region " Texte-Datei laden"

    ''' <summary>
    ''' Uses the same ParaWin.cfg read/rewrite as the port dialog, but stores Sprache four lines
    ''' past the line after "start:". With "start:" at index 1, that is strText(6). Texte and Entry
    ''' reload the texts only after a successful write; a write failure exits before them.
    ''' </summary>
    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Dim LanguageType As New SpracheWahl
        LanguageType.ShowDialog()                                                           'ParaWin.cfg editieren und neu laden
        If bolFlag = True Then
            Dim strText(50) As String
            Dim strDATEI As String
            strDATEI = KonPfad & "/ParaWin.cfg"
            Dim strMessage As String
            Dim intCounter As Short                                                         'Zähler
            Dim intAnzahlTexte As Short                                                     'Anzahl der Textzeilen
            Try
                FileOpen(1, strDATEI, OpenMode.Input)
            Catch
                MsgBox("Can't open file " & strDATEI, MsgBoxStyle.Exclamation, "ParaWin")
                Exit Sub
            End Try
            intCounter = 0
            'Textdatei bis "start:" einlesen
            Do
                strMessage = LineInput(1)
                strText(intCounter) = strMessage
                intCounter = intCounter + 1
            Loop Until EOF(1) Or strMessage = "start:"
            If EOF(1) Then
                MsgBox("Label 'start:' missing in file " & strDATEI, MsgBoxStyle.Exclamation, "ParaWin")
                FileClose(1)
                Exit Sub
            End If
            intAnzahlTexte = intCounter
            'Textdatei bis zum Ende einlesen
            Do Until EOF(1)
                strMessage = LineInput(1)
                strText(intCounter) = strMessage
                intCounter = intCounter + 1
            Loop
            FileClose(1)
            intCounter = intCounter - 1
            ' The last line is replaced by the current time, as in the port handler.
            strText(intCounter) = Date.Now
            'gewünschte Sprache einsetzen
            strText(intAnzahlTexte + 4) = Sprache
            '****************************************************************
            'Datei neu schreiben
            intAnzahlTexte = 0
            Try
                FileOpen(1, strDATEI, OpenMode.Output)
                While intAnzahlTexte <= intCounter
                    PrintLine(1, strText(intAnzahlTexte))
                    intAnzahlTexte = intAnzahlTexte + 1
                End While
            Catch
                MsgBox("Can't open or write to file " & strDATEI, MsgBoxStyle.Exclamation, "ParaWin")
                FileClose(1)
                Exit Sub
            End Try
            FileClose(1)
            '************************************************************
            'neue Texte einlesen
            Texte()
            'Grafiktexte
            Entry()
        End If
    End Sub

#End Region

#Region " Sollwerte SenderStart zum Gerät "

    ''' <summary>
    ''' Refuses to send without a loaded parameter set and shows strtexte(40) instead.
    ''' </summary>
    Public Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem23.Click
        'SollwerteSenden
        If Paramgeladen = False Then
            MsgBox(strtexte(40), MsgBoxStyle.Exclamation, "ParaWin")    'Parameter daten holen
            Exit Sub
        Else
            ' DateiTypParam keeps the file type of the loaded set. ParamZumGerätStart compares it
            ' with Dateityp after the unit's identification has been read again.
            DateiTypParam = Dateityp
            Task = "SollwerteZumGerät" : TaskAlt = ""
            Versuch = 1
            Hex30Holen()
        End If
    End Sub

    ''' <summary>
    ''' Version, type and date are saved before Hex30Kennung re-decodes the identification from the
    ''' unit. The checks below can then compare the old values with the unit's current ones.
    ''' </summary>
    Public Sub ParamZumGerätStart()
        Dim Programmtypalt As String
        Dim Programmversionalt As String
        Dim strProgrammdatumalt As String
        Dim intRFN As Integer
        Dim m As Integer

        If DatenFehler <> 0 Then Exit Sub

        'Version und Programtype des Gerätes
        Programmtypalt = strProgrammtype
        Programmversionalt = strProgrammVersion
        strProgrammdatumalt = strProgrammDatum

        'Kennbytes vom Gerät, zurück drücken
        intRFN = 0
        ' Copies 31 identification bytes, TelWert(4..34), into Kennbytes(0..30).
        For m = 1 To 31
            Kennbytes(intRFN) = TelWert(4 + intRFN)
            intRFN += 1
        Next
        ' ParamToUnit is True only during this Hex30Kennung call and reset right after.
        ParamToUnit = True
        Hex30Kennung()
        ParamToUnit = False

        'Neu Params vom Gerät holen in ParamZumGerät,  unter Status weiter verarbeiten
        Note = False
        ' An .NAE set is rejected when the program version moves across "8" in either direction
        ' between the saved and the current version.
        If DateiTypParam = "*.NAE" And ((Programmversionalt < "8" And strProgrammVersion >= "8") Or (Programmversionalt >= "8" And strProgrammVersion < "8")) Then
            MsgBox(strtexte(109), MsgBoxStyle.Exclamation, "ParaWin")   'file inkompatibel zum Gerät....
            CloseParam()
            Exit Sub
        End If

        Dim d1, d2, d3 As Date
        Dim erstdatum As String
        Dim typedatum As String
        Dim gerätdatum As String
        Dim tageheutedif As Long
        Dim tagealtedif As Long
        Dim strMessage As String
        Dim strPass As Passwort

        ' For these four types, the unit date is built as day.month."20"year from TelWert(17..19),
        ' padding one-digit parts with a zero. The saved program date is the second date tested.
        If Dateityp.IndexOf(".101") <> -1 Or Dateityp.IndexOf(".102") <> -1 Or Dateityp.IndexOf(".111") <> -1 Or Dateityp.IndexOf(".112") <> -1 Then
            erstdatum = CStr(TelWert(17))
            typedatum = CStr(TelWert(18))
            gerätdatum = CStr(TelWert(19))
            If Len(erstdatum) = 1 Then erstdatum = "0" + erstdatum
            If Len(typedatum) = 1 Then typedatum = "0" + typedatum
            If Len(gerätdatum) = 1 Then gerätdatum = "0" + gerätdatum
            gerätdatum = "20" & gerätdatum
            gerätdatum = erstdatum & "." & typedatum & "." & gerätdatum
            erstdatum = strProgrammdatumalt

            'Textdatum in datum umformen
            'Datum für ergebnis und zu testen:
            d1 = CDate("12.01.2006")
            d2 = CDate(gerätdatum)
            d3 = CDate(erstdatum)
            ' Note starts True and is cleared only if both dates are on or after the reference
            ' date d1. ParamZumGerät shows strtexte(138) at the end of the transfer while Note is
            ' still set.
            Note = True                         'wenn älter als 12.1.06 dann ist Daten Note noch wahr??
            tageheutedif = DateDiff(DateInterval.Day, d1, d2)
            tagealtedif = DateDiff(DateInterval.Day, d1, d3)
            If tageheutedif >= 0 And tagealtedif >= 0 Then Note = False 'nach 12.1.06 ist Noten schon bei der Herstellung eingebaut
        End If

        'Parameter irgendwo her
        '*****************************************************************************
        If DateiTypParam <> Dateityp Then
            ' A type mismatch asks OK/Cancel with Cancel as the default button, so pressing Enter
            ' aborts and closes the parameters.
            strMessage = strtexte(109) & vbCrLf & DateiTypParam & "  -  " & Dateityp
            If MsgBox(strMessage, MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2, "ParaWin") = MsgBoxResult.Cancel Then
                CloseParam()
                Exit Sub                                                    'neue Parameter nicht senden
            End If
        End If

        'ProgrammTyp überprüfen
        If Programmtypalt <> strProgrammtype Then
            ' A changed program type asks Yes/No with No as the default; No closes the parameters
            ' and aborts.
            If MsgBox(strtexte(110), MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2, "ParaWin") = MsgBoxResult.No Then CloseParam() : Exit Sub
        End If
        'PrometerDaten  Ident-passwort
        TestIdent()
        ' The password is asked for at most once. If identity still fails, the transfer stops
        ' without closing the parameters.
        If Ident = False Then
            strPass = New Passwort
            TitelText = strtexte(43)
            strPass.ShowDialog()                 'Passwort abfragen PrometerDaten
            'pass überprüfen
            TestIdent()
            If Ident = False Then                      'wenn noch nicht
                MsgBox(strtexte(45), MsgBoxStyle.Exclamation, "ParaWin") 'kein Recht PrometerDaten
                Exit Sub
            End If
        End If

        'Start der Übertragung
        '**********************************************************************
        'istwerte beenden
        'Analogwerte nicht anzeigen und irgendwann auch nochmal im Menü beenden
        Me.IstwertFenster.Visible = False
        ' Live values are stopped the same way as in CloseAnalog, so no polling telegrams
        ' interleave with the transfer.
        Task = "" : TaskAlt = ""
        'Istwerte aufrufen sperren
        Me.IntDatenholen.Enabled = False
        '*******************************************************************
        Me.ProgressBar2.Visible = False
        'Telegramm zurück setzen
        TelegrammAlt = ""
        IstWerteOn = False
        ' ************************************************************************
        'Parameter senden
        'sind in byteSollwerte
        'pWin: sig_St.c;   
        Adresse = 0

        ' The first byte pair comes from bytSollwert(0..1), leaving Adresse at 2.
        byte1 = bytSollwert(Adresse)
        Adresse += 1
        byte2 = bytSollwert(Adresse)
        Adresse += 1

        Task = "ParamZumGerät"
        TaskAlt = ""
        ' The default telegram length is 8. These four types add two more bytes in TelWert(8) and
        ' TelWert(9) and use length 10.
        TelWert(2) = 8                  'TelegrammLänge

        If Dateityp.IndexOf(".101") <> -1 Or Dateityp.IndexOf(".102") <> -1 Or Dateityp.IndexOf(".111") <> -1 Or Dateityp.IndexOf(".112") <> -1 Then
            TelWert(8) = bytSollwert(Adresse)
            Adresse += 1
            TelWert(9) = bytSollwert(Adresse)
            Adresse += 1
            TelWert(2) = 10
        End If

        'Adresse 64 aus KMU damit ist schluß und wird nicht mit übertragen
        'in SollwerteSenden wird im Rest vom Telegramm die überprüfung eingebaut
        'die erkennt, das adresse =0 dann ist wieder der nächste Block, 4 werden übertragen dann Stop und bei Stop wird adresse in AnzahlBytes umgerechnet.
        'flag Note löschen

        'Besonderheit mit KMU-Adresse 64 und Länge 3 - Ausblenden der Bytes!
        If Dateityp.IndexOf(".KMU") <> -1 Then
            'wenn in KMU-parametern die Adr 64 vorkommt, abblenden
            Adresse = 0
            ' For .KMU, Adresse restarts at 0 and KMUAuslassen runs before the first pair is read
            ' again. Adresse then ends four past the start of that pair.
            KMUAuslassen()                        'wenn in KMU-parametern die Adr 64 vorkommt, abblenden
            byte1 = bytSollwert(Adresse)
            Adresse += 1
            byte2 = bytSollwert(Adresse)
            Adresse += 1
            Adresse += 2
        End If

        ' Task was already set to "ParamZumGerät", so ParamZumGerät continues the transfer from
        ' the current Adresse.
        SollwerteSenden()
    End Sub

    ''' <summary>
    ''' One transfer step: it checks DatenFehler from the unit, works out the end address, finishes
    ''' or applies the type-specific skips, then loads and sends the next pair.
    ''' </summary>
    Public Sub ParamZumGerät()
        Dim m As Integer

        ' DatenFehler &HF4 (244) stops the transfer. &HF5 (245) only shows a message and is
        ' cleared, so the step continues.
        If DatenFehler = Val("&HF4") Then                   'Wenn Gerät in FM hängt
            MsgBox(strtexte(42), MsgBoxStyle.Exclamation, "ParaWin")    'Unit in test mode  >IGSTR< 
            Task = "" : Status.Visible = False
            Exit Sub
        End If
        If DatenFehler = Val("&HF5") Then
            MsgBox(strtexte(129), MsgBoxStyle.Exclamation, "ParaWin")
            DatenFehler = 0
        End If
        'Adresse=höschstadresse
        m = Bloecke * 256
        ' The end address is Bloecke*256 by default, for example 512 for two blocks. .STW uses 224
        ' and .NAE uses 96 instead.
        If Dateityp.IndexOf(".STW") <> -1 Then m = Val("&HE0")
        If Dateityp.IndexOf(".NAE") <> -1 Then m = Val("&H60")

        ' Any other code of &HF0 or above ends the transfer and shows TelWert(1) and TelWert(3) in
        ' hex.
        If DatenFehler >= Val("&HF0") Then
            'Fehler mit DCX_Param
            MsgBox("Error " & Hex(TelWert(1)) & " " & Hex(TelWert(3)))
            Task = "" : Status.Visible = False
            Exit Sub
        Else
            ' The length is reset to 8 on every step, because the .STW and four-type paths below
            ' change it.
            TelWert(2) = 8                  'TelegrammLänge

            ' A nonzero code below &HF0 shows strtexte(63) and clears Task without sending, while
            ' Status stays visible.
            If DatenFehler <> 0 Then
                MsgBox(strtexte(63), MsgBoxStyle.Exclamation, "ParaWin")
                Task = ""
            Else
                'EndeTransfer? 
                If Adresse >= m Then
                    Task = "" : Status.Visible = False
                    If Note = True Then MsgBox(strtexte(138), MsgBoxStyle.Critical, "ParaWin")
                    Exit Sub
                Else
                    'Sender gibt startadresse nur zurück, Werte aus Sollwerte_Eingabe(Long.ToString)
                    If Dateityp.IndexOf(".STW") <> -1 Then
                        ' For .STW, at address &H80 (128) the transfer jumps to 144 and the bar
                        ' advances by 8 to match.
                        If Adresse = "&H80" Then
                            Adresse += 16                           'StartAdresse in kanal2 im Gerät
                            BarIst += 8
                        End If
                    End If

                    If Dateityp.IndexOf(".STW") <> -1 Then         'wegen ".SP erhöht
                        ' For .STW, when Adresse is &H70 (112), that step's telegram length is 7.
                        If Adresse - 2 = "&H6E" Then
                            TelWert(2) = 7
                        End If
                    End If

                    If Dateityp.IndexOf(".1KE") <> -1 Or Dateityp.IndexOf(".2KE") <> -1 Then
                        ' For .1KE/.2KE, addresses 96, 192 and 224 each skip 8 bytes, and the bar
                        ' advances by 4.
                        If Adresse = "&H60" Or Adresse = "&HC0" _
                                Or Adresse = "&HE0" Then
                            Adresse += 8         'StartAdresse in kanal2 im Gerät
                            BarIst += 4
                        End If
                    End If

                    If Dateityp.IndexOf(".101") <> -1 Or Dateityp.IndexOf(".102") <> -1 _
                    Or Dateityp.IndexOf(".111") <> -1 Or Dateityp.IndexOf(".112") <> -1 Then
                        ' The full address is the hex high byte AdrH times 256 plus Adresse. For
                        ' example, AdrH "8" with Adresse 128 gives &H880 (2176), so Adresse jumps
                        ' to 176. &H804 (2052) skips 12 instead; after the first jump the second
                        ' test cannot match.
                        If Val("&H" & AdrH) * 256 + Adresse = "&H880" Then
                            Adresse += 48         'StartAdresse in kanal2 im Gerät
                        End If
                        If Val("&H" & AdrH) * 256 + Adresse = "&H804" Then
                            Adresse += 12                            'den Netzwert 6x2 Bytes erst mal ausblenden ???????
                        End If
                    End If

                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                    byte1 = bytSollwert(Adresse)
                    ' Each step consumes a byte pair and advances Adresse by 2 before the optional
                    ' extra bytes.
                    Adresse += 1
                    byte2 = bytSollwert(Adresse)
                    Adresse += 1

                    '0.1xx Netzgerät  Adr.8a, 8e Nullpunkt löschen
                    If Dateityp.IndexOf(".101") <> -1 Or Dateityp.IndexOf(".102") <> -1 Or Dateityp.IndexOf(".111") <> -1 Or Dateityp.IndexOf(".112") <> -1 Then
                        ' These four types send two more bytes per telegram, so Adresse advances
                        ' by 4 in total and the length is 10.
                        TelWert(8) = bytSollwert(Adresse)
                        Adresse += 1
                        TelWert(9) = bytSollwert(Adresse)
                        Adresse += 1
                        TelWert(2) = 10
                    End If

                    'Adresse 64 aus KMU damit ist schluß und wird nicht mit übertragen
                    'in SollwerteSenden wird im Rest vom Telegramm die überprüfung eingebaut
                    'die erkennt, das adresse =0 dann ist wieder der nächste Block, 4 werden übertragen dann Stop und bei Stop wird adresse in AnzahlBytes umgerechnet.
                    'flag Note löschen

                    'Besonderheit mit KMU-Adresse 64 und Länge 3 - Ausblenden der Bytes!
                    If Dateityp.IndexOf(".KMU") <> -1 Then
                        ' For .KMU, EADR is split into HighA and LowA and Quittung(2) runs.
                        ' Adresse then steps back 2 so KMUAuslassen can re-check the pair just
                        ' loaded. After the re-read, Adresse ends four past the pair's start, and
                        ' the end check runs again before sending.
                        HighA = EADR \ 256
                        LowA = EADR - HighA * 256
                        Quittung(2)
                        Adresse = Adresse - 2
                        KMUAuslassen()                        'wenn jetzt noch weitere parameter kommen 2,3,4
                        byte1 = bytSollwert(Adresse)
                        Adresse += 1
                        byte2 = bytSollwert(Adresse)
                        Adresse += 3
                        If Adresse >= m Then
                            Task = "" : Status.Visible = False
                            Exit Sub
                        End If
                    End If

                    ' Sends the prepared telegram for this step.
                    SollwerteSenden()

                End If
            End If
        End If
    End Sub

#End Region

End Class
