Imports LorroFen

''' <summary>The jobs on parameter files, with the demo unit's setpoint file.</summary>
Public Class ParameterDateiTests
    ''' <summary>
    ''' Clicking MenuItem3 opens a file dialog, so every caller queues a Datei answer for it.
    ''' Answers go to dialogs in the order the dialogs appear, and the leading Ok in each test goes
    ''' to the dialog that Starten shows first.
    ''' </summary>
    Private Shared Sub Oeffnen(ByVal Fenster As Form1)
        Fenster.MenuItem3.PerformClick()
    End Sub

    <Fact>
    Public Sub ParameterAusDateiZeigtDieListe()
        Arbeitsordner.Neu()
        Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       Oeffnen(F)
                       Dim Liste = Zeilen(F.ParameterFenster)
                       Assert.True(F.ParameterFenster.Visible)
                       ' The expected lines show a value column seven characters wide before the
                       ' name, so 1234 appears as three spaces then 1234, and group headers appear
                       ' as eight spaces then +++.
                       Assert.Contains("   1234 P01-Kundenkennung", Liste)
                       Assert.Contains("   10.0 P03-Anlaufzeit", Liste)
                       Assert.Contains("   ---- Reserve", Liste)
                       Assert.Contains("        +++ 2 Grenzwerte", Liste)
                       Assert.Contains("R-V-S-I P16-Fehlerkodierung Uebertemperatur", Liste)
                       Assert.False(F.MenuItem15.Enabled)
                       Assert.True(F.MenuItem30.Visible)
                   End Sub, Ok, Datei("DEMO.SY0"))
    End Sub

    <Fact>
    Public Sub DateiEinesTypsOhneBeschreibung()
        Arbeitsordner.Neu()
        Dim Bytes() As Byte = IO.File.ReadAllBytes("Sollwerte/DEMO.SY0")
        ' Offset 256 + 9 turns the O of KSY041DEMO into X, so the description the program looks
        ' for becomes KSY041DEMX-DE.KPA, which the messages checked below report as not openable.
        Bytes(256 + 9) = Asc("X")
        IO.File.WriteAllBytes("Sollwerte/FREMD.SY0", Bytes)
        Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       Oeffnen(F)
                       Assert.False(F.ParameterFenster.Visible)
                   End Sub, Ok, Datei("FREMD.SY0"), Ok, Ok)
        ' Assert.All also passes on an empty list, so the number of messages is enforced by the
        ' answers, not here.
        Assert.All(Meldungen, Sub(M) Assert.Matches("^Can't open file .*KSY041DEMX-DE.KPA$", M))
    End Sub

    <Fact>
    Public Sub FunktionsgruppenZeigenDieListeAnDerGruppe()
        Arbeitsordner.Neu()
        Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       Oeffnen(F)
                       F.MenuItem30.PerformClick()
                       Assert.Equal(New String() {" 1 Allgemein", " 2 Grenzwerte", " 3 Ausgaenge"}, Zeilen(F.ParaWahl))
                       ' Index 2 is the third group. Doppelklick presses on the selected line, so
                       ' the selection must be set first.
                       F.ParaWahl.SelectedIndex = 2
                       Doppelklick(F.ParaWahl)
                       Assert.False(F.ParaWahl.Visible)
                       Assert.Equal("        +++ 3 Ausgaenge", CStr(F.ParameterFenster.SelectedItem))
                       F.MenuItem6.PerformClick()
                       Assert.False(F.ParameterFenster.Visible)
                   End Sub, Ok, Datei("DEMO.SY0"))
    End Sub

    <Fact>
    Public Sub GespeicherteDateiZeigtDieselbenWerte()
        Arbeitsordner.Neu()
        Dim Vorher() As String = Nothing, Nachher() As String = Nothing
        Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       Oeffnen(F)
                       Vorher = Zeilen(F.ParameterFenster)
                       ' MenuItem13 saves under Sollwerte/KOPIE.SY0, MenuItem6 closes the list and
                       ' MenuItem3 reopens the copy. The bare name KOPIE.SY0 is typed as it
                       ' stands, like DEMO.SY0, so it is looked up in the folder the dialog shows.
                       F.MenuItem13.PerformClick()
                       F.MenuItem6.PerformClick()
                       F.MenuItem3.PerformClick()
                       Nachher = Zeilen(F.ParameterFenster)
                   End Sub, Ok, Datei("DEMO.SY0"), Datei("Sollwerte/KOPIE.SY0"), Datei("KOPIE.SY0"))
        Assert.Equal(Vorher, Nachher)
        ' Only the first 287 bytes of the two files must match.
        Assert.Equal(IO.File.ReadAllBytes("Sollwerte/DEMO.SY0").Take(287), IO.File.ReadAllBytes("Sollwerte/KOPIE.SY0").Take(287))
    End Sub

    <Fact>
    Public Sub ParameterlisteInDatei()
        Arbeitsordner.Neu()
        Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       Oeffnen(F)
                       ' The export asks for a project name first, which Eingabe confirms with
                       ' Button2, and then for the file.
                       F.MenuItem40.PerformClick()
                   End Sub, Ok, Datei("DEMO.SY0"), Eingabe("TextBox1", "Pumpwerk"), Datei("Sollwerte/Pumpwerk.PAR"))
        Dim Zeilen = IO.File.ReadAllLines("Sollwerte/Pumpwerk.PAR")
        Assert.StartsWith("Projekt: Pumpwerk", Zeilen(0))
        ' The header line joins the project name with the F-Number fields that
        ' FertigungsnummerDerDatei reads from the same file.
        Assert.EndsWith("F-Number 10001   F-Date 02.10.2024", Zeilen(0))
        Assert.StartsWith("KSY 041 Demo     PrgVersion KSY041DEMO/3    PrgDate 15.03.2024", Zeilen(1))
        Assert.Contains("   1500 P02-Nenndrehzahl", Zeilen)
        Assert.Contains("      Demo-Fusszeile 1", Zeilen)
    End Sub

    ''' <summary>The parameter list and the setpoints, each into a folder that is not there.</summary>
    <Fact>
    Public Sub DateiOhneOrdnerSagtEs()
        Arbeitsordner.Neu()
        Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       Oeffnen(F)
                       F.MenuItem40.PerformClick()
                       F.MenuItem13.PerformClick()
                   End Sub, Ok, Datei("DEMO.SY0"), Eingabe("TextBox1", "Pumpwerk"), Datei("Sollwerte/Fehlt/Pumpwerk.PAR"), Ok,
                   Datei("Sollwerte/Fehlt/NEU.SY0"), Ok)
        ' Each of the two jobs gives one message naming the missing folder Fehlt, and the two Ok
        ' answers close them.
        Assert.Equal(2, Meldungen.Where(Function(M) M.Contains("Fehlt")).Count())
    End Sub

    ''' <summary>Then again without the PrintStart: section: the lines of the first list are not printed again.</summary>
    <Fact>
    Public Sub AnschlussInDatei()
        Arbeitsordner.Neu()
        Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       Oeffnen(F)
                       F.MenuItem42.PerformClick()
                       ' Removing the PrintStart: label from the description file makes the second
                       ' export show a message, which the last Ok closes. That export also leaves
                       ' out the X1.1 line the first one wrote.
                       IO.File.WriteAllText("KSY041DEMO-DE.KPA", IO.File.ReadAllText("KSY041DEMO-DE.KPA").Replace("PrintStart:", ""))
                       F.MenuItem42.PerformClick()
                   End Sub, Ok, Datei("DEMO.SY0"), Eingabe("TextBox1", "Pumpwerk"), Datei("Sollwerte/Pumpwerk.ANS"),
                   Eingabe("TextBox1", "Leer"), Datei("Sollwerte/Leer.ANS"), Ok)
        Dim Text = IO.File.ReadAllText("Sollwerte/Pumpwerk.ANS")
        Assert.Contains("Projekt: Pumpwerk", Text)
        Assert.Contains("X1.1       Versorgung +24 V DC", Text)
        Assert.Contains("Sammelstoerung", Text)
        Assert.Contains("Demo-Fusszeile 2", Text)
        ' Single shows that only the second export raised a message.
        Assert.StartsWith("Label 'PrintStart:' missing", Meldungen.Single())
        Assert.DoesNotContain("X1.1", IO.File.ReadAllText("Sollwerte/Leer.ANS"))
    End Sub

    <Fact>
    Public Sub AnschlussAbbrechenSchreibtNichts()
        Arbeitsordner.Neu()
        Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       Oeffnen(F)
                       F.MenuItem42.PerformClick()
                   End Sub, Ok, Datei("DEMO.SY0"), Eingabe("TextBox1", "Pumpwerk"), Abbrechen)
        ' Cancelling the file dialog after the project name must leave no Pumpwerk file anywhere
        ' under the working folder.
        Assert.Empty(IO.Directory.GetFiles(".", "Pumpwerk*", IO.SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub ParameterlisteZumDruckerNachDemTitel()
        Arbeitsordner.Neu()
        Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       Oeffnen(F)
                       ' The first click's title dialog is cancelled, so nothing is prepared to
                       ' print. The second click gets the title Pumpwerk and its following dialog
                       ' is cancelled, yet StringToPrint already holds the list by then.
                       F.MenuItem39.PerformClick()
                       Assert.Null(F.StringToPrint)
                       F.MenuItem39.PerformClick()
                       Assert.Contains("Projekt: Pumpwerk", F.StringToPrint)
                       Assert.Contains("   1500 P02-Nenndrehzahl", F.StringToPrint)
                   End Sub, Ok, Datei("DEMO.SY0"), Abbrechen,
                   Eingabe("TextBox1", "Pumpwerk"), Abbrechen)
    End Sub

    <Fact>
    Public Sub FertigungsnummerDerDatei()
        Arbeitsordner.Neu()
        Dim Text As String = Nothing
        Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       Oeffnen(F)
                       F.MenuItem8.PerformClick()
                   End Sub, Ok, Datei("DEMO.SY0"), Sub(T)
                                                           ' Label1 is read inside the answer, while the dialog
                                                           ' is still open and before Ok closes it.
                                                           Text = Element(Of Label)(T, "Label1").Text
                                                           Ok(T)
                                                       End Sub)
        Assert.Contains("F-Number   10001", Text)
        Assert.Contains("F-Date     02.10.2024", Text)
        Assert.Contains("PrgVersion KSY041DEMO/3", Text)
        Assert.DoesNotContain("Ident", Text)
    End Sub

    <Fact>
    Public Sub OrdnerFuerSollwerte()
        Arbeitsordner.Neu()
                Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       F.MenuItem24.PerformClick()
                       ' Line index 5 of ParaWin.cfg holds the setpoint folder. The first answer
                       ' types Neu but clicks Button1, and the unchanged line shows that this
                       ' button does not take the entry.
                       Assert.Equal("Sollwerte", IO.File.ReadAllLines("ParaWin.cfg")(5))
                       F.MenuItem24.PerformClick()
                   End Sub, Ok, Eingabe("TextBox1", "Neu", "Button1"), Eingabe("TextBox1", "Neu"))
        Assert.Equal("Neu", IO.File.ReadAllLines("ParaWin.cfg")(5))
        ' Writing the new folder keeps the file at eleven lines.
        Assert.Equal(11, IO.File.ReadAllLines("ParaWin.cfg").Length)
    End Sub

    <Fact>
    Public Sub SpracheEnglisch()
        Arbeitsordner.Neu()
        Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       F.MenuItem14.PerformClick()
                       Assert.Equal("&Settings", F.MenuItem1.Text)
                       Oeffnen(F)
                       ' After switching to English, both the menu texts and the parameter names
                       ' change, and the choice is stored at line index 6 of ParaWin.cfg.
                       Assert.Contains("   1500 P02-Rated speed", Zeilen(F.ParameterFenster))
                   End Sub, Ok, Eingabe("ComboBox1", "English"), Datei("DEMO.SY0"))
        Assert.Equal("english", IO.File.ReadAllLines("ParaWin.cfg")(6))
    End Sub

    <Fact>
    Public Sub ManualOhneDateiSagtEs()
        Arbeitsordner.Neu()
        IO.File.Delete("Bedienung-DE.pdf")
        Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       F.MenuItem38.PerformClick()
                       ' Warten keeps messages running so that the message box opens, and is
                       ' answered by the second Ok, before Ablauf returns.
                       Warten(1000)
                   End Sub, Ok, Ok)
        Assert.StartsWith("Der Adobe Reader ist nicht installiert", Meldungen.Single())
    End Sub
End Class
