' Lets the user pick a serial port from those that can actually be opened. Load remembers the
' current PortNummer and starts Timer1. The first tick runs ComSuchen, which probes ports 1 to 30
' through PortTest on the AxSCom2 control and lists each port that opens. OK turns the chosen
' entry back into PortNummer and sets the shared bolFlag only if the port differs from the one
' remembered at load.
Partial Public Class Form10

    Public flag As Boolean
    Public PortNummerAlt As Integer

    Private Sub Form10_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        bolFlag = False
        ' The port number at opening is kept so that OK_Click can tell whether the user chose a
        ' different port.
        PortNummerAlt = PortNummer
        ComboBox1.Items.Clear()
        Label1.Text = strtexte(69)

        ' The port scan is not done in Load; it runs once on the timer's first tick.
        Timer1.Enabled = True

    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        bolFlag = False

        ' These labels match the entries built by ComSuchen: Str(3) returns " 3" with a leading
        ' space, so "COM" & Str(3) gives "COM 3". With nothing selected, CStr yields "", no case
        ' matches and PortNummer stays unchanged.
        Select Case CStr(ComboBox1.SelectedItem)
            Case "COM 1"
                PortNummer = 1
            Case "COM 2"
                PortNummer = 2
            Case "COM 3"
                PortNummer = 3
            Case "COM 4"
                PortNummer = 4
            Case "COM 5"
                PortNummer = 5
            Case "COM 6"
                PortNummer = 6
            Case "COM 7"
                PortNummer = 7
            Case "COM 8"
                PortNummer = 8
            Case "COM 9"
                PortNummer = 9
            Case "COM 10"
                PortNummer = 10
            Case "COM 11"
                PortNummer = 11
            Case "COM 12"
                PortNummer = 12
            Case "COM 13"
                PortNummer = 13
            Case "COM 14"
                PortNummer = 14
            Case "COM 15"
                PortNummer = 15
            Case "COM 16"
                PortNummer = 16
            Case "COM 17"
                PortNummer = 17
            Case "COM 18"
                PortNummer = 18
            Case "COM 19"
                PortNummer = 19
            Case "COM 20"
                PortNummer = 20
            Case "COM 21"
                PortNummer = 21
            Case "COM 22"
                PortNummer = 22
            Case "COM 23"
                PortNummer = 23
            Case "COM 24"
                PortNummer = 24
            Case "COM 25"
                PortNummer = 25
            Case "COM 26"
                PortNummer = 26
            Case "COM 27"
                PortNummer = 27
            Case "COM 28"
                PortNummer = 28
            Case "COM 29"
                PortNummer = 29
            Case "COM 30"
                PortNummer = 30
        End Select

        ' For example, if the form opened with port 3 and "COM 5" was chosen, bolFlag becomes
        ' True; choosing "COM 3" leaves it False.
        If PortNummerAlt <> PortNummer Then
            bolFlag = True
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click

        bolFlag = False

        ' Cancel also closes with DialogResult.OK, and bolFlag is False, which is the same outcome
        ' as pressing OK on the unchanged port.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' A port counts as usable if setting PortOpen to True raises no exception; any exception makes
    ''' the result False.
    ''' </summary>
    Public Function PortTest(ByRef COMPortNummer As Short) As Boolean

        AxSCom2.CommPort = COMPortNummer
        Try
            AxSCom2.PortOpen = True
            PortTest = True
        Catch ex As Exception
            PortTest = False
        End Try

        ' The probed port is closed again whether or not the open succeeded.
        AxSCom2.PortOpen = False

    End Function

    Private Sub ComSuchen()

        Dim i As Short

        ComboBox1.Items.Clear()

        ' Ports are probed in ascending order, so the lowest port that opens ends up at index 0
        ' and is preselected.
        For i = 1 To 30
            If PortTest(i) Then
                ComboBox1.Items.Add("COM" & Str(i))
                flag = True
            End If
        Next

        ' flag is only ever set to True here, and the preselection happens only if a port was
        ' found.
        If flag = True Then ComboBox1.SelectedIndex = 0

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' The timer is disabled first so that the scan runs on only one tick.
        Timer1.Enabled = False

        ComSuchen()

    End Sub

End Class
