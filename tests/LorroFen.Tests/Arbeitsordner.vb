<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh copy of data/ in a temporary folder, made the working directory, as the program is
''' started in the folder that holds ParaWin.cfg.
''' </summary>
Public Module Arbeitsordner
    Public Function Neu() As String
        Dim Quelle As String = IO.Path.GetDirectoryName(GetType(Arbeitsordner).Assembly.Location)
        Do Until IO.File.Exists(IO.Path.Combine(Quelle, "data", "ParaWin.cfg"))
            Quelle = IO.Path.GetDirectoryName(Quelle)
        Loop
        Dim Ziel As String = IO.Path.Combine(IO.Path.GetTempPath(), "lorrofen-" & Guid.NewGuid().ToString("N"))
        Kopieren(IO.Path.Combine(Quelle, "data"), Ziel)
        ChDir(Ziel)
        Return Ziel
    End Function

    Private Sub Kopieren(ByVal Von As String, ByVal Nach As String)
        IO.Directory.CreateDirectory(Nach)
        For Each Datei As String In IO.Directory.GetFiles(Von)
            IO.File.Copy(Datei, IO.Path.Combine(Nach, IO.Path.GetFileName(Datei)))
        Next
        For Each Ordner As String In IO.Directory.GetDirectories(Von)
            Kopieren(Ordner, IO.Path.Combine(Nach, IO.Path.GetFileName(Ordner)))
        Next
    End Sub

    ''' <summary>Starts the program's main window there, the start screen answered with OK.</summary>
    Public Function Starten() As LorroFen.Form1
        Dim Fenster As New LorroFen.Form1
        Fenster.Show()
        Return Fenster
    End Function
End Module
