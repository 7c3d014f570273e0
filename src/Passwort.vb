''' <summary>
''' Asks for the ident number, hidden as it is typed. OK hands the text back in IdentUser with
''' bolFlag True; the callers run TestIdent and decide.
''' </summary>
Public Class Passwort
    Inherits Form12

    Public Sub New()
        MyBase.New()
        TextBox1.PasswordChar = "*"c
    End Sub

    Protected Overrides Sub Nehmen(ByVal Eingabe As String)
        IdentUser = Eingabe
    End Sub
End Class
