Imports LorroFen

Public Class StartTests
    <Fact>
    Public Sub EntryLiestParaWinCfg()
        Dim Ordner As String = Arbeitsordner.Neu()
        IO.File.WriteAllText("ParaWin.cfg", IO.File.ReadAllText("ParaWin.cfg").Replace("COM1" & vbCrLf, "COM7" & vbCrLf).Replace("9600", "2400"))
        Ausfuehren(Sub()
                       Dim Fenster As Form1 = Arbeitsordner.Starten()
                       Assert.Equal(7, CInt(PortNummer))
                       Assert.Equal("2400", Baud)
                       Assert.Equal("DEUTSCH", Sprache)
                       Assert.Equal("Sollwerte", Sollwertpfad)
                       Assert.False(HS)
                       Assert.Equal("&Einstellungen", Fenster.MenuItem1.Text)
                       Assert.Equal(Ordner, KonPfad)
                   End Sub, Ok)
    End Sub
End Class
