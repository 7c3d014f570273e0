Imports LorroFen

''' <summary>The jobs that talk to the unit, with its stand-in.</summary>
Public Class GeraetTests
    ''' <summary>
    ''' Reads the parameters from the unit and waits until the parameter window shows, so later
    ''' asserts see the read lines.
    ''' </summary>
    Private Shared Sub Holen(ByVal F As Form1)
        F.MenuItem7.PerformClick()
        WartenBis(Function() F.ParameterFenster.Visible)
    End Sub

    <Fact>
    Public Sub ParameterAusGeraet()
        MitGeraet(Sub(F, Einheit)
                      Holen(F)
                      Assert.Contains("   4321 P01-Kundenkennung", Zeilen(F.ParameterFenster))
                      Assert.Contains("  -0.75 P07-Spannungsoffset", Zeilen(F.ParameterFenster))
                      ' After the read the program marks its parameters as coming from the unit,
                      ' and MenuItem15 becomes usable.
                      Assert.True(ParamAusGerät)
                      Assert.True(F.MenuItem15.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Public Sub StilleEinheitFuehrtZurProtokollsuche()
        MitGeraet(Sub(F, Einheit)
                      ' With no addresses left the unit stays silent; the wait allows up to 30 for
                      ' all four messages, each closed by one of the four Ok answers.
                      Einheit.Adressen.Clear()
                      F.MenuItem7.PerformClick()
                      WartenBis(Function() Meldungen.Count = 4, 30)
                      Warten(500)
                  End Sub, Ok, Ok, Ok, Ok)
        Assert.Equal("Time Out bei Datentransfer", Meldungen(0))
        Assert.Equal("Keine Datenverbindung. Protokoll wird gesucht.", Meldungen(2))
        Assert.StartsWith("Kein Protokoll gefunden.", Meldungen(3))
    End Sub

    <Fact>
    Public Sub ParameterZumGeraet()
        MitGeraet(Sub(F, Einheit)
                      F.MenuItem3.PerformClick()
                      F.MenuItem23.PerformClick()
                      ' The write is taken as finished once the byte at &H116 reaches 25; the
                      ' checks on &H102 and the name at &H1C5 follow.
                      WartenBis(Function() Einheit.Holen(&H116, 1)(0) = 25)
                      Assert.Equal(New Byte() {&H12, &H34, 5, &HDC}, Einheit.Holen(&H102, 4))
                      Assert.Equal(Text.Encoding.ASCII.GetBytes("Demoanlage 1"), Einheit.Holen(&H1C5, 12))
                  End Sub, Datei("DEMO.SY0"), Eingabe("TextBox1", "4171"))
        Assert.Contains("Passwort", Dialoge)
    End Sub

    <Fact>
    Public Sub FalscheIdentNummerSchreibtNichts()
        MitGeraet(Sub(F, Einheit)
                      F.MenuItem3.PerformClick()
                      F.MenuItem23.PerformClick()
                      ' No completion byte can be watched when nothing is written, so a fixed
                      ' pause stands in before &H102 is checked for its original bytes.
                      Warten(2000)
                      Assert.Equal(New Byte() {&H43, &H21}, Einheit.Holen(&H102, 2))
                  End Sub, Datei("DEMO.SY0"), Eingabe("TextBox1", "1111"), Ok)
        Assert.Equal("Falsche Ident Nummer", Meldungen.Single())
    End Sub

    <Fact>
    Public Sub IdentNummerGiltFuerDieSchreibzugriffe()
        MitGeraet(Sub(F, Einheit)
                      ' The ident is given before the read, so Dialoge shows Passwort only once
                      ' and the edit dialog (Form5) follows directly.
                      F.MenuItem16.PerformClick()
                      Holen(F)
                      Waehlen(F.ParameterFenster, "P02-Nenndrehzahl")
                      Doppelklick(F.ParameterFenster)
                      Assert.Contains("   2000 P02-Nenndrehzahl", Zeilen(F.ParameterFenster))
                      ' 2000 reaches the unit as two bytes, high byte first: 7 * 256 + 208 = 2000.
                      Assert.Equal(New Byte() {7, &HD0}, Einheit.Holen(&H104, 2))
                  End Sub, Eingabe("TextBox1", "4171"), Eingabe("NumericUpDown1", 2000))
        Assert.Equal(New String() {"Startbild", "Passwort", "Form5"}, Dialoge)
    End Sub

    <Fact>
    Public Sub AenderungFragtErstNachDerIdentNummer()
        MitGeraet(Sub(F, Einheit)
                      ' Without an ident the edit first asks for the Passwort and then opens
                      ' Form3; 20.5 arrives as 0, 205, that is 205 in tenths.
                      Holen(F)
                      Waehlen(F.ParameterFenster, "P03-Anlaufzeit")
                      Doppelklick(F.ParameterFenster)
                      Assert.Contains("   20.5 P03-Anlaufzeit", Zeilen(F.ParameterFenster))
                      Assert.Equal(New Byte() {0, 205}, Einheit.Holen(&H106, 2))
                  End Sub, Eingabe("TextBox1", "4171"), Eingabe("NumericUpDown1", "20.5"))
        Assert.Equal(New String() {"Startbild", "Passwort", "Form3"}, Dialoge)
    End Sub

    <Fact>
    Public Sub FertigungsnummerVomGeraet()
        Dim Text As String = Nothing
        MitGeraet(Sub(F, Einheit)
                      F.MenuItem8.PerformClick()
                      ' The answer stores Label1's text before pressing Ok, so the wait ends once
                      ' the dialog has been read.
                      WartenBis(Function() Text IsNot Nothing)
                  End Sub,
                  Sub(T)
                      Text = Element(Of Label)(T, "Label1").Text
                      Ok(T)
                  End Sub)
        Assert.Contains("F-Number   10002", Text)
        Assert.Contains("F-Date     02.10.2024", Text)
    End Sub

    <Fact>
    Public Sub UhrDesGeraetesStellen()
        Dim Vorher As String = Nothing, Nachher As String = Nothing
        MitGeraet(Sub(F, Einheit)
                      Holen(F)
                      F.MenuItem6.PerformClick()
                      Holen(F)
                      Assert.True(F.MenuItem32.Visible AndAlso F.MenuItem32.Enabled)
                      ' The six clock bytes at &H50 are written before the dialog opens, so it
                      ' first shows 01.01.2020 12:00; the assert leaves the last seconds digit
                      ' open.
                      Einheit.Setzen(&H50, New Byte() {0, 0, 12, 1, 1, 20})
                      F.MenuItem32.PerformClick()
                      ' After btnStellen the byte at &H55 must hold the current year minus 2000.
                      Assert.Equal(Date.Now.Year - 2000, CInt(Einheit.Holen(&H50, 6)(5)))
                  End Sub,
                  Sub(U)
                      Dim Geraet As Label = Element(Of Label)(U, "lblUnitTime")
                      WartenBis(Function() Geraet.Text.Contains("2020"))
                      Vorher = Geraet.Text
                      Klick("btnStellen")(U)
                      WartenBis(Function() Geraet.Text.Contains(Date.Now.ToString("dd.MM.yyyy")))
                      Nachher = Geraet.Text
                      Klick("btnCancel")(U)
                  End Sub)
        Assert.StartsWith("Datum/Zeit des Gerätes 01.01.2020 12:00:0", Vorher)
        Assert.Contains(Date.Now.ToString("dd.MM.yyyy"), Nachher)
    End Sub

    <Fact>
    Public Sub ProtokollsucheSchreibtBaudUndHandshake()
        MitGeraet(Sub(F, Einheit)
                      Baud = "2400"
                      HS = True
                      F.MenuItem28.PerformClick()
                  End Sub, Ok)
        Dim Zeilen = IO.File.ReadAllLines("ParaWin.cfg")
        Assert.Equal({"COM1", "9600", "0"}, Zeilen.Skip(2).Take(3))
        Assert.StartsWith("                   Datenkoppler KLIF gefunden.", Meldungen.Single())
    End Sub

    <Fact>
    Public Sub EscapeBeendetDieProtokollsuche()
        MitGeraet(Sub(F, Einheit)
                      Einheit.Adressen.Clear()
                      F.MenuItem28.PerformClick()
                      ' OnKeyDown is protected, so it is called through reflection to deliver
                      ' Escape to ProtText while the search runs against the silent unit.
                      GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.ProtText, {New KeyEventArgs(Keys.Escape)})
                      Warten(4000)
                      Assert.False(F.ProtText.Visible)
                  End Sub)
        Assert.Empty(Meldungen)
    End Sub

    ''' <summary>The stand-in answers on COM1 and COM17; the port chosen goes into ParaWin.cfg.</summary>
    <Theory>
    <InlineData(0, "COM1")>
    <InlineData(1, "COM17")>
    Public Sub SchnittstelleWaehlen(ByVal Wahl As Integer, ByVal Port As String)
        Arbeitsordner.Neu()
        ' Replacing the configured port with COM3 keeps the later choice from matching what the
        ' file held before.
        IO.File.WriteAllText("ParaWin.cfg", IO.File.ReadAllText("ParaWin.cfg").Replace("COM1" & vbCrLf, "COM3" & vbCrLf))
        Dim Einheit = Arbeitsordner.Geraet("KSY041DEMO")
        ' Pointing COM17 at the same socket as COM1 makes both ports answer; the Finally block
        ' clears it, so later tests see only COM1.
        Environment.SetEnvironmentVariable("SCOM_COM17", Environment.GetEnvironmentVariable("SCOM_COM1"))
        Dim Liste As String() = Nothing
        Try
            ' Ausfuehren is called directly instead of MitGeraet, so the file edit and the second
            ' port are in place before the program starts.
            Ausfuehren(Sub() Arbeitsordner.Starten().MenuItem22.PerformClick(), Ok,
                       Sub(D)
                           Dim Ports As ComboBox = Element(Of ComboBox)(D, "ComboBox1")
                           ' The port list is filled after the dialog opens, so the answer waits
                           ' for more than one entry before choosing.
                           WartenBis(Function() Ports.Items.Count > 1)
                           Liste = Ports.Items.Cast(Of String).ToArray()
                           Ports.SelectedIndex = Wahl
                           Klick("OK")(D)
                       End Sub)
        Finally
            Environment.SetEnvironmentVariable("SCOM_COM17", Nothing)
            Einheit.Stoppen()
        End Try
        Assert.Equal({"COM 1", "COM 17"}, Liste)
        Assert.Equal(Port, IO.File.ReadAllLines("ParaWin.cfg")(2))
    End Sub

    <Fact>
    Public Sub IstwerteZeigenUndAktualisieren()
        MitGeraet(Sub(F, Einheit)
                      Holen(F)
                      For Each Ansicht In {Tuple.Create(F.MenuItem20, "Spannung L1-L2 [V]"), Tuple.Create(F.MenuItem17, "E1 Start extern"),
                                           Tuple.Create(F.MenuItem18, "Relais K1"), Tuple.Create(F.MenuItem25, "Sensorspannung [V]"),
                                           Tuple.Create(F.MenuItem15, "Spannung L1-N [V]")}
                          Ansicht.Item1.PerformClick()
                          WartenBis(Function() Zeilen(F.IstwertFenster).Any(Function(Z) Z.Contains(Ansicht.Item2)))
                          Assert.True(F.IstwertFenster.Visible, Ansicht.Item2)
                          Assert.Contains(Ansicht.Item2, String.Join(vbLf, Zeilen(F.IstwertFenster)))
                      Next
                      Assert.Contains("  230.5 Spannung L1-N [V]", Zeilen(F.IstwertFenster))
                      ' The bytes 9, 7 are read as 2311 tenths, so the L1-N line changes from
                      ' 230.5 to 231.1 on the next refresh.
                      Einheit.Setzen(&H200, New Byte() {9, 7})
                      WartenBis(Function() Zeilen(F.IstwertFenster).Contains("  231.1 Spannung L1-N [V]"))
                      Assert.Contains("  231.1 Spannung L1-N [V]", Zeilen(F.IstwertFenster))
                      ' Closing the view stops the IntDatenholen timer, so the later write of 9, 8
                      ' (231.2) must not appear within 2000 ms.
                      F.MenuItem19.PerformClick()
                      Assert.False(F.IstwertFenster.Visible)
                      Einheit.Setzen(&H200, New Byte() {9, 8})
                      Warten(2000)
                      Assert.False(F.IntDatenholen.Enabled)
                      Assert.DoesNotContain("  231.2 Spannung L1-N [V]", Zeilen(F.IstwertFenster))
                  End Sub)
    End Sub

    ''' <summary>A window address of two hex digits in the description.</summary>
    <Fact>
    Public Sub IstwerteMitZweistelligerAdresse()
        MitGeraet(Sub(F, Einheit)
                      ' The window address in the description is shortened to two hex digits; the
                      ' sensor view must still find and show its values.
                      IO.File.WriteAllText("KSY041DEMO-DE.KPA", IO.File.ReadAllText("KSY041DEMO-DE.KPA").Replace("Sonstige Werte*0240,8", "Sonstige Werte*40,8"))
                      Holen(F)
                      F.MenuItem25.PerformClick()
                      WartenBis(Function() Zeilen(F.IstwertFenster).Any(Function(Z) Z.Contains("Sensorspannung [V]")))
                      Assert.True(F.IstwertFenster.Visible)
                      Assert.Contains("Sensorspannung [V]", String.Join(vbLf, Zeilen(F.IstwertFenster)))
                  End Sub)
    End Sub
End Class
