Imports System.Net
Imports System.Net.Sockets
Imports LorroFen

''' <summary>
''' Runs the modem dialog against a loopback TCP listener that acts as the modem on COM2. Each
''' accepted connection carries one command, which is recorded and answered with CONNECT 9600 for
''' ATD commands and OK for anything else. The SCOM_COM2 variable gives the program the listener's
''' port before it starts. The answers then dial 0815 and hang up, and Init.Modem and OnLine are
''' checked after each step.
''' </summary>
Public Class ModemTests
    ''' <summary>A modem on COM2 that answers ATD with CONNECT and records the commands.</summary>
    <Fact>
    Public Sub WaehlenUndAuflegen()
        Dim Befehle As New List(Of String)
        ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint below.
        Dim Horcher As New TcpListener(IPAddress.Loopback, 0)
        Horcher.Start()
        Dim Modem As New Threading.Thread(
            Sub()
                Try
                    Do
                        Using Verbindung As TcpClient = Horcher.AcceptTcpClient(), Strom = Verbindung.GetStream()
                            Dim Puffer(255) As Byte
                            ' A single Read is taken as the whole command, and Trim drops the line
                            ' ending, so ATD0815 followed by CR is recorded as "ATD0815".
                            Dim Befehl As String = Text.Encoding.ASCII.GetString(Puffer, 0, Strom.Read(Puffer, 0, 256)).Trim()
                            SyncLock Befehle : Befehle.Add(Befehl) : End SyncLock
                            Dim Antwort = Text.Encoding.ASCII.GetBytes(If(Befehl.StartsWith("ATD"), "CONNECT 9600", "OK") & vbCrLf)
                            Strom.Write(Antwort, 0, Antwort.Length)
                            Threading.Thread.Sleep(300)
                        End Using
                    Loop
                Catch ex As SocketException
                End Try
            End Sub) With {.IsBackground = True}
        Modem.Start()
        Environment.SetEnvironmentVariable("SCOM_COM2", "socket://127.0.0.1:" & CType(Horcher.LocalEndpoint, IPEndPoint).Port)
        Arbeitsordner.Neu()
        Dim Verbunden, Getrennt As Boolean
        Try
            Ausfuehren(Sub()
                           Dim F As Form1 = Arbeitsordner.Starten()
                           Assert.False(F.MenuItem31.Visible)
                           Call New ModemVB().ShowDialog()
                       End Sub, Ok,
                       Sub(M)
                           Eingabe("TextBox1", "0815", "Button2")(M)
                           Warten(1000)
                           Verbunden = Init.Modem And OnLine
                           Klick("Button3")(M)
                           Warten(500)
                           Getrennt = Not Init.Modem And Not OnLine
                           M.Close()
                       End Sub)
        Finally
            ' Stopping the listener makes the blocked AcceptTcpClient throw a SocketException,
            ' which ends the modem thread through its empty Catch.
            Horcher.Stop()
            Environment.SetEnvironmentVariable("SCOM_COM2", Nothing)
        End Try
        Assert.True(Verbunden)
        Assert.True(Getrennt)
        ' Exactly these two commands must arrive, in this order; any further command, such as an
        ' init string, fails the check.
        Assert.Equal(New String() {"ATD0815", "ATH"}, Befehle)
    End Sub
End Class
