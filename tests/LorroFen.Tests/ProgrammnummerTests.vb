Imports LorroFen

''' <summary>
''' Optionen > Programm (the program number of a unit with the K0 = 0 identification, program
''' type 002) and Optionen > Slave Adress, with the stand-in of that unit.
''' </summary>
Public Class ProgrammnummerTests
    Private Const Typ As String = "A70-002"

    ''' <summary>
    ''' MenuItem7 reads the parameters from the unit. WartenBis pumps messages for up to 10 seconds
    ''' until the list shows; on timeout it just returns, and the asserts that follow then fail.
    ''' </summary>
    Private Shared Sub Holen(ByVal F As Form1)
        F.MenuItem7.PerformClick()
        WartenBis(Function() F.ParameterFenster.Visible)
    End Sub

    ''' <summary>Parameter aus Gerät, then the Fertigung's number typed in Ident Nummer.</summary>
    Private Shared Sub AlsFertigung(ByVal F As Form1)
        Holen(F)
        ' MenuItem16 opens the password dialog, and the answer FERTIGUNG is expected to set Ident
        ' and show MenuItem34.
        F.MenuItem16.PerformClick()
        Assert.True(Ident)
        Assert.True(F.MenuItem34.Visible)
    End Sub

    ''' <summary>Answers Programmnummer with a number, after noting the number it shows.</summary>
    Private Shared Function Nummer(ByVal Neu As String, ByVal Gezeigt As List(Of String), Optional ByVal Zusatz As Boolean = False) As Action(Of Form)
        Return Sub(P)
                   ' The shown values are noted before anything changes: the number in TextBox1,
                   ' the label of RadioButton1, and whether RadioButton2 is checked.
                   Gezeigt.Add(Element(Of TextBox)(P, "TextBox1").Text)
                   Gezeigt.Add(Element(Of RadioButton)(P, "RadioButton1").Text)
                   Gezeigt.Add(CStr(Element(Of RadioButton)(P, "RadioButton2").Checked))
                   If Zusatz Then Element(Of RadioButton)(P, "RadioButton1").Checked = True
                   ' This dialog's confirming button is named OK, not Button2.
                   Eingabe("TextBox1", Neu, "OK")(P)
               End Sub
    End Function

    <Fact>
    Public Sub NeueProgrammnummerSchreiben()
        Dim Gezeigt As New List(Of String)
        ' The answers, in order, are the password dialog and then Programmnummer, which first
        ' tries an empty number.
        MitGeraetVomTyp(Typ, Sub(F, Einheit)
                                 AlsFertigung(F)
                                 Assert.Contains("      2 P03-Programmnummer", Zeilen(F.ParameterFenster))
                                 F.MenuItem34.PerformClick()
                                 ' Taking 3 changes the byte at &H1A0 from 2 to 3 and the byte at
                                 ' &H16F from &H54 to &H57. The refused number in the next test
                                 ' leaves both at their old values.
                                 Assert.Equal(New Byte() {3}, Einheit.Holen(&H1A0, 1))
                                 Assert.Equal(New Byte() {&H11}, Einheit.Holen(&H1A5, 1))
                                 Assert.Equal(New Byte() {&H57}, Einheit.Holen(&H16F, 1))
                                 Assert.False(F.ParameterFenster.Visible)
                                 Assert.False(ParamAusGerät)
                                 Assert.False(F.MenuItem34.Visible)
                             End Sub, Eingabe("TextBox1", "FERTIGUNG"),
                             Sub(P)
                                 Dim Feld As TextBox = Element(Of TextBox)(P, "TextBox1")
                                 Dim Alt As String = Feld.Text
                                 ' An empty number is refused and the dialog stays open. The old
                                 ' text is put back so that Nummer notes 2 rather than an empty
                                 ' string.
                                 Eingabe("TextBox1", "", "OK")(P)
                                 Assert.True(P.Visible)
                                 Feld.Text = Alt
                                 Nummer("3", Gezeigt, True)(P)
                             End Sub)
        Assert.Equal({"2", "Mit Zusatzfunktionen", "True"}, Gezeigt)
        ' No message box appears between the three dialogs.
        Assert.Equal(New String() {"Startbild", "Passwort", "Programmnummer"}, Dialoge)
    End Sub

    <Fact>
    Public Sub FremdeProgrammnummerSchreibtNichts()
        Dim Gezeigt As New List(Of String)
        MitGeraetVomTyp(Typ, Sub(F, Einheit)
                                 AlsFertigung(F)
                                 F.MenuItem34.PerformClick()
                                 ' Number 5 is refused: the six bytes from &H1A0 and the byte at
                                 ' &H16F keep their values, and the list stays loaded.
                                 Assert.Equal(New Byte() {2, 4, &H14, 2, &H18, &H3B}, Einheit.Holen(&H1A0, 6))
                                 Assert.Equal(New Byte() {&H54}, Einheit.Holen(&H16F, 1))
                                 Assert.True(F.ParameterFenster.Visible)
                                 Assert.True(ParamAusGerät)
                             End Sub, Eingabe("TextBox1", "FERTIGUNG"), Nummer("5", Gezeigt, True))
        Assert.Equal({"2", "Mit Zusatzfunktionen", "True"}, Gezeigt)
    End Sub

    <Fact>
    Public Sub ProgrammNurFuerDieFertigung()
        MitGeraetVomTyp(Typ, Sub(F, Einheit)
                                 Holen(F)
                                 F.MenuItem16.PerformClick()
                                 Assert.False(F.MenuItem34.Visible)
                                 ' With the password 4171, MenuItem34 stays hidden, and even when
                                 ' clicked directly it opens no dialog and writes nothing.
                                 F.MenuItem34.PerformClick()
                                 Assert.Equal(New Byte() {2}, Einheit.Holen(&H1A0, 1))
                             End Sub, Eingabe("TextBox1", "4171"))
        Assert.Equal(New String() {"Startbild", "Passwort"}, Dialoge)
    End Sub

    <Fact>
    Public Sub SlaveAdresseAendern()
        MitGeraetVomTyp(Typ, Sub(F, Einheit)
                                 F.MenuItem16.PerformClick()
                                 Assert.True(F.MenuItem33.Visible)
                                 ' The first click opens TextBox1 with the current address in hex,
                                 ' AE. The second click takes AF and hides the box again.
                                 F.MenuItem33.PerformClick()
                                 Assert.True(F.TextBox1.Visible)
                                 Assert.Equal("AE", F.TextBox1.Text)
                                 F.TextBox1.Text = "AF"
                                 F.MenuItem33.PerformClick()
                                 Assert.False(F.TextBox1.Visible)
                                 Assert.Equal("Slave Adress AF", F.MenuItem33.Text)
                                 ' The unit is made to answer only at &HAF, so the read that
                                 ' follows succeeds only if the program now uses AF.
                                 Einheit.Adressen = New List(Of Byte) From {&HAF}
                                 Holen(F)
                                 Assert.Contains("   1500 P02-Nenndrehzahl", Zeilen(F.ParameterFenster))
                             End Sub, Eingabe("TextBox1", "MEISTER"))
    End Sub

    <Fact>
    Public Sub SlaveAdresseAusserhalbBleibt()
        MitGeraetVomTyp(Typ, Sub(F, Einheit)
                                 F.MenuItem16.PerformClick()
                                 ' 100 read as hex is 256, beyond a byte, and XY is not hex. Both
                                 ' entries leave the address at AE, which is &HAE, or 174.
                                 For Each Eingabetext In {"100", "XY"}
                                     F.MenuItem33.PerformClick()
                                     F.TextBox1.Text = Eingabetext
                                     F.MenuItem33.PerformClick()
                                     Assert.False(F.TextBox1.Visible)
                                     Assert.Equal("Slave Adress AE", F.MenuItem33.Text)
                                 Next
                                 Assert.Equal(&HAE, CInt(SlaveAdress))
                             End Sub, Eingabe("TextBox1", "WERK04"))
    End Sub
End Class
