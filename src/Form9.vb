''' <summary>
''' Info zum Warten: one telegram exchange per ShowDialog. The caller fills TelWert(0 ..
''' TelWert(2)-1); the form sends it with its checksum and receives the reply into TelWert the
''' same way as Form1's TelIni, TelSenden and AxScom2_OnComm. Afterwards DatenFehler is 0 on
''' success, 1 wrong echo, 2 checksum, 4 port failure, 5 time-out, or TelWert(3) from 240 on.
''' </summary>
Public Class Form9
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>Load runs on every ShowDialog; the exchange starts once the form shows.</summary>
    Private Sub Form9_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = strtexte(104)
        Start.Enabled = True
    End Sub

    Private Sub Start_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Start.Tick
        Start.Enabled = False
        DatenFehler = 0
        Try
            If Modem = False Then
                AxSCom1.CommPort = PortNummer
            Else
                AxSCom1.CommPort = PortModem
            End If
            AxSCom1.Settings = Baud & ",N,8,1"
            AxSCom1.PortOpen = True
            AxSCom1.InputMode = 1
            AxSCom1.RThreshold = 1
            AxSCom1.SThreshold = 0
            AxSCom1.InputLen = 0
            o = AxSCom1.Input       'löscht Puffer
            If ProtNummer = 3 Then TelWert(0) = 112
            ' Header first; the rest follows the echo.
            NeuesZ = False
            AxSCom1.Output = TelWert(0)
            CheckSumme = TelWert(0)
            DVStep = 1
            TimeOut.Interval = 1000
            TimeOut.Enabled = True
        Catch
            Ende(4)
        End Try
    End Sub

    Private Sub AxSCom1_OnComm(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxSCom1.OnComm
        Dim i As Integer

        If AxSCom1.CommEvent <> MSCommLib.OnCommConstants.comEvReceive Then Exit Sub
        NeuesZ = True
        buffer = AxSCom1.Input
        If DVStep = 1 Then          'Echo der Slaveadresse
            If buffer(0) <> TelWert(0) Then Ende(1) : Exit Sub
            For i = 1 To TelWert(2) - 1
                AxSCom1.Output = TelWert(i)
                CheckSumme = (CheckSumme + TelWert(i)) Mod 256
            Next
            AxSCom1.Output = CheckSumme
            DVStep = 2
        ElseIf DVStep = 2 Then      'erstes Byte der Antwort, wird zurückgesendet
            TelWert(0) = buffer(0)
            AxSCom1.Output = TelWert(0)
            CheckSumme = TelWert(0)
            Zist = 1
            TelWert(2) = 6          'Vorbelegen, bis die Länge empfangen ist
            DVStep = 3
        ElseIf DVStep = 3 Then      'ohne HS alles auf einmal, mit HS jedes Byte mit Echo
            For i = 0 To buffer.Length - 1
                TelWert(Zist) = buffer(i)
                If Zist >= TelWert(2) Then Ende(0) : Exit Sub
                If HS Then AxSCom1.Output = buffer(i)
                CheckSumme = (CheckSumme + buffer(i)) Mod 256
                Zist += 1
            Next
        End If
    End Sub

    ''' <summary>A whole interval without a byte ends the exchange with DatenFehler 5.</summary>
    Private Sub TimeOut_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeOut.Tick
        If NeuesZ = False Then Ende(5)
        NeuesZ = False
    End Sub

    Private Sub Ende(ByVal Fehler As Integer)
        TimeOut.Enabled = False
        AxSCom1.PortOpen = False
        DatenFehler = Fehler
        If Fehler = 0 Then
            If TelWert(Zist) <> CheckSumme Then DatenFehler = 2
            If TelWert(3) >= 240 Then DatenFehler = TelWert(3)
        End If
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
