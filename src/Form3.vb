''' <summary>
''' Dialog for one value with one decimal; Komma2, Komma3 and Form7 inherit it with other decimals
''' and steps. Minimum and maximum are sinSWmin and sinSWmax, the value comes from strSollIst and
''' goes back in sinNeuesSoll with bolFlag True.
''' </summary>
Public Class Form3
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.New(1, 0.1D)
    End Sub

    Protected Sub New(ByVal Stellen As Integer, ByVal Schritt As Decimal)
        MyBase.New()
        InitializeComponent()
        NumericUpDown1.DecimalPlaces = Stellen
        NumericUpDown1.Increment = Schritt
    End Sub

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Wert As Decimal

        bolFlag = False
        Button1.Text = strtexte(63)
        If strSollIst.IndexOf("---") <> -1 Then
            MsgBox(strtexte(128), MsgBoxStyle.Critical, "ParaWin")
            Close()
            Exit Sub
        End If
        Label1.Text = SWText
        If TitelText.IndexOf("*") = 0 Then TitelText = TitelText.Remove(0, 1)
        Label2.Text = TitelText
        NumericUpDown1.Minimum = CDec(sinSWmin)
        NumericUpDown1.Maximum = CDec(sinSWmax)
        Try
            Wert = CDec(strSollIst)
        Catch ex As Exception
            Wert = NumericUpDown1.Minimum
        End Try
        If Wert > NumericUpDown1.Maximum Or Wert < NumericUpDown1.Minimum Then
            Wert = Math.Min(Math.Max(Wert, NumericUpDown1.Minimum), NumericUpDown1.Maximum)
            MsgBox(strtexte(126), MsgBoxStyle.Critical, "ParaWin")
        End If
        NumericUpDown1.Value = Wert
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        sinNeuesSoll = CSng(NumericUpDown1.Value)
        bolFlag = True
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        bolFlag = False
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class

''' <summary>Two decimals.</summary>
Public Class Komma2
    Inherits Form3
    Public Sub New()
        MyBase.New(2, 0.01D)
    End Sub
End Class

''' <summary>Three decimals.</summary>
Public Class Komma3
    Inherits Form3
    Public Sub New()
        MyBase.New(3, 0.001D)
    End Sub
End Class

''' <summary>Whole numbers in steps of ten.</summary>
Public Class Form7
    Inherits Form3
    Public Sub New()
        MyBase.New(0, 10D)
    End Sub
End Class
