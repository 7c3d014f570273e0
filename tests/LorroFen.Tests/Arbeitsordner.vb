<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh copy of data/ in a temporary folder, made the working directory, as the program is
''' started in the folder that holds ParaWin.cfg.
''' </summary>
Public Module Arbeitsordner
    ''' <summary>The checkout: the folder above the tests that holds data/ParaWin.cfg.</summary>
    Public Function Wurzel() As String
        Wurzel = IO.Path.GetDirectoryName(GetType(Arbeitsordner).Assembly.Location)
        Do Until IO.File.Exists(IO.Path.Combine(Wurzel, "data", "ParaWin.cfg"))
            Wurzel = IO.Path.GetDirectoryName(Wurzel)
        Loop
    End Function

    Public Function Neu() As String
        Dim Ziel As String = IO.Path.Combine(IO.Path.GetTempPath(), "lorrofen-" & Guid.NewGuid().ToString("N"))
        Kopieren(IO.Path.Combine(Wurzel(), "data"), Ziel)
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

    ''' <summary>
    ''' The unit's stand-in with the memory image of a type, on a free loopback port that COM1
    ''' points at.
    ''' </summary>
    Public Function Geraet(ByVal Typ As String) As Geraet.Einheit
        Dim Einheit As New Geraet.Einheit(IO.Path.Combine(Wurzel(), "stubs", "Geraet", Typ & ".img"))
        Environment.SetEnvironmentVariable("SCOM_COM1", "socket://127.0.0.1:" & Einheit.Starten(0))
        Return Einheit
    End Function

    ''' <summary>
    ''' Runs a test with the program started and the demo unit's stand-in answering on COM1;
    ''' the start screen is answered before the given answers.
    ''' </summary>
    Public Sub MitGeraet(ByVal Ablauf As Action(Of LorroFen.Form1, Geraet.Einheit), ByVal ParamArray Antworten() As Action(Of Form))
        MitGeraetVomTyp("KSY041DEMO", Ablauf, Antworten)
    End Sub

    ''' <summary>The same with the stand-in of another unit type (stubs/Geraet/&lt;Typ&gt;.img).</summary>
    Public Sub MitGeraetVomTyp(ByVal Typ As String, ByVal Ablauf As Action(Of LorroFen.Form1, Geraet.Einheit), ByVal ParamArray Antworten() As Action(Of Form))
        Neu()
        Dim Einheit As Geraet.Einheit = Geraet(Typ)
        Try
            Ausfuehren(Sub() Ablauf(Starten(), Einheit), New Action(Of Form)() {Ok}.Concat(Antworten).ToArray())
        Finally
            Einheit.Stoppen()
        End Try
    End Sub

    ''' <summary>
    ''' Runs a test with the program started and the demo unit's setpoint file opened; the start
    ''' screen and the open dialog are answered before the given answers.
    ''' </summary>
    Public Sub MitDatei(ByVal Ablauf As Action(Of LorroFen.Form1), ByVal ParamArray Antworten() As Action(Of Form))
        Neu()
        Ausfuehren(Sub()
                       Dim Fenster As LorroFen.Form1 = Starten()
                       Fenster.MenuItem3.PerformClick()
                       Ablauf(Fenster)
                   End Sub, New Action(Of Form)() {Ok, Datei("DEMO.SY0")}.Concat(Antworten).ToArray())
    End Sub

    ''' <summary>Starts the program's main window there, the start screen answered with OK.</summary>
    Public Function Starten() As LorroFen.Form1
        ' A new start has fresh module variables; these are the ones an earlier test may leave set.
        DatenHolenAktiv = False
        Task = ""
        TaskAlt = ""
        Dim Fenster As New LorroFen.Form1
        Fenster.Show()
        Return Fenster
    End Function
End Module
