Imports LorroFen

''' <summary>
''' Optionen > Abgleich for a unit of the *.ANI family (stand-in KANI16DEMO): the PT100
''' procedure on channel K04, sensor code 2 at &amp;H0123, raw value at &amp;H00B6, table at
''' &amp;H0148.
''' </summary>
Public Class AbgleichAniTests
    Private Const Kanal As Integer = 3
    Private Const Rohwert As Integer = &HB0 + 2 * Kanal
    Private Const Tabelle As Integer = &H130 + 8 * Kanal

    ''' <summary>The channel's line in the list and Label1 after each step.</summary>
    Private Shared Zeile As String
    Private Shared Hinweise As New List(Of String)
    ''' <summary>Set by a test: the unit falls silent before the calibration is written.</summary>
    Private Shared Stumm As Boolean

    ''' <summary>
    ''' Ident Nummer, Parameter aus Gerät, then Abgleich: picks the channel, starts, and before
    ''' each OK plays the raw value of the point asked for (60, 20, 120 °C); the last OK takes
    ''' the calibration over.
    ''' </summary>
    Private Shared Sub Pt100Abgleich(ByVal Werte() As Integer, ByVal Pruefen As Action(Of Geraet.Einheit), ByVal ParamArray Weitere() As Action(Of Form))
        Dim Stand As Geraet.Einheit = Nothing
        Hinweise.Clear()
        Dim Abgleich As Action(Of Form) =
            Sub(A)
                Dim Liste As ComboBox = Element(Of ComboBox)(A, "ComboBox1")
                Dim Hinweis As Label = Element(Of Label)(A, "Label1")
                Zeile = CStr(Liste.Items(Kanal))
                Liste.SelectedIndex = Kanal
                Hinweise.Add(Hinweis.Text)
                Klick("Button1")(A)
                For Each Wert As Integer In Werte
                    Hinweise.Add(Hinweis.Text)
                    Stand.Setzen(Rohwert, New Byte() {CByte(Wert \ 256), CByte(Wert And 255)})
                    Klick("Button1")(A)
                Next
                Hinweise.Add(Hinweis.Text)
                ' Posted, so that the answers go on while ZumKani's message box is open.
                A.BeginInvoke(New MethodInvoker(Sub()
                                                    If Stumm Then Stand.Adressen.Clear()
                                                    Klick("Button1")(A)
                                                End Sub))
            End Sub
        MitGeraetVomTyp("KANI16DEMO",
                        Sub(F, Einheit)
                            Stand = Einheit
                            F.MenuItem16.PerformClick()
                            F.MenuItem7.PerformClick()
                            WartenBis(Function() F.ParameterFenster.Visible)
                            Assert.True(F.MenuItem29.Visible)
                            F.MenuItem29.PerformClick()
                            Pruefen(Einheit)
                        End Sub, New Action(Of Form)() {Eingabe("TextBox1", Customer), Abgleich}.Concat(Weitere).ToArray())
    End Sub

    <Fact>
    Public Sub Pt100KanalAbgleichen()
        ' Four readings a point are summed: 60 °C 1000, 20 °C 900, 120 °C 3000 give 4000, 3600
        ' and 12000; the table is 4000, 12000 - 4000, 4000 - 3600, 0.
        Pt100Abgleich({1000, 900, 3000},
                      Sub(Einheit) Assert.Equal(New Byte() {&HF, &HA0, &H1F, &H40, 1, &H90, 0, 0}, Einheit.Holen(Tabelle, 8)))
        Assert.Equal(" 2 K04 Fuehler: Pt100 3-Leiter", Zeile)
        Assert.Equal({"Der Analogkanal ist für " & vbCrLf & "Pt100 3-Leiter", "60 °C simulieren und OK-Button.",
                      "20 °C simulieren und OK-Button.", "120 °C simulieren und OK-Button.", "Neuen Abgleich übernehmen?"}, Hinweise)
        Assert.Equal({"Startbild", "Passwort", "Abgleich"}, Dialoge)
        Assert.Empty(Meldungen)
    End Sub

    <Fact>
    Public Sub Pt100UnterDemMittelpunktSchreibtNichts()
        ' 120 °C reads below 60 °C: the span 3200 - 4000 is negative.
        Pt100Abgleich({1000, 900, 800},
                      Sub(Einheit) Assert.Equal(New Byte() {&HF, 0, &H1E, 0, 1, &H80, 0, 0}, Einheit.Holen(Tabelle, 8)), Ok)
        Assert.Equal("Erfasste Werte nicht korrekt." & vbCrLf & "Abbruch", Meldungen.Single())
    End Sub

    <Fact>
    Public Sub AbgleichNurFuerKundeOderWerk()
        ' 4171 passes TestIdent, but only Customer and Factory get the menu item.
        MitGeraetVomTyp("KANI16DEMO",
                        Sub(F, Einheit)
                            F.MenuItem16.PerformClick()
                            F.MenuItem7.PerformClick()
                            WartenBis(Function() F.ParameterFenster.Visible)
                            Assert.True(Ident)
                            Assert.False(F.MenuItem29.Visible)
                        End Sub, Eingabe("TextBox1", "4171"))
    End Sub

    <Fact>
    Public Sub StummeEinheitBeimSchreibenWirdGemeldet()
        Stumm = True
        Try
            Pt100Abgleich({1000, 900, 3000},
                          Sub(Einheit) Assert.Equal(New Byte() {&HF, 0, &H1E, 0, 1, &H80, 0, 0}, Einheit.Holen(Tabelle, 8)), Ok)
        Finally
            Stumm = False
        End Try
        Assert.Equal("Time Out bei Datentransfer" & vbCrLf & "Abbruch", Meldungen.Single())
    End Sub

    ''' <summary>A channel whose function byte is unset (255) is listed without a function text.</summary>
    <Fact>
    Public Sub UnbelegterKanalOhneFunktionstext()
        MitGeraetVomTyp("KANI16DEMO",
                        Sub(F, Einheit)
                            Einheit.Setzen(&H120, {255})
                            F.MenuItem7.PerformClick()
                            WartenBis(Function() F.ParameterFenster.Visible)
                            Assert.Contains(Zeilen(F.ParameterFenster), Function(Z) Z.EndsWith(" K01 Fuehler: "))
                        End Sub)
    End Sub
End Class
