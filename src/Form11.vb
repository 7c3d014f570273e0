''' <summary>
''' Relay function: one of RelFunkText(0 .. RelFunkZahl-1), or a special flag typed in hex. OK on
''' a list entry hands back Sonder False and its index in sinNeuesSoll; on the flag Sonder True and
''' SonderFlag.
''' </summary>
Public Class Form11
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Form11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        bolFlag = False
        Button1.Text = strtexte(63)
        If TitelText.IndexOf("*") = 0 Then TitelText = TitelText.Remove(0, 1)
        Label2.Text = TitelText
        ListBox1.Items.Clear()
        For i = 0 To RelFunkZahl - 1
            ListBox1.Items.Add(RelFunkText(i))
        Next
        ListBox1.Items.Add("Flag")
        If strSollIst.StartsWith("Flag ") Then
            ' The "Flag" entry is added after the RelFunkZahl list entries, so its index is always
            ' RelFunkZahl.
            ListBox1.SelectedIndex = RelFunkZahl
            ' Drops the five-character "Flag " prefix, so "Flag 1A" puts "1A" in the box.
            TextBox1.Text = strSollIst.Remove(0, 5)
        Else
            ' If strSollIst matches no entry, IndexOf gives -1 and nothing is selected, so OK does
            ' nothing until the user picks one.
            ListBox1.SelectedIndex = ListBox1.Items.IndexOf(strSollIst)
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        TextBox1.Enabled = (ListBox1.SelectedIndex = RelFunkZahl)
    End Sub

    ''' <summary>
    ''' A double-click on the list acts like OK.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click, ListBox1.DoubleClick
        Dim Flag As Integer
        If ListBox1.SelectedIndex = -1 Then Exit Sub
        If ListBox1.SelectedIndex = RelFunkZahl Then
            ' The parse only checks the text: "1A" passes, but "0x1A" or an empty box keeps the
            ' dialog open. SonderFlag gets the text as typed.
            If Not Integer.TryParse(TextBox1.Text, Globalization.NumberStyles.HexNumber, Nothing, Flag) Then Exit Sub
            Sonder = True
            SonderFlag = TextBox1.Text
        Else
            Sonder = False
            sinNeuesSoll = ListBox1.SelectedIndex
        End If
        bolFlag = True
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        bolFlag = False
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
