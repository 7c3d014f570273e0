' Lets the user switch the program language. Load fills the combo box from strtexte entries 55 to
' 60 and shows the current Sprache. WertNehmen, called by Button2 or Enter, maps the chosen name
' to the Sprache value and sets bolFlag only when it changed. Button1 and Escape close without
' applying anything.
Partial Public Class SpracheWahl

    Public SpracheAlt As String

    Private Sub SpracheWahl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bolFlag = False
        Button1.Text = strtexte(63)
        SpracheAlt = Sprache
        ComboBox1.Items.Clear()
        Label1.Text = strtexte(54)
        ' Empty entries among strtexte(55) to strtexte(60) are skipped, so the list holds at most
        ' six languages.
        For i As Integer = 0 To 5
            If strtexte(55 + i) <> "" Then
                ComboBox1.Items.Add(strtexte(55 + i))
            End If
        Next
        ComboBox1.Text = Sprache
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        WertNehmen()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        bolFlag = False

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub ComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Enter
                WertNehmen()
            Case System.Windows.Forms.Keys.Escape
                ' Escape closes the dialog like Button1, leaving bolFlag False and Sprache
                ' untouched.
                bolFlag = False
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End Select

    End Sub

    Public Sub WertNehmen()

        bolFlag = False

        ' Only "Deutsch" and "English" are mapped, to lowercase values; any other item leaves
        ' sprache unchanged.
        Select Case CStr(ComboBox1.SelectedItem)
            Case "Deutsch"
                sprache = "deutsch"
            Case "English"
                sprache = "english"
        End Select

        ' bolFlag is True only when the mapped value differs from the one saved at load, for
        ' example "deutsch" becoming "english".
        If SpracheAlt <> sprache Then
            bolFlag = True
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

End Class
