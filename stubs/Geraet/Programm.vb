' Stand-in for the controller unit (a device these machines lack), not the real unit.
' Geraet.exe IMAGEFILE [PORT] [--hs] [--adr AE,70,FE]; then standard input takes
' "set AAAA XX XX ..", "get AAAA N" (N decimal) and "quit". At the end of standard input it runs
' on until it is killed.
Imports System.IO
Imports System.Threading

Module Programm
    Sub Main(args As String())
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: Geraet.exe IMAGEFILE [PORT] [--hs] [--adr AE,70,FE]")
            Environment.Exit(2)
        End If
        Dim einh As Einheit
        Try
            einh = New Einheit(args(0))
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is FormatException
            Console.Error.WriteLine(ex.Message)
            Environment.Exit(2)
            Return
        End Try
        Dim port As Integer = 0
        Dim i As Integer = 1
        Do While i < args.Length
            If args(i) = "--hs" Then
                einh.HS = True
            ElseIf args(i) = "--adr" AndAlso i + 1 < args.Length Then
                i += 1
                einh.Adressen = args(i).Split(","c).Select(Function(a) CByte(Einheit.HexZahl(a))).ToList()
            Else
                port = Integer.Parse(args(i))
            End If
            i += 1
        Loop
        port = einh.Starten(port)
        Console.WriteLine("listening on 127.0.0.1:" & port)
        Console.Out.Flush()
        Do
            Dim zeile As String = Console.ReadLine()
            If zeile Is Nothing Then Thread.Sleep(Timeout.Infinite)
            Dim w As String() = zeile.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If w.Length = 0 Then Continue Do
            Try
                Select Case w(0).ToLowerInvariant()
                    Case "quit"
                        einh.Stoppen()
                        Return
                    Case "set"
                        einh.Setzen(Einheit.HexZahl(w(1)), w.Skip(2).Select(Function(x) CByte(Einheit.HexZahl(x))).ToArray())
                        Console.WriteLine("ok")
                    Case "get"
                        Dim adr As Integer = Einheit.HexZahl(w(1))
                        Dim werte As Byte() = einh.Holen(adr, Integer.Parse(w(2)))
                        Console.WriteLine(adr.ToString("X4") & ": " & String.Join(" ", werte.Select(Function(x) x.ToString("X2"))))
                    Case Else
                        Console.WriteLine("? set AAAA XX .. | get AAAA N | quit")
                End Select
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is IndexOutOfRangeException
                Console.WriteLine("? " & ex.Message)
            End Try
            Console.Out.Flush()
        Loop
    End Sub
End Module
