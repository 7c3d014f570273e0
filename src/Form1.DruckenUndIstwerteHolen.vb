' Builds a plain-text parameter list and prints it or saves it as a .PAR file, writes the setpoint
' byte buffer to a binary file, and starts reading actual values from the unit. Drucken assembles
' one string with a page header repeated on each page, page breaks and a footer. It hands that
' string to PrintDocument1 through StringToPrint, and PrintDocument1_PrintPage uses it up page by
' page. While DatenHolenAktiv is set, the actual-value menu entries only queue their task in
' AnaWechsel; otherwise the matching IstXxxNeu routine stores the task name and calls Hex30Holen.
' Hex30FürAnalog copies 31 bytes from TelWert into Kennbytes and leads to IstwerteHolen, which
' builds a function 55 telegram from AnaAdresse and AnaZahl.
Partial Public Class Form1

    Public Sub Drucken()
        'T Druckroutine
        ' Druckroutine für 1-er Liste ein Form wird bestückt, die Parameterformulare werden nach Templates bestückt
        Dim StringZahl As Integer
        Dim StringZahl2 As Integer
        Dim Zeiger As Integer
        Dim Abstand As Integer
        Dim Titel As String
        Dim Drucktext As String
        Dim Kopf As String
        Dim Fertigungsnummer As String
        Dim Zeilenzahl As Integer
        Dim Zeichenzahl As Integer
        Dim Seitenzahl As Integer

        '.Paramlesen nicht aktiv setzen
        IntDatenholen.Enabled = False
        ' Together with IntDatenholen above, TimeOut stays disabled on every exit path of this
        ' routine; nothing here turns either one back on.
        TimeOut.Enabled = False
        'Feststellen ob Parameter geladen
        If Paramgeladen = False Then
            MsgBox(strtexte(40), MsgBoxStyle.Exclamation, "ParaWin")
            Exit Sub
        End If
        Dim TitelForm As New LorroFen.Form12
        ' TitelText is preset before the dialog and read afterwards as the title suffix and the
        ' default file name. A False bolFlag after the dialog ends the routine without any output.
        TitelText = strtexte(48)
        TitelForm.ShowDialog()
        If bolFlag = False Then Exit Sub
        Dim FileOK As Boolean = False
        ' With ParListe set, the list goes only to the chosen .PAR file on channel 1, and the
        ' routine returns before printing. A cancelled dialog clears FileName, so FileOK stays
        ' False and only the text in memory is built.
        If ParListe = True Then
            Dim FileDialog3 As New SaveFileDialog()
            FileDialog3.InitialDirectory = Sollwertpfad
            FileDialog3.RestoreDirectory = True
            FileDialog3.FileName = TitelText
            FileDialog3.Filter = "Parameterliste (*.PAR)|*.PAR"
            If FileDialog3.ShowDialog() <> DialogResult.OK Then FileDialog3.FileName = ""
            If FileDialog3.FileName <> "" Then
                Dim FileName As String = FileDialog3.FileName
                Try
                    FileOpen(1, FileName, OpenMode.Output)
                    FileOK = True
                Catch exp As Exception
                    FileOK = False
                    MsgBox(exp.Message, MsgBoxStyle.Exclamation, "ParaWin")
                End Try
            End If
        End If
        ' A page break is inserted at 58 lines, and 77 is the width used for padding and
        ' centering. Each printed page thus holds 58 lines, a blank line and the page number line,
        ' 60 in all, which matches the 60-line limit in the Mono branch of PrintPage.
        Zeilenzahl = 58 'Zeilenzahl vor Beginn des Pagebreaks 
        Zeichenzahl = 77
        Seitenzahl = 1
        TestIdent()
        Titel = strtexte(48) & TitelText
        Fertigungsnummer = "F-Number " & strFertigungsNummer & "   F-Date " & strFertigungsDatum
        StringZahl = Len(Titel)
        StringZahl2 = Len(Fertigungsnummer)
        ' Pads the title so the F-Number block ends at column 77. For example, a 30-character
        ' title and a 40-character F-Number text get 7 spaces. If both together are 77 characters
        ' or longer, no padding is added and the line runs past 77.
        Abstand = Zeichenzahl - StringZahl - StringZahl2
        If Abstand > 0 Then Titel = Titel & Space(Abstand)
        Drucktext = Titel & Fertigungsnummer & vbCrLf
        Drucktext = Drucktext & strType(0) & "     PrgVersion " & strProgrammtype & "/" & strProgrammVersion & "    PrgDate " & strProgrammDatum
        If Ident Then Drucktext = Drucktext & "     Ident " & IdentUnit
        Kopf = Drucktext & vbCrLf & "-----------------------------------------------------------------------------" & vbCrLf
        Drucktext = Kopf
        ' Kopf is three lines (title, version line and dashes), so counting starts at 3 and
        ' restarts at 3 after each repeated header.
        Zeiger = 3 'enthält Anzahl der bis dato bedruckten Zeilen
        ' The file gets the same three header lines only once, with no page breaks or page numbers
        ' later.
        If FileOK = True Then
            Try
                Dim Titel1, Versiondatum As String
                Titel1 = strtexte(48) & TitelText
                StringZahl = Len(Titel1)
                StringZahl2 = Len(Fertigungsnummer)
                Abstand = Zeichenzahl - StringZahl - StringZahl2
                If Abstand > 0 Then Titel1 = Titel1 & Space(Abstand)
                Titel1 = Titel1 & Fertigungsnummer
                PrintLine(1, Titel1)
                Versiondatum = strType(0) & "     PrgVersion " & strProgrammtype & "/" & strProgrammVersion & "    PrgDate " & strProgrammDatum
                If Ident Then Versiondatum = Versiondatum & "     Ident " & IdentUnit
                PrintLine(1, Versiondatum)
                PrintLine(1, "-----------------------------------------------------------------------------")
            Catch exp As Exception
            End Try
        End If
        NmrSollwert = 0
        ' Do...Loop Until runs the body at least once, so one parameter line is produced even when
        ' intParameterZahl is 0. strParameter is read after ParameterAufbereiten runs for the
        ' current NmrSollwert.
        Do
            ParameterAufbereiten()
            Drucktext = Drucktext & strParameter & vbCrLf
            Try
                If FileOK = True Then PrintLine(1, strParameter)
            Catch exp As Exception
            End Try
            Zeiger += 1
            ' Because the counter starts at 3, 55 parameter lines fit on a page. "Seite n" is
            ' centered with (77 - length) / 2 spaces: "Seite 1" gets 35, while "Seite 10" gives
            ' 34.5, which CInt rounds to even, 34.
            If Zeiger = Zeilenzahl Then 'Pagebreak
                Drucktext = Drucktext & vbCrLf
                StringZahl = Len("Seite " & Seitenzahl)
                StringZahl2 = CInt((Zeichenzahl - StringZahl) / 2)
                Drucktext = Drucktext & Space(StringZahl2) & "Seite " & Seitenzahl & vbCrLf
                Seitenzahl += 1
                Zeiger = 3
                Drucktext = Drucktext & Kopf
            End If
            NmrSollwert = NmrSollwert + 1
        Loop Until NmrSollwert >= intParameterZahl
        ' Adds two blank lines and the saved-date line, all three counted in Zeiger.
        If ParamAusDatei = True Then
            Drucktext = Drucktext & vbCrLf
            Zeiger += 1
            Drucktext = Drucktext & vbCrLf
            Zeiger += 1
            Drucktext = Drucktext & "      " & strtexte(61) & SpeicherDatum
            Drucktext = Drucktext & vbCrLf
            Zeiger += 1
        End If
        If Zeiger < Zeilenzahl - 1 Then
            Do
                Drucktext = Drucktext & vbCrLf
                Zeiger += 1
            Loop Until Zeiger >= Zeilenzahl - 2
        End If
        Drucktext = Drucktext & "      " & Zeile1
        Drucktext = Drucktext & vbCrLf
        Zeiger += 1
        Drucktext = Drucktext & "      " & Zeile2 & " " & Date.Now
        Drucktext = Drucktext & vbCrLf
        Zeiger += 1
        Drucktext = Drucktext & vbCrLf
        StringZahl = Len("Seite " & Seitenzahl)
        StringZahl2 = CInt((Zeichenzahl - StringZahl) / 2)
        Drucktext = Drucktext & Space(StringZahl2) & "Seite " & Seitenzahl

        ' The file footer differs from the printed one: a dashes line between blank lines, then
        ' the Zeile1 and Zeile2 lines, with no page number.
        If FileOK = True Then
            Try
                PrintLine(1, "")
                PrintLine(1, "-----------------------------------------------------------------------------")
                PrintLine(1, "")
                Dim Cop As String = "      " & Zeile1
                PrintLine(1, Cop)
                Cop = "      " & Zeile2 & " " & Date.Now
                PrintLine(1, Cop)
            Catch exp As Exception
            End Try
        End If
        Try
            If FileOK = True Then FileClose(1)
        Catch exp As Exception
        End Try

        ' PrintDocument1_PrintPage shortens StringToPrint page by page, so it is set anew from
        ' Drucktext on every call.
        If ParListe Then Exit Sub
        Try
            PrintDocument1.DefaultPageSettings = PrintPageSettings

            ' Übergibt den auszudruckenden Text an die Variable 
            '`StringToPrint´.
            StringToPrint = Drucktext

            ' Setzt die Dokumenteneigenschaften des PrintDialog-Objekts.
            PrintDialog1.Document = PrintDocument1

            ' Zeigt den Druckdialog an, wenn der Benutzer auf „OK” klickt,
            ' wird ein Dokument physikalisch gedruckt.
            If PrintDialog1.ShowDialog() = DialogResult.OK Then
                PrintDocument1.Print()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles one sheet per call. It draws as much of StringToPrint as fits, removes the drawn
    ''' part and sets HasMorePages while text remains, so the print loop calls it again for the next
    ''' sheet.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim intChars As Integer
        Dim intLines As Integer

        Dim recRectangle As RectangleF
        Dim sizesSize As SizeF
        Dim sfStringformat As New StringFormat()

        ' Drawing happens inside an area 80 units from the top left, 700 wide and 950 high. The
        ' measuring box is one font line lower than that area, so the text counted in intChars
        ' fits inside it with word trimming.
        recRectangle = New RectangleF(80, 80, 700, 950)
        sizesSize = New SizeF(700, 950 - PrintFont.GetHeight(e.Graphics))

        sfStringformat.Trimming = StringTrimming.Word

        ' Mono draws on the printer as if in 1/72 inch and clips to the layout rectangle at that
        ' scale: there each line is drawn at a point, scaled to 1/100 inch, one page of the text
        ' (58 lines, a blank, "Seite n") a sheet. All sheets share one Graphics, which keeps its
        ' transform, so the scale is set anew on each.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            Dim Zeilen() As String = Split(StringToPrint, vbCrLf)
            e.Graphics.ResetTransform()
            e.Graphics.ScaleTransform(0.72F, 0.72F)
            Do While intLines < Zeilen.Length And intLines < 60
                e.Graphics.DrawString(Zeilen(intLines), PrintFont, Brushes.Black, recRectangle.Left, recRectangle.Top + intLines * PrintFont.GetHeight(e.Graphics))
                intLines += 1
            Loop
            ' The remaining lines, rejoined with vbCrLf, are kept for the next sheet. Text of 60
            ' lines or fewer ends the job on this sheet.
            e.HasMorePages = intLines < Zeilen.Length
            If e.HasMorePages Then StringToPrint = String.Join(vbCrLf, Zeilen, intLines, Zeilen.Length - intLines)
            Exit Sub
        End If

        ' intChars returns how many characters fit in the measuring box. Only that prefix is
        ' drawn, and the rest carries over. On the last sheet intChars equals the length and
        ' HasMorePages becomes False.
        e.Graphics.MeasureString(StringToPrint, PrintFont, sizesSize, sfStringformat, intChars, intLines)
        Dim strHilfe As String = StringToPrint.Substring(0, intChars)
        e.Graphics.DrawString(strHilfe, PrintFont, Brushes.Black, recRectangle, sfStringformat)
        If intChars < StringToPrint.Length Then
            StringToPrint = StringToPrint.Substring(intChars)
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub
    ''' <summary>
    ''' Stores Kennbytes into bytSollwert, then writes bytSollwert from index 0 up to Wort32 to a
    ''' file the user picks.
    ''' </summary>
    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        Dim fs As System.IO.FileStream 'Deklaration von fs als Filestream
        Dim i As Int32
        Dim Wort32, Start, Speicher As Int32
        Dim Daten1 As System.IO.BinaryWriter

        Dateityp = Dateityp.ToUpper

        '.Paramlesen nicht aktiv setzen
        IntDatenholen.Enabled = False
        TimeOut.Enabled = False

        'Feststellen ob Parameter geladen
        If Paramgeladen = False Then
            MsgBox(strtexte(40), MsgBoxStyle.Exclamation, "ParaWin")
            Exit Sub
        End If

        'Anlegen einer Datei 
        Dim F0 As New SaveFileDialog()
        ' Dateityp, uppercased above, serves as both the filter description and the pattern.
        F0.Filter = Dateityp & "|" & Dateityp
        ' For .STW files, Kennbytes 16 to 30 go to bytSollwert 256 to 270, and 272 bytes (0 to
        ' 271) are written. Otherwise Kennbytes 0 to 30 go behind Bloecke blocks of 256 bytes:
        ' with Bloecke = 2 they fill 512 to 542, and bytes 0 to 543 are written.
        If Dateityp.IndexOf(".STW") <> -1 Then
            Wort32 = (32 * 8) + 15
            Start = 8 * 32
            Speicher = 16
            Do
                bytSollwert(Start) = Kennbytes(Speicher)
                Start = Start + 1
                Speicher = Speicher + 1
            Loop Until Speicher > 30
        Else
            Start = Bloecke * 256
            Wort32 = Start + 32 - 1
            Speicher = 0
            Do
                bytSollwert(Start) = Kennbytes(Speicher)
                Start = Start + 1
                Speicher = Speicher + 1
            Loop Until Speicher > 30
        End If

        F0.Title = strtexte(51)
        F0.ShowDialog()
        ' A file that does not exist is created with CreateNew and written through a BinaryWriter.
        ' An existing one is opened in Binary mode on channel 1 and written with FilePut from its
        ' start.
        If F0.FileName <> "" And System.IO.File.Exists(F0.FileName) = False Then
            Try
                fs = New System.IO.FileStream(F0.FileName, IO.FileMode.CreateNew)
                'Erstellt die Datei
                Daten1 = New System.IO.BinaryWriter(fs)
                For i = 0 To Wort32
                    Daten1.Write(bytSollwert(i))
                Next i
                Daten1.Close()
                fs.Close()
            Catch exp As Exception
                MsgBox(exp.Message, MsgBoxStyle.Exclamation, "ParaWin")
            End Try
        ElseIf F0.FileName <> "" Then
            Try

                FileOpen(1, F0.FileName, OpenMode.Binary)
                For i = 0 To Wort32
                    FilePut(1, bytSollwert(i))
                Next i
                FileClose(1)
            Catch exp As Exception
                FileClose(1)
                MsgBox(exp.Message, MsgBoxStyle.Exclamation, "ParaWin")
            Finally
                FileClose(1)
            End Try
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub
    ''' <summary>
    ''' While a data read is active, the task name goes to AnaWechsel instead of being started;
    ''' otherwise IstAnaNeu starts it at once. The other actual-value menu entries follow the same
    ''' pattern with their own task names.
    ''' </summary>
    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        Menu33()
        Menu34()
        If DatenHolenAktiv = True Then
            AnaWechsel = "IstAna"
            Exit Sub
        End If
        IstAnaNeu()
    End Sub
    ''' <summary>
    ''' Clearing AnaWechsel drops any queued request. Task carries the entry's name, which
    ''' Hex30FürAnalog passes to IstAnaDatei.
    ''' </summary>
    Public Sub IstAnaNeu()
        AnzRel = False
        DatenHolenAktiv = True
        IntDatenholen.Enabled = False
        TelegrammAlt = ""
        AnaWechsel = ""
        Task = "IstAna"
        Versuch = 1 'Parameter wird nochmal gelesen
        Hex30Holen()

    End Sub
    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        Menu33()
        Menu34()
        If DatenHolenAktiv = True Then
            AnaWechsel = "IstEin"
            Exit Sub
        End If
        IstEinNeu()
    End Sub
    Public Sub IstEinNeu()
        AnzRel = False
        DatenHolenAktiv = True
        IntDatenholen.Enabled = False
        TelegrammAlt = ""
        AnaWechsel = ""
        Task = "IstEin"
        Versuch = 1 'Parameter wird nochmal gelesen
        Hex30Holen()

    End Sub
    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem20.Click
        Menu33()
        Menu34()
        If DatenHolenAktiv = True Then
            AnaWechsel = "IstSpw"
            Exit Sub
        End If
        IstSpwNeu()
    End Sub
    Public Sub IstSpwNeu()
        AnzRel = False
        DatenHolenAktiv = True
        IntDatenholen.Enabled = False
        TelegrammAlt = ""
        AnaWechsel = ""
        Task = "IstSpw"
        Versuch = 1 'Parameter wird nochmal gelesen
        Hex30Holen()
    End Sub
    Private Sub MenuItem25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem25.Click
        Menu33()
        Menu34()
        If DatenHolenAktiv = True Then
            AnaWechsel = "IstSon"
            Exit Sub
        End If
        IstSonNeu()
    End Sub
    Public Sub IstSonNeu()
        AnzRel = False
        DatenHolenAktiv = True
        IntDatenholen.Enabled = False
        TelegrammAlt = ""
        AnaWechsel = ""
        Task = "IstSon"
        Versuch = 1 'Parameter wird nochmal gelesen
        Hex30Holen()

    End Sub
    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click
        Menu33()
        Menu34()
        If DatenHolenAktiv = True Then
            AnaWechsel = "IstRel"
            Exit Sub
        End If
        IstRelNeu()
    End Sub
    ''' <summary>
    ''' Differs from the other four start routines only by setting AnzRel to True.
    ''' </summary>
    Public Sub IstRelNeu()
        AnzRel = True
        DatenHolenAktiv = True
        IntDatenholen.Enabled = False
        TelegrammAlt = ""
        AnaWechsel = ""
        Task = "IstRel"
        Versuch = 1 'Parameter wird nochmal gelesen
        Hex30Holen()

    End Sub
    ''' <summary>
    ''' On a nonzero DatenFehler, the routine clears Task, sets ProtNummer to 1, records Baud and HS
    ''' as the previous settings and calls ProtokollSuchen instead of continuing.
    ''' </summary>
    Public Sub Hex30FürAnalog()
        If DatenFehler <> 0 Then
            MsgBox(strtexte(72), MsgBoxStyle.Exclamation, "ParaWin")
            Task = ""
            ProtNummer = 1
            BaudAlt = Baud
            HSAlt = HS
            ProtokollSuchen()
            Exit Sub
        End If
        Dim typIndex As Int32 = 0
        ' Runs 31 times, copying TelWert(4) through TelWert(34) into Kennbytes(0) through
        ' Kennbytes(30), the same 31-entry range that MenuItem13_Click stores into bytSollwert.
        For Nmr As Integer = 1 To 32 - 1
            Kennbytes(typIndex) = TelWert(4 + typIndex)
            typIndex = typIndex + 1
        Next
        ParamToUnit = False
        Hex30Geholt = False 'Damit Hex30 geholt wird.
        ' IstwerteHolen returns at once while Hex30Geholt is still False, so it builds a telegram
        ' only if Hex30Kennung or IstAnaDatei sets the flag again.
        Hex30Kennung()
        IstAnaDatei(Task)
        MenüFrei()
        IstwerteHolen()
    End Sub
    Private Sub IstwerteHolen()
        ' With Auswahl set, the IntDatenholen timer is switched off and on again and no telegram
        ' is built.
        If Auswahl = True Then
            '.in Edit
            IntDatenholen.Enabled = False
            IntDatenholen.Enabled = True
            Exit Sub
        End If
        If Hex30Geholt = False Then Exit Sub
        Dim StringTemp As String
        ' When KapFile and KapFileParam differ, CloseAnalog and CloseParam are called and no
        ' telegram is built.
        If KapFile <> KapFileParam Then
            MsgBox(strtexte(74), MsgBoxStyle.Exclamation, "ParaWin")
            CloseAnalog()
            CloseParam()
            Exit Sub
        End If
        ' Remove(2, 2) below needs at least four characters. A shorter address gets leading
        ' zeros, e.g. "1A0" becomes "01A0" and "A0" becomes "00A0".
        If Len(AnaAdresse) < 4 Then AnaAdresse = AnaAdresse.PadLeft(4, "0"c)
        StringTemp = AnaAdresse
        Dim StringTemp1 As String = StringTemp
        ' Splits the four hex digits into high and low byte. For example, "01A0" gives StringTemp
        ' "01" and StringTemp1 "A0", so TelWert(4) is 1 and TelWert(5) is 160.
        StringTemp = StringTemp.Remove(2, 2)
        StringTemp1 = StringTemp1.Remove(0, 2)
        IstWerteGeholt = False
        bolFlag = False 'Damit die Meldung nicht kommt, bei jeder Antwort, daß nicht alles empfangen wurde
        'Datagramm aufbauen
        TelWert(0) = SlaveAdress
        TelWert(1) = &H37 'Nummer des Funktioncodes ist 55
        TelWert(2) = 7
        TelWert(3) = 5
        TelWert(4) = Val("&H" & StringTemp)
        TelWert(5) = Val("&h" & StringTemp1)
        TelWert(6) = Val(AnaZahl)
        ' Task is replaced by IstwerteHolen before TelIni is called, so the menu task name is no
        ' longer held in Task afterwards.
        Task = "IstwerteHolen"
        ProgBarAnalog.Enabled = True
        ProgressBar2.Visible = True
        ' The progress bar starts at 2 of 10, and the check keeps the value inside the bar's
        ' range.
        Bar2Ist = 2
        ProgressBar2.Minimum = 0
        ProgressBar2.Maximum = 10
        If Bar2Ist <= ProgressBar2.Maximum Then
            ProgressBar2.Value = Bar2Ist
        Else
            ProgressBar2.Value = ProgressBar2.Maximum
        End If
        TelIni()
    End Sub
End Class
