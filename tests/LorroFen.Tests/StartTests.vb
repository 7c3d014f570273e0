Imports LorroFen

Public Class StartTests
    <Fact>
    Public Sub EntryLiestParaWinCfg()
        Dim Ordner As String = Arbeitsordner.Neu()
        ' Only a COM1 that ends its line is replaced, so the edited file should give port 7 and
        ' 2400 baud, as asserted below.
        IO.File.WriteAllText("ParaWin.cfg", IO.File.ReadAllText("ParaWin.cfg").Replace("COM1" & vbCrLf, "COM7" & vbCrLf).Replace("9600", "2400"))
        Ausfuehren(Sub()
                       Dim Fenster As Form1 = Arbeitsordner.Starten()
                       ' CInt makes the check independent of how PortNummer stores the port.
                       Assert.Equal(7, CInt(PortNummer))
                       Assert.Equal("2400", Baud)
                       Assert.Equal("DEUTSCH", Sprache)
                       Assert.Equal("Sollwerte", Sollwertpfad)
                       Assert.False(HS)
                       Assert.Equal("&Einstellungen", Fenster.MenuItem1.Text)
                       Assert.Equal(Ordner, KonPfad)
                   End Sub, Ok)
    End Sub

    ''' <summary>The start screen closes by itself at start; from Info > Version it waits for OK.</summary>
    <Fact>
    Public Sub StartbildUndVersion()
        Arbeitsordner.Neu()
        Dim Offen, BeimStartOffen As Boolean
        Dim Text As String = Nothing
        Ausfuehren(Sub() Arbeitsordner.Starten().MenuItem37.PerformClick(),
                   Sub(S)
                       ' Four seconds give the start screen time to close by itself before Visible
                       ' is read.
                       Warten(4000)
                       BeimStartOffen = S.Visible
                   End Sub,
                   Sub(S)
                       Warten(4000)
                       Offen = S.Visible
                       Text = Element(Of Label)(S, "Label2").Text
                       ' Only the Version screen is closed with OK, because the start screen
                       ' should already be gone.
                       Ok(S)
                   End Sub)
        Assert.False(BeimStartOffen)
        Assert.True(Offen)
        Assert.StartsWith("Version ", Text)
    End Sub
End Class
