''' <summary>
''' Asks for the ident number. OK hands the text typed back in IdentUser with bolFlag True; the
''' callers run TestIdent and decide.
''' </summary>
Public Class Passwort
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Passwort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bolFlag = False
        Button1.Text = strtexte(63)
        Label2.Text = TitelText
        TextBox1.Text = ""
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        IdentUser = TextBox1.Text
        bolFlag = True
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        bolFlag = False
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
