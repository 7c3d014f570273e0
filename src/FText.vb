''' <summary>
''' Edits a stored text (codes 20 and 23); the same dialog as Form12. FTxt arrives as shown,
''' " NN|" + 11 characters + "|" + the rest + "|"; OK hands back in FTxt the characters that the
''' caller writes from ParaAdr on: the five bytes before the text unchanged, then the text padded
''' with blanks.
''' </summary>
Public Class FText
    Inherits Form12

    Public Sub New()
        MyBase.New()
        TextBox1.Font = New System.Drawing.Font("Courier New", 9.75!)
    End Sub

    Private Sub FText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Zeichen As String

        Zeichen = FTxt.Substring(4, FTxt.Length - 5)
        If Zeichen.Length > 11 Then Zeichen = Zeichen.Remove(11, 1)
        TextBox1.MaxLength = Zeichen.Length
        TextBox1.Text = Zeichen.TrimEnd()
    End Sub

    ''' <summary>Only single-byte printable characters can be stored.</summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If AscW(e.KeyChar) > 126 Then e.Handled = True
    End Sub

    Protected Overrides Sub Nehmen(ByVal Eingabe As String)
        Dim D, i As Integer
        Dim Kopf As String = ""

        D = Val("&H" & ParaAdr(NmrSollwert)) - Val("&H" & AdrH) * 256
        For i = 0 To 4
            Kopf = Kopf & Chr(bytSollwert(D + i))
        Next
        FTxt = Kopf & Eingabe.PadRight(TextBox1.MaxLength)
    End Sub
End Class
