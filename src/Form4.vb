''' <summary>
''' Shows the unit's identity; the ident number only when Ident is True, as in the printouts.
''' </summary>
Public Class Form4
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = strType(0) & vbCrLf & vbCrLf & _
            "PrgVersion " & strProgrammtype & "/" & strProgrammVersion & vbCrLf & _
            "PrgDate    " & strProgrammDatum & vbCrLf & _
            "F-Number   " & strFertigungsNummer & vbCrLf & _
            "F-Date     " & strFertigungsDatum
        If Ident Then Label1.Text = Label1.Text & vbCrLf & "Ident      " & IdentUnit
    End Sub
End Class
