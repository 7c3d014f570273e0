''' <summary>
''' The folder for setpoint files: typed or browsed. OK hands it back in Sollwertpfad with bolFlag
''' True; the caller rewrites ParaWin.cfg.
''' </summary>
Public Class OrdnerSollwerte
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub OrdnerSollwerte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bolFlag = False
        Button1.Text = strtexte(63)
        Label2.Text = TitelText
        TextBox1.Text = Sollwertpfad
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        FolderBrowserDialog1.SelectedPath = TextBox1.Text
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then TextBox1.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Sollwertpfad = TextBox1.Text
        bolFlag = True
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        bolFlag = False
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
