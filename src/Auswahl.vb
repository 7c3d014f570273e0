''' <summary>
''' One choice out of Liste(0..7); entries with empty text are not shown. The lowest set bit of
''' sinSWmax is preselected, OK hands back sinNeuesSoll = 2 ^ index. JaNein inherits it.
''' </summary>
Public Class Auswahl
    Inherits System.Windows.Forms.Form

    ''' <summary>Index in Liste of each shown entry.</summary>
    Protected Index As New List(Of Integer)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>How many entries of Liste may be shown.</summary>
    Protected Overridable ReadOnly Property Anzahl() As Integer
        Get
            Return 8
        End Get
    End Property

    ''' <summary>The Liste index to preselect, -1 for none.</summary>
    Protected Overridable Function Vorwahl() As Integer
        Dim i As Integer
        For i = 0 To Anzahl - 1
            If (CInt(sinSWmax) And (2 ^ i)) <> 0 Then Return i
        Next
        Return -1
    End Function

    ''' <summary>Hands back the choice; -1 when nothing is selected.</summary>
    Protected Overridable Sub Nehmen(ByVal Wahl As Integer)
        If Wahl = -1 Then sinNeuesSoll = CInt(sinSWmax) Else sinNeuesSoll = 2 ^ Wahl
    End Sub

    Private Sub Auswahl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        bolFlag = False
        sinNeuesSoll = 0
        Button1.Text = strtexte(63)
        If TitelText.IndexOf("*") = 0 Then TitelText = TitelText.Remove(0, 1)
        Label2.Text = TitelText
        Label1.Text = SWText
        ListBox1.Items.Clear()
        Index.Clear()
        For i = 0 To Anzahl - 1
            If Liste(i) <> "" Then
                ListBox1.Items.Add(Liste(i))
                Index.Add(i)
            End If
        Next
        ListBox1.SelectedIndex = Index.IndexOf(Vorwahl())
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click, ListBox1.DoubleClick
        If ListBox1.SelectedIndex = -1 Then Nehmen(-1) Else Nehmen(Index(ListBox1.SelectedIndex))
        bolFlag = True
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        bolFlag = False
        sinNeuesSoll = 0
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class

''' <summary>
''' Yes or no: Liste(0) and Liste(1), the one equal to Trim(strSollIst) preselected; OK hands back
''' RetListe "0" or "1".
''' </summary>
Public Class JaNein
    Inherits Auswahl

    Protected Overrides ReadOnly Property Anzahl() As Integer
        Get
            Return 2
        End Get
    End Property

    Protected Overrides Function Vorwahl() As Integer
        Return Array.IndexOf(New String() {Trim(Liste(0)), Trim(Liste(1))}, Trim(strSollIst))
    End Function

    Protected Overrides Sub Nehmen(ByVal Wahl As Integer)
        If Wahl = -1 Then Wahl = Vorwahl()
        RetListe = CStr(Wahl)
    End Sub
End Class
