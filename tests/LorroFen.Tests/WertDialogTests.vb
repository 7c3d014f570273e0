Imports LorroFen

''' <summary>Changing a number: Form5, Form3, Komma2, Komma3 and Form7, with the demo file.</summary>
Public Class WertDialogTests
    ''' <summary>
    ''' Selecting the entry by its text and double-clicking it opens the edit dialog for that
    ''' parameter.
    ''' </summary>
    Private Shared Sub Aendern(ByVal F As Form1, ByVal Text As String)
        Waehlen(F.ParameterFenster, Text)
        Doppelklick(F.ParameterFenster)
    End Sub

    ''' <summary>
    ''' Each row gives the parameter, the typed value, the expected list text padded to seven
    ''' characters and the dialog expected; for example, 2 in a Komma2 dialog shows as "   2.00".
    ''' </summary>
    <Theory>
    <InlineData("P01-Kundenkennung", "ABCD", "   ABCD", "Form5")>
    <InlineData("P02-Nenndrehzahl", "2000", "   2000", "Form5")>
    <InlineData("P05-Leistungsoffset", "-300", "   -300", "Form5")>
    <InlineData("P08-Startversuche", "7", "      7", "Form5")>
    <InlineData("P03-Anlaufzeit", "12.3", "   12.3", "Form3")>
    <InlineData("P06-Temperaturkorrektur", "-4.5", "   -4.5", "Form3")>
    <InlineData("P09-Hysterese", "7.5", "    7.5", "Form3")>
    <InlineData("P12-Abschaltverzoegerung", "12.5", "   12.5", "Form3")>
    <InlineData("P04-Nennfrequenz", "55.55", "  55.55", "Komma2")>
    <InlineData("P07-Spannungsoffset", "-2.25", "  -2.25", "Komma2")>
    <InlineData("P11-Verstaerkung", "2", "   2.00", "Komma2")>
    <InlineData("P14-Fuehlerkennlinie", "1.234", "  1.234", "Komma3")>
    <InlineData("P10-Wartungsintervall", "1230", "   1230", "Form7")>
    Public Sub NeuerWertErscheintInDerListe(ByVal Parameter As String, ByVal Neu As String, ByVal Anzeige As String, ByVal Dialog As String)
        Dim Titel As String = Nothing
        MitDatei(Sub(F)
                     Aendern(F, Parameter)
                     Assert.Contains(Anzeige & " " & Parameter, Zeilen(F.ParameterFenster))
                 End Sub,
                 Sub(D)
                     ' The title is read before the value is entered.
                     Titel = Element(Of Label)(D, "Label2").Text
                     Eingabe("NumericUpDown1", Neu)(D)
                 End Sub)
        Assert.Equal(Dialog, Dialoge.Last())
        ' Substring(4) drops the "Pnn-" prefix, so "P03-Anlaufzeit" expects the title
        ' "Anlaufzeit".
        Assert.Equal(Parameter.Substring(4), Titel)
    End Sub

    <Fact>
    Public Sub DialogZeigtGrenzenUndWert()
        Dim Feld As NumericUpDown = Nothing
        MitDatei(Sub(F) Aendern(F, "P03-Anlaufzeit"),
                 Sub(D)
                     Feld = Element(Of NumericUpDown)(D, "NumericUpDown1")
                     Assert.Equal("Gültige Eingabe: 1.0 - 60.0 s", Element(Of Label)(D, "Label1").Text)
                     Abbrechen(D)
                 End Sub)
        ' Limits of 1 to 60, value 10 and step 0.1 match the label text "1.0 - 60.0 s" for
        ' P03-Anlaufzeit.
        Assert.Equal({1D, 60D, 10D, 0.1D}, {Feld.Minimum, Feld.Maximum, Feld.Value, Feld.Increment})
    End Sub

    ''' <summary>Cancel, and closing the window after an earlier dialog took a value.</summary>
    <Fact>
    Public Sub AbbrechenAendertNichts()
        MitDatei(Sub(F)
                     Aendern(F, "P03-Anlaufzeit")
                     Aendern(F, "P02-Nenndrehzahl")
                     ' bolFlag stays False after the P02 dialog is closed without confirmation,
                     ' even though the P03 dialog before it took 20.
                     Assert.False(bolFlag)
                     Aendern(F, "P09-Hysterese")
                     Assert.False(bolFlag)
                     ' P02 keeps 1500 and P09 keeps 2.5, although 2000 and 7.5 were typed into
                     ' their dialogs.
                     Assert.Contains("   1500 P02-Nenndrehzahl", Zeilen(F.ParameterFenster))
                     Assert.Contains("    2.5 P09-Hysterese", Zeilen(F.ParameterFenster))
                 End Sub, Eingabe("NumericUpDown1", "20"),
                 Sub(D)
                     Element(Of NumericUpDown)(D, "NumericUpDown1").Text = "2000"
                     D.Close()
                 End Sub,
                 Eingabe("NumericUpDown1", "7.5", "Button1"))
    End Sub

    <Fact>
    Public Sub WertUeberDerGrenzeWirdGehalten()
        MitDatei(Sub(F)
                     Aendern(F, "P03-Anlaufzeit")
                     ' 99 is above the maximum of 60 checked in DialogZeigtGrenzenUndWert, so the
                     ' list shows the limit 60.0.
                     Assert.Contains("   60.0 P03-Anlaufzeit", Zeilen(F.ParameterFenster))
                 End Sub, Eingabe("NumericUpDown1", "99"))
    End Sub

    <Fact>
    Public Sub GeaenderterWertWirdGespeichert()
        MitDatei(Sub(F)
                     Aendern(F, "P10-Wartungsintervall")
                     F.MenuItem13.PerformClick()
                 End Sub, Eingabe("NumericUpDown1", "1230"), Datei("Sollwerte/NEU.SY0"))
        ' Offset &H12 is 18, and the entered 1230 is expected there as the byte 123, a tenth of
        ' it.
        Assert.Equal(123, IO.File.ReadAllBytes("Sollwerte/NEU.SY0")(&H12))
    End Sub

    ''' <summary>
    ''' Limits given by a code in the description: after a cancelled dialog the code still holds,
    ''' with its user check and rounding; a negative 0D value shows with its sign.
    ''' </summary>
    <Theory>
    <InlineData("*08;04;45.00;65.00;", "*08;04;SW;0;", "FERTIGUNG", "P04-Nennfrequenz", "55", "  50.00")>
    <InlineData("*10;09;1;10;", "*10;08;GA;F0;", "MEISTER", "P08-Startversuche", "FA", "     F0")>
    <InlineData("*14;0D;0.00;3.00;", "*14;0D;-3.00;3.00;", "MEISTER", "P11-Verstaerkung", "-1", "  -1.00")>
    Public Sub GrenzenAusDerBeschreibung(ByVal Alt As String, ByVal Neu As String, ByVal Kennung As String, ByVal Parameter As String, ByVal Wert As String, ByVal Anzeige As String)
        Arbeitsordner.Neu()
        ' The limit code in the parameter's description is swapped before start, so the edit
        ' dialog works from the new code.
        IO.File.WriteAllText("KSY041DEMO-DE.KPA", IO.File.ReadAllText("KSY041DEMO-DE.KPA").Replace(Alt, Neu))
        ' The handlers are listed in the order the dialogs are expected to appear: OK, the file
        ' choice of DEMO.SY0, the user check with Kennung, the cancelled first edit, then the
        ' value for the second edit.
        Ausfuehren(Sub()
                       Dim F As Form1 = Arbeitsordner.Starten()
                       F.MenuItem3.PerformClick()
                       F.MenuItem16.PerformClick()
                       Aendern(F, Parameter)
                       ' Selecting another parameter before the second edit checks that the code
                       ' still applies after the first dialog was cancelled.
                       Waehlen(F.ParameterFenster, "P01-Kundenkennung")
                       Aendern(F, Parameter)
                       ' For example, 55 under FERTIGUNG shows as "  50.00", and -1 under MEISTER
                       ' shows as "  -1.00" with its sign.
                       Assert.Contains(Anzeige & " " & Parameter, Zeilen(F.ParameterFenster))
                   End Sub, Ok, Datei("DEMO.SY0"), Eingabe("TextBox1", Kennung), Abbrechen, Eingabe("NumericUpDown1", Wert))
    End Sub
End Class
