''' <summary>
''' Reads a device's clock over a serial port and shows it next to the PC time, and on request sets
''' the device clock from the PC. TelIni starts each exchange: it opens and drains the port, then
''' TelSenden sends the address byte. Each received byte raises AxSCom4_OnComm, which advances the
''' shared step counter DVStep: first it checks the echoed address and sends the rest of the
''' telegram with its checksum, then it collects the reply into TelWert. DatenVKEnde or the
''' one-second Timeout (error 5) finishes the exchange, and Task then decides the next step: "1"
''' shows the time, while "2" switches to "1" and reads back. UhrAnzeigen re-enables SekIntervall,
''' whose tick queries again, so the display keeps polling until Cancel's EndFlag is seen.
''' </summary>
Public Class UhrStell
    Dim Seite As Boolean
    Dim UhrPC As String
    ''' <summary>
    ''' Set by Cancel and only acted on at the next query or at the end of an exchange, never
    ''' immediately.
    ''' </summary>
    Dim EndFlag As Boolean
    ''' <summary>
    ''' Zero-padded text parts of the device time and the reply bytes gathered during an exchange.
    ''' </summary>
    Dim t, mo, j, s, mi, se, TelegrammNeu, UhrGerät As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub UhrStell_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Windows konformen COM Port aufmachen
        btnCancel.Text = strtexte(63)
        btnStellen.Text = strtexte(157)
        EndFlag = False
        TelWert(0) = SlaveAdress
        TelWert(1) = "&H37"
        ' TelWert(2) bounds the send loop: with 7, TelSenden sends indices 1 to 6 after the
        ' address, then the checksum.
        TelWert(2) = 7
        TelWert(3) = 5
        TelWert(4) = 0
        TelWert(5) = "&H50"
        ' Form "3" replaces only bytes 4 and 5, and the rest of the telegram stays the same.
        If UhrForm = "3" Then
            TelWert(4) = "&H22"
            TelWert(5) = "&Hf8"
        End If
        TelWert(6) = 6
        Task = "1"
        Call TelIni()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        EndFlag = True
    End Sub

    Private Sub ende()

        SekIntervall.Enabled = False
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnStellen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStellen.Click
        ' Uhr aktualisieren
        SekIntervall.Enabled = False

        TelWert(0) = SlaveAdress
        TelWert(1) = "&H37"
        ' With 12, indices 1 to 11 are sent, so the six time bytes at 6 to 11 are included.
        TelWert(2) = 12
        TelWert(3) = "&H14"
        TelWert(4) = 0
        TelWert(5) = "&H50"
        If UhrForm = "3" Then
            TelWert(4) = "&H22"
            TelWert(5) = "&Hf8"
        End If

        ' One reading of the time for all fields.
        Dim Jetzt As Date = Date.Now
        TelWert(6) = Jetzt.Second
        TelWert(7) = Jetzt.Minute
        TelWert(8) = Jetzt.Hour
        TelWert(9) = Jetzt.Day
        TelWert(10) = Jetzt.Month
        ' Two-digit year, e.g. 2024 gives 24, which UhrAnzeigen later expands back with the "20"
        ' prefix.
        TelWert(11) = Jetzt.Year - 2000

        ' Task "2" makes the end of this exchange start a read, so the new device time gets
        ' displayed.
        Task = "2"

        Call TelIni()

    End Sub


    Private Sub UhrAbfragen()

        SekIntervall.Enabled = False


        ' Or evaluates both Focus calls, and the query runs only if one of them returns True.
        If btnStellen.Focus Or btnCancel.Focus() Then

            'Uhr abfragen
            TelWert(0) = SlaveAdress
            TelWert(1) = "&H37"
            TelWert(2) = 7
            TelWert(3) = 5
            TelWert(4) = 0
            TelWert(5) = "&H50"
            If UhrForm = "3" Then
                TelWert(4) = "&H22"
                TelWert(5) = "&Hf8"
            End If
            TelWert(6) = 6
            Task = "1"
            ' Checking here lets Cancel close the form without opening another exchange.
            If EndFlag Then
                ende()
            Else
                Call TelIni()
            End If

        End If


    End Sub

    Private Sub UhrAnzeigen()

        ' On an error the device label keeps its previous text, but the PC time below is still
        ' refreshed.
        If DatenFehler = 0 Then
            ' Reply layout: 4 second, 5 minute, 6 hour, 7 day, 8 month, 9 year; single digits are
            ' padded, e.g. 7 becomes "07".
            t = TelWert(7)
            If Len(t) < 2 Then t = "0" + t
            mo = TelWert(8)
            If Len(mo) < 2 Then mo = "0" + mo
            j = TelWert(9)
            If Len(j) < 2 Then
                j = "0" + j
            End If
            ' Years below 40 get "20" prepended, e.g. 24 becomes "2024"; higher values stay two
            ' digits.
            If TelWert(9) < 40 Then j = "20" + j

            se = TelWert(4)
            If Len(se) < 2 Then se = "0" + se
            mi = TelWert(5)
            If Len(mi) < 2 Then mi = "0" + mi
            s = TelWert(6)
            If Len(s) < 2 Then s = "0" + s

            UhrGerät = t + "." + mo + "." + j + " " + s + ":" + mi + ":" + se
            lblUnitTime.Text = strtexte(121) + " " + UhrGerät

        End If
        UhrPC = Date.Now.ToString
        lblPCTime.Text = strtexte(120) + " " + UhrPC
        SekIntervall.Enabled = True


    End Sub

    Private Sub SekIntervall_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SekIntervall.Tick

        ' Stopped first so a slow exchange can't overlap with the next tick.
        SekIntervall.Enabled = False

        UhrAbfragen()
    End Sub

    Private Sub TelIni()

        Try

            Dim i, CharToRead As Integer

            DatenFehler = 0
            If Modem = False Then
                AxSCom4.CommPort = PortNummer
            Else
                AxSCom4.CommPort = PortModem
            End If


            AxSCom4.Settings = Baud + ",N,8,1"

            AxSCom4.PortOpen = True        ' Port öffnen
            DVStep = 0
            ' Binary mode makes Input return a byte array, and a threshold of 1 raises OnComm for
            ' every received byte.
            AxSCom4.InputMode = 1  '0=ascii       1=binary
            AxSCom4.RThreshold = 1
            AxSCom4.SThreshold = 0
            AxSCom4.InputLen = 0
            Timeout.Interval = 1000

            'Bytes aus dem Empfangspuffer holen und damit arbeiten
            AxSCom4.InputLen = AxSCom4.InBufferCount
            o = AxSCom4.Input
            buffer = o  'Buffer ist Byte-Array
            For i = buffer.GetLowerBound(0) To buffer.GetUpperBound(0) 'noch Werte im Input buffer vorhanden ?
                CharToRead = buffer(i)
            Next
            ' Protocol 3 sends the character code of "p" in place of the slave address.
            If ProtNummer = 3 Then TelWert(0) = Asc("p")
            TelSenden() 'Start des Übertragung TX

        Catch

            ' Any failure while opening or reading the port lands here and closes the form.
            MsgBox("ComPort failure")
            ende()
            Exit Sub

        End Try
    End Sub

    Private Sub TelSenden()

        Timeout.Enabled = False
        DatenHolenAktiv = True
        TelegrammNeu = ""

        ' Cleared on send and set by OnComm per received byte, so TimeOut_Tick can tell whether
        ' anything arrived.
        NeuesZ = False

        ' TelWert(0) Gerätenummer
        ' TelWert(1) Befehlsbyte
        ' TelWert(2) Gesamtzeichenzahl
        ' TelWert(i) Datenbytes
        ' TestSumme

        Dim i As Integer

        'Device Adresse
        If DVStep = 0 Then
            AxSCom4.Output = TelWert(0)
            CheckSumme = TelWert(0)
            DVStep = 1
        ElseIf DVStep = 1 Then
            i = 1
            Do
                AxSCom4.Output = TelWert(i)
                ' Checksum is kept modulo 256, e.g. 200 + 80 = 280 becomes 24.
                CheckSumme = CheckSumme + TelWert(i)
                If CheckSumme > 255 Then CheckSumme = CheckSumme - 256
                i = i + 1
            Loop While i < TelWert(2)
            AxSCom4.Output = CheckSumme 'Checksumme senden
            DVStep = 2
            ' Zist and the checksum are reset so the reply can be counted and summed from scratch.
            Zist = 0 'für nächsten Schritt neu belegen
            CheckSumme = 0


        End If
        Timeout.Enabled = True

    End Sub

    Private Sub AxSCom4_OnComm(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxSCom4.OnComm
        Select Case AxSCom4.CommEvent
            ' Event 0 closes the port and routes on by Task, like a finished exchange.
            Case 0
                AxSCom4.PortOpen = False
                Rücksprung()
            Case MSCommLib.OnCommConstants.comEvReceive
                '***********************************************
                If DVStep = 1 Then  'Device Adresse senden
                    o = AxSCom4.Input
                    buffer = o
                    ' Any echo differing from the sent address ends the exchange with error 1.
                    If buffer(0) <> TelWert(0) Then 'Die Summe wurde abgelehnt, nicht wie gesendet
                        DatenFehler = 1
                        DatenVKEnde()
                        Exit Sub
                    End If
                    NeuesZ = True
                    TelSenden()
                ElseIf DVStep = 2 Then 'Antwort der Device Adresse
                    NeuesZ = True
                    o = AxSCom4.Input
                    buffer = o
                    ' Step 2 echoes the device's first reply byte, stores it at index 0 and starts
                    ' the reply checksum with it.
                    TelWert(0) = buffer(0)
                    AxSCom4.Output = TelWert(0)
                    CheckSumme = TelWert(0)
                    Zist = 1
                    DVStep = 3
                    TelWert(2) = 6
                ElseIf DVStep = 3 Then 'senden Byte für Byte
                    ' Without handshake, TelOhne reads everything buffered at once instead of
                    ' echoing each byte.
                    If HS = False Then
                        NeuesZ = True
                        TelOhne()
                        Exit Sub
                    End If

                    o = AxSCom4.Input
                    buffer = o
                    ' At Zist 2 this overwrites TelWert(2) with the received byte, so the device's
                    ' own count byte decides how many bytes follow.
                    TelWert(Zist) = buffer(0)
                    If Zist < TelWert(2) Then
                        NeuesZ = True
                        AxSCom4.Output = TelWert(Zist)
                        TelegrammNeu = TelegrammNeu + Str(TelWert(Zist))
                        CheckSumme = CheckSumme + TelWert(Zist)
                        If CheckSumme > 255 Then CheckSumme = CheckSumme - 256
                        Zist = Zist + 1

                    ElseIf Zist >= TelWert(2) Then
                        DatenVKEnde()
                    End If

                End If
        End Select

    End Sub

    Private Sub TelOhne()

        Dim i As Integer
        ' Takes all pending bytes and stores them consecutively from Zist, stopping once the index
        ' equals TelWert(2).
        AxSCom4.InputLen = AxSCom4.InBufferCount
        o = AxSCom4.Input
        buffer = o

        For i = buffer.GetLowerBound(0) To buffer.GetUpperBound(0)  'noch Werte im Input buffer vorhanden ?
            TelegrammNeu = TelegrammNeu + Str(TelWert(Zist))
            TelWert(Zist) = buffer(i)
            TelegrammNeu = TelegrammNeu + Str(TelWert(Zist))

            If Zist = TelWert(2) Then ' letztes Zeichen vom Telegramm
                DatenVKEnde()
                Exit For
            End If


            CheckSumme = CheckSumme + TelWert(Zist)
            If CheckSumme > 255 Then CheckSumme = CheckSumme - 256
            Zist = Zist + 1


        Next
    End Sub

    Private Sub TelMit()
        o = AxSCom4.Input
        buffer = o
        ' Same per-byte store, echo and checksum as step 3 in OnComm.
        TelWert(Zist) = buffer(0)
        If Zist < TelWert(2) Then
            AxSCom4.Output = TelWert(Zist)
            CheckSumme = CheckSumme + TelWert(Zist)
            If CheckSumme > 255 Then CheckSumme = CheckSumme - 256
            Zist = Zist + 1

        ElseIf Zist >= TelWert(2) Then
            DatenVKEnde()
        End If
    End Sub


    Private Sub TimeOut_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timeout.Tick

        Timeout.Enabled = False

        ' No byte since the previous tick ends the exchange with error 5 and the same Task
        ' routing.
        If NeuesZ = False Then 'nächstes Byte noch nicht angekommen

            AxSCom4.PortOpen = False
            DatenHolenAktiv = False
            DatenFehler = 5
            If Task <> "" Then MsgBox(strtexte(41), MsgBoxStyle.Exclamation, "ParaWin")
            If Task = "1" Then
                UhrAnzeigen()
            ElseIf Task = "2" Then
                Task = "1"
                UhrAbfragen()
            Else
                ' With no Task the timer just keeps running.
                Timeout.Enabled = True
            End If

        Else

            Timeout.Enabled = True

        End If

        ' Cleared so the next tick demands a fresh byte.
        NeuesZ = False


    End Sub

    Private Sub Rücksprung()

        ' Same Task routing as DatenVKEnde, but the port is already closed by the caller.
        If Task = "1" Then UhrAnzeigen()

        If Task = "2" Then
            Task = "1"
            UhrAbfragen()
        End If


    End Sub

    Private Sub DatenVKEnde()
        AxSCom4.PortOpen = False
        DatenHolenAktiv = False
        Timeout.Enabled = False
        ' Cancel takes effect here once the port is closed.
        If EndFlag Then ende() : Exit Sub
        If Task = "1" Then UhrAnzeigen()

        If Task = "2" Then
            Task = "1"
            UhrAbfragen()
        End If

    End Sub


End Class
