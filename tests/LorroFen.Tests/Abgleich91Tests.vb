Imports LorroFen

''' <summary>
''' Abgleich (Abgleich91) and Werkseinstellung for a unit of the .1KE family, with the stand-in
''' K1KE091DEM: two calibration pairs, AI1 (one byte at 0200) and T1-T3 (three bytes at 0204);
''' the customer set lies at 0300, the factory set at 0310.
''' </summary>
Public Class Abgleich91Tests
    ''' <summary>
    ''' Type name given to MitGeraetVomTyp, which loads the unit's memory image under that name; the
    ''' same name prefixes the .KPA description that OhneSchrittlisteEndetDerAbgleich rewrites.
    ''' </summary>
    Private Const Typ As String = "K1KE091DEM"
    ''' <summary>
    ''' Bytes the image holds at &amp;H300 before any calibration, so a test that expects no write
    ''' compares the customer set against them.
    ''' </summary>
    Private Shared ReadOnly Kundensatz As Byte() = {&H2E, &HC8, &H1C, &HB0, &H1D, &HB1, &H1E, &HB2}
    ''' <summary>
    ''' Bytes the image holds at &amp;H310; a customer calibration must leave them as they are, and
    ''' Werkseinstellung copies them to &amp;H300.
    ''' </summary>
    Private Shared ReadOnly Werkssatz As Byte() = {&H30, &HD0, &H18, &HB8, &H19, &HB9, &H1A, &HBA}
    ''' <summary>
    ''' Shared because the answers built by Schritte exist before the unit does; they read Stand
    ''' only when they run, after Anmelden has set it.
    ''' </summary>
    Private Shared Stand As Geraet.Einheit
    ''' <summary>
    ''' Label2 texts noted by the answer from Schritte, one entry for each step in the order the
    ''' steps ran.
    ''' </summary>
    Private Shared ReadOnly Anzeigen As New List(Of String)

    ''' <summary>Types the ident number in Einstellungen > Ident Nummer, then reads the parameters from the unit.</summary>
    Private Shared Sub Anmelden(ByVal F As Form1, ByVal Einheit As Geraet.Einheit)
        ' Must be set before the Abgleich dialog opens, because the posted steps write their
        ' readings through Stand.
        Stand = Einheit
        ' The ident dialog comes before the parameter read and takes the first Eingabe answer;
        ' WartenBis then holds until the parameter window shows, so menu visibility is checked on
        ' read data.
        F.MenuItem16.PerformClick()
        F.MenuItem7.PerformClick()
        WartenBis(Function() F.ParameterFenster.Visible)
    End Sub

    ''' <summary>
    ''' Answers Abgleich91: each step plays its signal at the address (Nothing: Cancel) and
    ''' presses OK, noting the step's display. Posted, so that the dialogs the form opens are
    ''' answered in turn.
    ''' </summary>
    Private Shared Function Schritte(ByVal ParamArray Signale As Tuple(Of Integer, Byte())()) As Action(Of Form)
        ' Cleared when the answer list is built, before the test runs, so each test calls Schritte
        ' only once.
        Anzeigen.Clear()
        ' BeginInvoke queues the loop on the dialog's own message loop, so the message boxes
        ' opened by OK are handled in turn by the answers that follow (Ja, Nein, Ok).
        Return Sub(A) A.BeginInvoke(New MethodInvoker(
            Sub()
                For Each S In Signale
                    ' Read before the click, so each entry is the prompt for the point being
                    ' measured, not the one that follows it.
                    Anzeigen.Add(Element(Of Label)(A, "Label2").Text)
                    ' A Nothing entry presses Cancel at that prompt; in
                    ' ZuGrosserWertSchreibtNichts this ends the run at the T1-T3 prompt that
                    ' follows the rejected AI1 pair.
                    If S Is Nothing Then
                        Klick("Cancel")(A)
                    Else
                        ' The reading is written into the unit's memory before OK is pressed, so
                        ' the form fetches it as the measured value: one byte at &H200 for AI1,
                        ' three at &H204 for T1-T3.
                        Stand.Setzen(S.Item1, S.Item2)
                        Klick("OK")(A)
                    End If
                Next
            End Sub))
    End Function

    ''' <summary>
    ''' ParamArray lets a step give one byte (AI1) or three (T1-T3) without building the array by
    ''' hand.
    ''' </summary>
    Private Shared Function Signal(ByVal Adresse As Integer, ByVal ParamArray Werte As Byte()) As Tuple(Of Integer, Byte())
        Return Tuple.Create(Adresse, Werte)
    End Function

    ''' <summary>Abgleich follows an ident number typed after the parameters were read, both ways.</summary>
    <Fact>
    Public Sub AbgleichFolgtDerIdentNummer()
        ' Here the parameters are read first and the ident number typed after; the two Eingabe
        ' answers serve the two MenuItem16 clicks in that order.
        MitGeraetVomTyp(Typ, Sub(F, Einheit)
                                 F.MenuItem7.PerformClick()
                                 WartenBis(Function() F.ParameterFenster.Visible)
                                 F.MenuItem16.PerformClick()
                                 Assert.True(F.MenuItem29.Visible)
                                 ' A second ident, "1111", must hide the Abgleich item again, so
                                 ' visibility follows the ident number currently in effect.
                                 F.MenuItem16.PerformClick()
                                 Assert.False(F.MenuItem29.Visible)
                             End Sub, Eingabe("TextBox1", Factory), Eingabe("TextBox1", "1111"))
    End Sub

    <Fact>
    Public Sub KundeGleichtAbUndSchreibtDenKundensatz()
        ' Four points, low and high for each pair; the two Ja answers confirm "Neuen Abgleich
        ' übernehmen?" once for each pair.
        MitGeraetVomTyp(Typ, Sub(F, Einheit)
                                 Anmelden(F, Einheit)
                                 ' The file filter shows that the family was taken from the
                                 ' connected unit's type.
                                 Assert.Equal("*.1KE", Dateityp)
                                 Assert.True(F.MenuItem29.Visible)
                                 F.MenuItem29.PerformClick()
                                 ' The customer set is built from the played readings: AI1 low,
                                 ' AI1 high, then each T byte followed by its high reading, which
                                 ' gives &H33, &HCC, &H20, &HA0, &H21, &HA1, &H22, &HA2.
                                 Assert.Equal(New Byte() {&H33, &HCC, &H20, &HA0, &H21, &HA1, &H22, &HA2}, Einheit.Holen(&H300, 8))
                                 Assert.Equal(Werkssatz, Einheit.Holen(&H310, 8))
                             End Sub, Eingabe("TextBox1", Customer),
                        Schritte(Signal(&H200, &H33), Signal(&H200, &HCC), Signal(&H204, &H20, &H21, &H22), Signal(&H204, &HA0, &HA1, &HA2)),
                        Ja, Ja)
        Assert.Equal({"4 mA an AI1 anlegen", "20 mA an AI1 anlegen", "100 Ohm an T1-T3 anlegen", "138 Ohm an T1-T3 anlegen"}, Anzeigen)
        Assert.Equal({"Neuen Abgleich übernehmen?", "Neuen Abgleich übernehmen?"}, Meldungen)
    End Sub

    <Fact>
    Public Sub ZuGrosserWertSchreibtNichts()
        ' The AI1 high reading &HF8 is rejected with one message, answered Ok, and the Cancel
        ' entry ends the run, so neither set changes.
        MitGeraetVomTyp(Typ, Sub(F, Einheit)
                                 Anmelden(F, Einheit)
                                 F.MenuItem29.PerformClick()
                                 Assert.Equal(Kundensatz, Einheit.Holen(&H300, 8))
                                 Assert.Equal(Werkssatz, Einheit.Holen(&H310, 8))
                             End Sub, Eingabe("TextBox1", Customer),
                        Schritte(Signal(&H200, &H33), Signal(&H200, &HF8), Nothing), Ok)
        Assert.StartsWith("Simulierte Werte zu groß.", Meldungen.Single())
    End Sub

    <Fact>
    Public Sub WerkseinstellungKopiertDenWerkssatz()
        ' Only with the Factory ident does MenuItem27 show; the single "Werkseinstellung?"
        ' answered Ja copies &H310 over &H300.
        MitGeraetVomTyp(Typ, Sub(F, Einheit)
                                 Anmelden(F, Einheit)
                                 Assert.True(F.MenuItem27.Visible)
                                 F.MenuItem27.PerformClick()
                                 Assert.Equal(Werkssatz, Einheit.Holen(&H300, 8))
                                 Assert.Equal(Werkssatz, Einheit.Holen(&H310, 8))
                             End Sub, Eingabe("TextBox1", Factory), Ja)
        Assert.Equal("Werkseinstellung?", Meldungen.Single())
    End Sub

    <Fact>
    Public Sub WerkGleichtAbUndWirdNachDerWerkseinstellungGefragt()
        ' A Factory calibration writes the factory set at &H310: the AI1 bytes become &H40, &HC0
        ' while the T bytes stay as in Werkssatz; Nein to "Werkseinstellung?" keeps &H300 as it
        ' was.
        MitGeraetVomTyp(Typ, Sub(F, Einheit)
                                 Anmelden(F, Einheit)
                                 F.MenuItem29.PerformClick()
                                 Assert.Equal(New Byte() {&H40, &HC0, &H18, &HB8}, Einheit.Holen(&H310, 4))
                                 Assert.Equal(Kundensatz, Einheit.Holen(&H300, 8))
                             End Sub, Eingabe("TextBox1", Factory),
                        Schritte(Signal(&H200, &H40), Signal(&H200, &HC0), Nothing), Ja, Nein)
        Assert.Equal({"Neuen Abgleich übernehmen?", "Werkseinstellung?"}, Meldungen)
    End Sub

    <Fact>
    Public Sub OhneSchrittlisteEndetDerAbgleich()
        MitGeraetVomTyp(Typ, Sub(F, Einheit)
                                 Anmelden(F, Einheit)
                                 ' The file is changed in this test's own working copy made by
                                 ' Neu, so removing the SPWStart: section affects no other test.
                                 IO.File.WriteAllText("K1KE091DEM-DE.KPA", IO.File.ReadAllText("K1KE091DEM-DE.KPA").Replace("SPWStart:", ""))
                                 F.MenuItem29.PerformClick()
                                 Assert.Equal(Kundensatz, Einheit.Holen(&H300, 8))
                             End Sub, Eingabe("TextBox1", Customer), Ok, Ok, Ok)
        Assert.Equal({"Error 04 K1KE091DEM", "Time Out bei Datentransfer"}, Meldungen)
    End Sub

    ''' <summary>The unit falls silent before the high reading: the calibration ends with the message.</summary>
    <Fact>
    Public Sub StummeEinheitBeendetDenAbgleich()
        MitGeraetVomTyp(Typ, Sub(F, Einheit)
                                 Anmelden(F, Einheit)
                                 F.MenuItem29.PerformClick()
                                 Assert.Equal(Kundensatz, Einheit.Holen(&H300, 8))
                             End Sub, Eingabe("TextBox1", Customer),
                        Sub(A) A.BeginInvoke(New MethodInvoker(
                            Sub()
                                ' Only the low point is played; clearing Adressen before the
                                ' second OK leaves the high reading unanswered, so the run ends
                                ' with the timeout message and &H300 stays unchanged.
                                Stand.Setzen(&H200, {&H33})
                                Klick("OK")(A)
                                Stand.Adressen.Clear()
                                Klick("OK")(A)
                            End Sub)), Ok)
        Assert.Equal("Time Out bei Datentransfer" & vbCrLf & "Abbruch", Meldungen.Single())
    End Sub
End Class
