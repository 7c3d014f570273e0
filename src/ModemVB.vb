''' <summary>
''' Dials the unit through a modem on PortModem. On "CONNECT" Modem and OnLine become True, so that
''' the telegrams go through PortModem; hanging up sets both False.
''' </summary>
Public Class ModemVB
    Inherits System.Windows.Forms.Form

    Private Antwort As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub ModemVB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = strtexte(119)
        Button3.Text = strtexte(118)
    End Sub

    ''' <summary>
    ''' Senden clears Antwort first, so the reply text checked in AxSCom1_OnComm belongs only to
    ''' this command; the port is opened with the shared Baud and PortModem on every send.
    ''' </summary>
    Private Sub Senden(ByVal Befehl As String)
        Antwort = ""
        Label2.Text = Befehl
        Try
            AxSCom1.CommPort = PortModem
            AxSCom1.Settings = Baud & ",N,8,1"
            AxSCom1.PortOpen = True
            ' RThreshold 1 raises OnComm as soon as one byte is waiting, and InputLen 0 makes
            ' Input hand over all waiting bytes at once.
            AxSCom1.RThreshold = 1
            AxSCom1.InputLen = 0
            AxSCom1.Output = Befehl & vbCr
        Catch
            MsgBox("ComPort failure")
            AxSCom1.PortOpen = False
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Senden("ATD" & TextBox1.Text)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Senden("ATH")
        AxSCom1.PortOpen = False
        Modem = False
        OnLine = False
    End Sub

    Private Sub AxSCom1_OnComm(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxSCom1.OnComm
        ' A reply can arrive in several pieces, so the text is accumulated and "CONNECT" is tested
        ' on the whole of it, not on the latest piece.
        Antwort = Antwort & System.Text.Encoding.ASCII.GetString(AxSCom1.Input)
        Label2.Text = Antwort.Trim()
        If Antwort.Contains("CONNECT") Then
            ' The port is closed on CONNECT, which leaves PortModem free to be opened again for
            ' the telegrams.
            AxSCom1.PortOpen = False
            Modem = True
            OnLine = True
        End If
    End Sub

    Private Sub ModemVB_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        AxSCom1.PortOpen = False
    End Sub
End Class
