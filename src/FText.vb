''' <summary>
''' Edits a stored text (codes 20 and 23). FTxt arrives as shown, " NN|" + 11 characters + "|" +
''' the rest + "|"; OK hands back in FTxt the characters that the caller writes from ParaAdr on:
''' the five bytes before the text unchanged, then the text padded with blanks.
''' </summary>
Public Class FText
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub FText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Zeichen As String

        bolFlag = False
        Button1.Text = strtexte(63)
        If TitelText.IndexOf("*") = 0 Then TitelText = TitelText.Remove(0, 1)
        Label2.Text = TitelText
        Zeichen = FTxt.Substring(4, FTxt.Length - 5)
        If Zeichen.Length > 11 Then Zeichen = Zeichen.Remove(11, 1)
        TextBox1.MaxLength = Zeichen.Length
        TextBox1.Text = Zeichen.TrimEnd()
    End Sub

    ''' <summary>Only single-byte printable characters can be stored.</summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If AscW(e.KeyChar) > 126 Then e.Handled = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim D, i As Integer
        Dim Kopf As String = ""

        D = Val("&H" & ParaAdr(NmrSollwert)) - Val("&H" & AdrH) * 256
        For i = 0 To 4
            Kopf = Kopf & Chr(bytSollwert(D + i))
        Next
        FTxt = Kopf & TextBox1.Text.PadRight(TextBox1.MaxLength)
        bolFlag = True
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        bolFlag = False
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
