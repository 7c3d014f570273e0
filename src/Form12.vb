''' <summary>
''' Asks for the project title of the parameter and connection lists; OK hands it back in
''' TitelText with bolFlag True. Passwort, FText and OrdnerSollwerte inherit it.
''' </summary>
Public Class Form12
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Form12_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bolFlag = False
        Button1.Text = strtexte(63)
        Label2.Text = TitelText
    End Sub

    Protected Overridable Sub Nehmen(ByVal Eingabe As String)
        TitelText = Eingabe
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Nehmen(TextBox1.Text)
        bolFlag = True
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        bolFlag = False
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
