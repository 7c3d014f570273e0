' Stand-in for the controller unit (a device these machines lack), not the real unit. It answers
' the PC's telegrams (see protocol.md) over TCP on 127.0.0.1 from a 64 KiB memory that an image
' file fills; every reply is computed from the request and that memory.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class Einheit
    Private ReadOnly speicher(&HFFFF) As Byte
    ' Clock windows: second, minute, hour, day, month, year - 2000 (binary).
    Private ReadOnly uhrFenster As Integer() = {&H50, &H22F8}
    Private uhrOffset As TimeSpan = TimeSpan.Zero
    Private listener As TcpListener
    Private kunde As Socket
    Private laeuft As Boolean

    ''' <summary>Station addresses the unit answers.</summary>
    Public Property Adressen As New List(Of Byte) From {&HAE, &H70, &HFE}
    ''' <summary>Handshake: the PC echoes every reply byte before the checksum.</summary>
    Public Property HS As Boolean

    ''' <summary>Loads the memory from lines "AAAA: XX XX .."; "#" lines and blank lines are skipped.</summary>
    Public Sub New(imagePath As String)
        Dim nr As Integer = 0
        For Each zeile As String In File.ReadAllLines(imagePath)
            nr += 1
            Dim z As String = zeile.Trim()
            If z = "" OrElse z.StartsWith("#") Then Continue For
            Dim teile As String() = z.Split(":"c)
            Try
                If teile.Length <> 2 Then Throw New FormatException("no single ':'")
                Dim adr As Integer = HexZahl(teile(0))
                For Each w As String In teile(1).Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                    speicher(adr And &HFFFF) = CByte(HexZahl(w))
                    adr += 1
                Next
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                Throw New FormatException(imagePath & " line " & nr & ": expected 'AAAA: XX XX ..' (" & ex.Message & ")")
            End Try
        Next
    End Sub

    Friend Shared Function HexZahl(s As String) As Integer
        Return Integer.Parse(s.Trim(), NumberStyles.HexNumber, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Listens on 127.0.0.1:port (0 = a free port) and returns the port used.</summary>
    Public Function Starten(port As Integer) As Integer
        listener = New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        laeuft = True
        Dim t As New Thread(AddressOf Annehmen) With {.IsBackground = True}
        t.Start(listener)
        Return DirectCast(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    Public Sub Stoppen()
        laeuft = False
        If listener IsNot Nothing Then listener.Stop()
        SyncLock Me
            If kunde IsNot Nothing Then kunde.Close()
            kunde = Nothing
        End SyncLock
    End Sub

    ''' <summary>Writes memory; a write touching a clock window sets the clock from that window.</summary>
    Public Sub Setzen(adresse As Integer, werte As Byte())
        SyncLock speicher
            UhrEintragen()
            For i As Integer = 0 To werte.Length - 1
                speicher((adresse + i) And &HFFFF) = werte(i)
            Next
            For Each f As Integer In uhrFenster
                If adresse < f + 6 AndAlso adresse + werte.Length > f Then UhrUebernehmen(f)
            Next
            UhrEintragen()
        End SyncLock
    End Sub

    ''' <summary>Reads memory, the clock windows showing the live clock.</summary>
    Public Function Holen(adresse As Integer, anzahl As Integer) As Byte()
        SyncLock speicher
            UhrEintragen()
            Dim r(anzahl - 1) As Byte
            For i As Integer = 0 To anzahl - 1
                r(i) = speicher((adresse + i) And &HFFFF)
            Next
            Return r
        End SyncLock
    End Function

    Private Sub UhrEintragen()
        Dim t As DateTime = DateTime.Now + uhrOffset
        For Each f As Integer In uhrFenster
            speicher(f) = CByte(t.Second)
            speicher(f + 1) = CByte(t.Minute)
            speicher(f + 2) = CByte(t.Hour)
            speicher(f + 3) = CByte(t.Day)
            speicher(f + 4) = CByte(t.Month)
            speicher(f + 5) = CByte((t.Year - 2000) And &HFF)
        Next
    End Sub

    Private Sub UhrUebernehmen(f As Integer)
        Try
            Dim t As New DateTime(2000 + speicher(f + 5), speicher(f + 4), speicher(f + 3),
                                  speicher(f + 2), speicher(f + 1), speicher(f))
            uhrOffset = t - DateTime.Now
        Catch ex As ArgumentOutOfRangeException
            ' Not a valid date: the clock keeps its offset.
        End Try
    End Sub

    Private Sub Annehmen(o As Object)
        Dim l As TcpListener = DirectCast(o, TcpListener)
        Do While laeuft
            Dim s As Socket
            Try
                s = l.AcceptSocket()
            Catch ex As Exception ' stopped
                Exit Do
            End Try
            s.NoDelay = True
            Dim alt As Socket
            SyncLock Me
                alt = kunde
                kunde = s
            End SyncLock
            If alt IsNot Nothing Then alt.Close()
            Dim t As New Thread(AddressOf Bedienen) With {.IsBackground = True}
            t.Start(s)
        Loop
    End Sub

    ''' <summary>One byte, or -1 after ms milliseconds without one (ms &lt; 0: wait for ever).</summary>
    Private Function Lies(s As Socket, ms As Integer) As Integer
        Dim uhr As Stopwatch = Stopwatch.StartNew()
        Do
            If Not laeuft Then Throw New IOException("stopped")
            If s.Poll(100000, SelectMode.SelectRead) Then
                Dim b(0) As Byte
                If s.Receive(b) = 0 Then Throw New IOException("closed")
                Return b(0)
            End If
        Loop While ms < 0 OrElse uhr.ElapsedMilliseconds < ms
        Return -1
    End Function

    ''' <summary>Drops bytes until the line has been quiet for 300 ms.</summary>
    Private Sub Verwerfen(s As Socket)
        Do While Lies(s, 300) >= 0
        Loop
    End Sub

    Private Sub Bedienen(o As Object)
        Dim s As Socket = DirectCast(o, Socket)
        Try
            Do
                Dim tel(255) As Byte
                Dim b As Integer = Lies(s, -1)
                If Not Adressen.Contains(CByte(b)) Then
                    Verwerfen(s)
                    Continue Do
                End If
                tel(0) = CByte(b)
                s.Send(tel, 0, 1, SocketFlags.None)
                ' Bytes 1 .. L arrive in one burst; byte 2 is L, the checksum's index.
                Dim l As Integer = 2
                Dim i As Integer = 1
                Do While i <= l
                    b = Lies(s, 1000)
                    If b < 0 Then Exit Do
                    tel(i) = CByte(b)
                    If i = 2 Then l = b
                    i += 1
                Loop
                Dim summe As Integer = 0
                For k As Integer = 0 To l - 1
                    summe += tel(k)
                Next
                Dim antwort As Byte() = Nothing
                If b >= 0 AndAlso l >= 6 AndAlso (summe And &HFF) = tel(l) Then antwort = Beantworten(tel, l)
                If antwort Is Nothing Then
                    Verwerfen(s)
                Else
                    Senden(s, antwort)
                End If
            Loop
        Catch ex As Exception
            ' Connection closed, replaced or the unit stopped.
        Finally
            s.Close()
        End Try
    End Sub

    ''' <summary>The reply to a telegram with a good checksum at index l, or Nothing (stay silent).</summary>
    Private Function Beantworten(tel As Byte(), l As Integer) As Byte()
        Dim fn As Byte = tel(1)
        Dim unter As Byte = tel(3)
        Dim adr As Integer = tel(4) * 256 + tel(5)
        Dim status As Integer
        Dim daten As Byte() = {}
        If fn = &H37 AndAlso unter = 5 AndAlso l = 7 Then
            If tel(6) > 251 Then Return Nothing
            daten = Holen(adr, tel(6))
            status = &H85
        ElseIf (fn = &H37 OrElse fn = &H74) AndAlso (unter = 4 OrElse unter = &H14) AndAlso l >= 7 Then
            If Holen(&HFF, 1)(0) <> 0 Then
                status = &HF4 ' mode byte set: "operation mode must be OFF"
            Else
                Dim werte(l - 7) As Byte
                Array.Copy(tel, 6, werte, 0, werte.Length)
                Setzen(adr, werte)
                status = unter Or &H80
            End If
        Else
            Return Nothing
        End If
        Dim laenge As Integer = 4 + daten.Length
        Dim r(laenge) As Byte
        r(0) = tel(0)
        r(1) = fn
        r(2) = CByte(laenge)
        r(3) = CByte(status)
        daten.CopyTo(r, 4)
        Dim summe As Integer = 0
        For k As Integer = 0 To laenge - 1
            summe += r(k)
        Next
        r(laenge) = CByte(summe And &HFF)
        Return r
    End Function

    ''' <summary>Byte 0, wait for its echo; then the rest in a burst, or with HS byte by byte with echoes.</summary>
    Private Sub Senden(s As Socket, r As Byte())
        s.Send(r, 0, 1, SocketFlags.None)
        If Lies(s, 2000) <> r(0) Then Return
        If Not HS Then
            s.Send(r, 1, r.Length - 1, SocketFlags.None)
            Return
        End If
        For i As Integer = 1 To r.Length - 2
            s.Send(r, i, 1, SocketFlags.None)
            If Lies(s, 2000) <> r(i) Then Return
        Next
        s.Send(r, r.Length - 1, 1, SocketFlags.None)
    End Sub
End Class
