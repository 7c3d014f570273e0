Imports LorroFen

''' <summary>Choosing and typing: JaNein, Auswahl, Form8, Form11 and FText, with the demo file.</summary>
Public Class AuswahlDialogTests
    ''' <summary>
    ''' Selects the parameter line by its text and double-clicks it; the edit dialog that opens
    ''' takes the next queued answer.
    ''' </summary>
    Private Shared Sub Aendern(ByVal F As Form1, ByVal Text As String)
        Waehlen(F.ParameterFenster, Text)
        Doppelklick(F.ParameterFenster)
    End Sub

    ''' <summary>
    ''' Read before the answer changes the selection, so it gives the entry the dialog preselected
    ''' from the current value.
    ''' </summary>
    Private Shared Function Gewaehlt(ByVal D As Form) As String
        Return CStr(Element(Of ListBox)(D, "ListBox1").SelectedItem)
    End Function

    <Fact>
    Public Sub JaNeinWaehlen()
        Dim Vorwahl As String = Nothing
        ' With "Nein" chosen the list line changes to "Nein", and the test expects RetListe to be
        ' "1".
        MitDatei(Sub(F)
                     Aendern(F, "P13-Automatischer Wiederanlauf")
                     Assert.Contains("   Nein P13-Automatischer Wiederanlauf", Zeilen(F.ParameterFenster))
                 End Sub,
                 Sub(D)
                     Vorwahl = Gewaehlt(D)
                     Eingabe("ListBox1", "Nein")(D)
                 End Sub)
        Assert.Equal("  Ja", Vorwahl)
        Assert.Equal("1", RetListe)
    End Sub

    <Fact>
    Public Sub EinesVonAchtWaehlen()
        Dim Vorwahl As String = Nothing
        MitDatei(Sub(F)
                     Aendern(F, "P15-CAN 0: Bedientableau")
                     Assert.Contains("   Nein P15-CAN 0: Bedientableau", Zeilen(F.ParameterFenster))
                 End Sub,
                 Sub(D)
                     Vorwahl = Gewaehlt(D)
                     ' Index 7 is the last of the eight entries; the test expects sinNeuesSoll to
                     ' be 128, which is 2 to the power of that index.
                     Element(Of ListBox)(D, "ListBox1").SelectedIndex = 7
                     Klick("Button2")(D)
                 End Sub)
        Assert.Equal("Bedientableau", Vorwahl)
        Assert.Equal(128, sinNeuesSoll)
    End Sub

    <Fact>
    Public Sub FehlerkodierungWaehlen()
        Dim Vorwahl As String = Nothing
        MitDatei(Sub(F)
                     Aendern(F, "P16-Fehlerkodierung Uebertemperatur")
                     Assert.Contains("A-U-W-0 P16-Fehlerkodierung Uebertemperatur", Zeilen(F.ParameterFenster))
                 End Sub,
                 Sub(D)
                     ' Takes the first letter of each Checked value ("T" or "F"), so "TTTT" means
                     ' A1, V0, S0 and I0 were all checked when the dialog opened.
                     Vorwahl = String.Join("", {"RadioA1", "RadioV0", "RadioS0", "RadioI0"}.Select(Function(N) Element(Of RadioButton)(D, N).Checked.ToString()(0)))
                     ' Switching S to 1 changes only that code: RetFeA..RetFeI become 1, 0, 1, 0.
                     Element(Of RadioButton)(D, "RadioS1").Checked = True
                     Klick("Button2")(D)
                 End Sub)
        Assert.Equal("TTTT", Vorwahl)
        Assert.Equal({"1", "0", "1", "0"}, {RetFeA, RetFeV, RetFeS, RetFeI})
    End Sub

    <Fact>
    Public Sub RelaisfunktionUndSonderflag()
        Dim Vorwahl As String = Nothing
        ' Two edits take two answers in order; the second selects "Flag" and types its number,
        ' which the list then shows as "Flag 0ABC".
        MitDatei(Sub(F)
                     Aendern(F, "K1    Relais K1: Sammelstoerung")
                     Assert.Contains("         K1    Relais K1: Netzausfall", Zeilen(F.ParameterFenster))
                     Aendern(F, "K2    Relais K2: Generator laeuft")
                     Assert.Contains("         K2    Relais K2: Flag 0ABC", Zeilen(F.ParameterFenster))
                 End Sub,
                 Sub(D)
                     Vorwahl = Gewaehlt(D)
                     Eingabe("ListBox1", "Netzausfall")(D)
                 End Sub,
                 Sub(D)
                     Element(Of ListBox)(D, "ListBox1").SelectedItem = "Flag"
                     Eingabe("TextBox1", "0ABC")(D)
                 End Sub)
        Assert.Equal("Sammelstoerung", Vorwahl)
    End Sub

    <Fact>
    Public Sub TextAendern()
        Dim Vorher As String = Nothing
        MitDatei(Sub(F)
                     Aendern(F, "P17-Anlagenname")
                     Assert.Contains("           Alarm -9|Pumpwerk Su|ed  | P17-Anlagenname", Zeilen(F.ParameterFenster))
                 End Sub,
                 Sub(D)
                     ' The text box starts with the stored name, read here before the new one is
                     ' typed.
                     Vorher = Element(Of TextBox)(D, "TextBox1").Text
                     Eingabe("TextBox1", "Pumpwerk Sued")(D)
                 End Sub)
        Assert.Equal("Demoanlage 1", Vorher)
    End Sub

    <Fact>
    Public Sub AenderungenAmGeraet()
        MitGeraet(Sub(F, Einheit)
                      ' The ident number is typed first, so the five edits that follow go straight
                      ' to the unit, each served by the next queued answer.
                      F.MenuItem16.PerformClick()
                      F.MenuItem7.PerformClick()
                      WartenBis(Function() F.ParameterFenster.Visible)
                      For Each Parameter In {"P13-Automatischer Wiederanlauf", "P15-CAN 0: Bedientableau", "P16-Fehlerkodierung Uebertemperatur", "Relais K1: Betriebsbereit", "P17-Anlagenname"}
                          Aendern(F, Parameter)
                      Next
                      ' Seven bytes from &H117 cover the values written by the edits and are
                      ' checked in one read.
                      Assert.Equal(New Byte() {1, &HFB, &H1E, 1, 1, 4, &H20}, Einheit.Holen(&H117, 7))
                      ' "Neu" reaches the unit padded with spaces to the 15-byte name field at
                      ' &H1C5.
                      Assert.Equal(Text.Encoding.ASCII.GetBytes("Neu            "), Einheit.Holen(&H1C5, 15))
                      Assert.Contains("     Ja P13-Automatischer Wiederanlauf", Zeilen(F.ParameterFenster))
                      Assert.Contains("         K1    Relais K1: Netzausfall", Zeilen(F.ParameterFenster))
                  End Sub, Eingabe("TextBox1", "4171"), Eingabe("ListBox1", "  Ja"),
                  Sub(D)
                      Element(Of ListBox)(D, "ListBox1").SelectedIndex = 0
                      Klick("Button2")(D)
                  End Sub,
                  Sub(D)
                      Element(Of RadioButton)(D, "RadioS0").Checked = True
                      Klick("Button2")(D)
                  End Sub,
                  Eingabe("ListBox1", "Netzausfall"), Eingabe("TextBox1", "Neu"))
    End Sub

    ''' <summary>The lines of P18 (Kenn D0) and P19 (DF) follow the voltage system chosen.</summary>
    <Fact>
    Public Sub NetzUndGeneratorspannung()
        Dim Angebot As String() = Nothing
        MitDatei(Sub(F)
                     Dim Spannungen = Function() Zeilen(F.ParameterFenster).Where(Function(Z) Z.Contains("spannung Abschaltgrenze")).ToArray()
                     Assert.Equal({"    207 P18-Netzspannung Abschaltgrenze", "    207 P19-Generatorspannung Abschaltgrenze"}, Spannungen())
                     ' The factors are preset to other values, so the asserts show what the
                     ' dialogs set: SpgFaktorN goes from 60 to 240, and SpgFaktorG is still 250
                     ' after its dialog is left through Button1.
                     SpgFaktorN = 60
                     SpgFaktorG = 250
                     F.MenuItem9.PerformClick()
                     Assert.Equal(240, SpgFaktorN)
                     F.MenuItem10.PerformClick()
                     Assert.Equal(250, SpgFaktorG)
                     ' Each shown limit here is 1.5 times its factor: 240 gives 360 and 250 gives
                     ' 375.
                     Assert.Equal({"    360 P18-Netzspannung Abschaltgrenze", "    375 P19-Generatorspannung Abschaltgrenze"}, Spannungen())
                     F.MenuItem10.PerformClick()
                     Assert.Equal({"    360 P18-Netzspannung Abschaltgrenze", "     90 P19-Generatorspannung Abschaltgrenze"}, Spannungen())
                 End Sub,
                 Sub(D)
                     ' Captures every entry the voltage dialog offers, checked after the run
                     ' against the four systems.
                     Angebot = Zeilen(Element(Of ListBox)(D, "ListBox1"))
                     Assert.Equal("3 x 100 Volt", Gewaehlt(D))
                     Eingabe("ListBox1", "3 x 400 Volt")(D)
                 End Sub,
                 Eingabe("ListBox1", "3 x 400 Volt", "Button1"), Eingabe("ListBox1", "3 x 100 Volt"))
        Assert.Equal({"3 x 100 Volt", "230 / 400 Volt", "3 x 400 Volt", "127 / 230 Volt"}, Angebot)
    End Sub
End Class
