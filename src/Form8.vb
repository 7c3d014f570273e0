''' <summary>
''' Error reaction coding: four pairs A, V, S, I, preselected from strSollIst ("A-V-S-I", or
''' "V-S-I" without the A pair). OK hands back RetFeA, RetFeV, RetFeS and RetFeI, each "0" for the
''' first letter of its pair and "1" for the second.
''' </summary>
Public Class Form8
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Function Erste() As RadioButton()
        Return New RadioButton() {RadioA0, RadioV0, RadioS0, RadioI0}
    End Function

    Private Function Zweite() As RadioButton()
        Return New RadioButton() {RadioA1, RadioV1, RadioS1, RadioI1}
    End Function

    Private Sub Form8_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, Start As Integer
        Dim Teile() As String

        bolFlag = False
        Button1.Text = strtexte(63)
        If TitelText.IndexOf("*") = 0 Then TitelText = TitelText.Remove(0, 1)
        Label2.Text = TitelText
        Label1.Text = SWText
        For i = 0 To 3
            Erste()(i).Text = strtexte(24 + 2 * i) & " - " & strtexte(32 + 2 * i)
            Zweite()(i).Text = strtexte(25 + 2 * i) & " - " & strtexte(33 + 2 * i)
            Erste()(i).Checked = True
        Next
        Teile = Trim(strSollIst).Split("-"c)
        ' Three parts (code DA) have no A pair.
        Start = 4 - Teile.Length
        GroupA.Visible = (Start = 0)
        For i = 0 To Teile.Length - 1
            If Start + i >= 0 And Start + i <= 3 Then
                If Trim(Teile(i)) = strtexte(25 + 2 * (Start + i)) Then Zweite()(Start + i).Checked = True
            End If
        Next
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Wahl(3) As String
        Dim i As Integer
        For i = 0 To 3
            If Zweite()(i).Checked Then Wahl(i) = "1" Else Wahl(i) = "0"
        Next
        RetFeA = Wahl(0)
        RetFeV = Wahl(1)
        RetFeS = Wahl(2)
        RetFeI = Wahl(3)
        bolFlag = True
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        bolFlag = False
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
