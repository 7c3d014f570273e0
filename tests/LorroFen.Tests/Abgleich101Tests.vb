Imports LorroFen

''' <summary>
''' Optionen > Abgleich for a unit of the 101 family (form Abgleich101), with the stand-in of the
''' demo type K101DEMO01: the Customer calibrates; the pairs come from the .KPA SPWStart: section.
''' </summary>
Public Class Abgleich101Tests
    Private Const Typ As String = "K101DEMO01"
    Private Shared Einheit As Geraet.Einheit
    Private Shared Texte As New List(Of String)
    Private Shared Fehler As Exception

    ''' <summary>Ident number of the Customer typed, parameters read from the unit, Abgleich opened.</summary>
    Private Shared Sub AbgleichOeffnen(ByVal F As Form1, ByVal E As Geraet.Einheit)
        Einheit = E
        Texte.Clear()
        Fehler = Nothing
        F.MenuItem16.PerformClick()
        F.MenuItem7.PerformClick()
        WartenBis(Function() F.ParameterFenster.Visible)
        Assert.True(F.MenuItem29.Visible)
        F.MenuItem29.PerformClick()
        If Fehler IsNot Nothing Then Throw New Exception(Fehler.Message, Fehler)
    End Sub

    ''' <summary>Notes the step's text, plays the signal (words at the address) into the unit, presses OK.</summary>
    Private Shared Sub Schritt(ByVal D As Form, ByVal Adresse As Integer, ByVal ParamArray Werte() As Integer)
        Texte.Add(Element(Of Label)(D, "Label2").Text)
        Einheit.Setzen(Adresse, Werte.SelectMany(Function(W) New Byte() {CByte(W \ 256), CByte(W Mod 256)}).ToArray())
        Klick("OK")(D)
    End Sub

    ''' <summary>
    ''' Answers the form Abgleich101 with its steps, posted so that they run in the form's own
    ''' loop, where the message boxes they open are answered in turn.
    ''' </summary>
    Private Shared Function Schritte(ByVal Ablauf As Action(Of Form)) As Action(Of Form)
        Return Sub(D) D.BeginInvoke(Sub()
                                        Try
                                            Ablauf(D)
                                        Catch ex As Exception
                                            Fehler = ex
                                            D.DialogResult = DialogResult.Cancel
                                        End Try
                                    End Sub)
    End Function

    Private Shared ReadOnly Kunde As Action(Of Form) = Eingabe("TextBox1", Init.Customer)
    Private Shared ReadOnly Werkssatz As Byte() = {1, &HF0, 6, 0, 1, &HF0, 6, 0, 1, &HF0, 6, 0, 0, 0, 0, 0, 4, &H10}

    <Fact>
    Public Sub KundeGleichtAbUndSchreibtSeinenSatz()
        MitGeraetVomTyp(Typ, Sub(F, E)
                                 AbgleichOeffnen(F, E)
                                 Assert.Equal(New Byte() {1, &HFE, 6, 4, 2, 2, 5, &HFC, 1, &HF9, 6, &H13}, E.Holen(&H2100, 12))
                                 Assert.Equal(New Byte() {4, 0}, E.Holen(&H2110, 2))
                                 Assert.Equal(Werkssatz, E.Holen(&H2180, 18))
                             End Sub, Kunde,
                        Schritte(Sub(D)
                                     Schritt(D, &H2240, 510, 514, 505)
                                     Schritt(D, &H2240, 2050, 2046, 2060)
                                     Schritt(D, &H2246, 1024)
                                 End Sub), Ja, Ja)
        Assert.Equal({"100 V an L1, L2, L3 anlegen", "400 V an L1, L2, L3 anlegen", "5 A an I anlegen"}, Texte)
        Assert.Equal({"Neuen Abgleich übernehmen?" & vbCrLf & "  1 = 2050" & vbCrLf & "  2 = 2046" & vbCrLf & "  3 = 2060",
                      "Neuen Abgleich übernehmen?" & vbCrLf & "1 = 1024"}, Meldungen)
    End Sub

    <Fact>
    Public Sub ZuKleinerWertWirdGemeldetUndNichtGeschrieben()
        MitGeraetVomTyp(Typ, Sub(F, E)
                                 AbgleichOeffnen(F, E)
                                 Assert.Equal(Werkssatz, E.Holen(&H2100, 18))
                                 Assert.Equal(Werkssatz, E.Holen(&H2180, 18))
                             End Sub, Kunde,
                        Schritte(Sub(D)
                                     Schritt(D, &H2240, 80, 514, 505)
                                     Texte.Add(Element(Of Label)(D, "Label2").Text)
                                     Klick("Cancel")(D)
                                 End Sub), Ok)
        ' The failed low reading skips its high step: the next pair follows.
        Assert.Equal({"100 V an L1, L2, L3 anlegen", "5 A an I anlegen"}, Texte)
        Assert.Equal("Simulierte Werte zu klein." & vbCrLf & "Abgleich wird angebrochen." & vbCrLf & "Wert  1 = 80" & vbCrLf &
                     "Wert  2 = 514" & vbCrLf & "Wert  3 = 505" & vbCrLf & "Minimum  = 256", Meldungen.Single())
    End Sub

    <Fact>
    Public Sub ZuKleineDifferenzWirdGemeldetUndNichtGeschrieben()
        MitGeraetVomTyp(Typ, Sub(F, E)
                                 AbgleichOeffnen(F, E)
                                 Assert.Equal(Werkssatz, E.Holen(&H2100, 18))
                             End Sub, Kunde,
                        Schritte(Sub(D)
                                     Schritt(D, &H2240, 700, 514, 505)
                                     Schritt(D, &H2240, 2050, 2046, 2060)
                                     Klick("Cancel")(D)
                                 End Sub), Ok)
        Assert.StartsWith("Differenz zwischen Abgleichpunkten zu klein.", Meldungen.Single())
        Assert.Contains("Wert  1 = 1350", Meldungen.Single())
        Assert.EndsWith("Min. Differenz = 1400", Meldungen.Single())
    End Sub
End Class
