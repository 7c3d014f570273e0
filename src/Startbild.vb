''' <summary>
''' Start screen with StartText and Version. At start (bolFlag False) it closes by itself after a
''' short while or on OK; from the menu (bolFlag True) it waits for OK.
''' </summary>
Public Class Startbild
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Startbild_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = StartText
        Label2.Text = Version
        Timer1.Enabled = Not bolFlag
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Close()
    End Sub
End Class
