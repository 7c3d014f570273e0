''' <summary>
''' The folder for setpoint files, typed or browsed; the same dialog as Form12 with a browse
''' button. OK hands it back in Sollwertpfad with bolFlag True; the caller rewrites ParaWin.cfg.
''' </summary>
Public Class OrdnerSollwerte
    Inherits Form12

    Private WithEvents Button3 As New System.Windows.Forms.Button With {.Text = "...", .Location = New System.Drawing.Point(146, 54), .Size = New System.Drawing.Size(28, 23)}

    Public Sub New()
        MyBase.New()
        TextBox1.Width = 132
        Controls.Add(Button3)
    End Sub

    Private Sub OrdnerSollwerte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = Sollwertpfad
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Ordner As New FolderBrowserDialog With {.SelectedPath = TextBox1.Text}
        If Ordner.ShowDialog() = DialogResult.OK Then TextBox1.Text = Ordner.SelectedPath
    End Sub

    Protected Overrides Sub Nehmen(ByVal Eingabe As String)
        Sollwertpfad = Eingabe
    End Sub
End Class
