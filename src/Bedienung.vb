''' <summary>
''' Opens the manual of the language, Bedienung-DE.pdf or Bedienung-EN.pdf next to ParaWin.cfg,
''' with the system's viewer; without file or viewer it says so. Then it closes.
''' </summary>
Public Class Bedienung
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Bedienung_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim Datei As String = KonPfad & "/Bedienung" & DateiKennung & ".pdf"

        Me.Text = strtexte(49)
        Try
            If Not IO.File.Exists(Datei) Then Throw New IO.FileNotFoundException(Datei)
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                Process.Start(Datei)
            Else
                ' Elsewhere xdg-open hands the file to the viewer; it ends at once, not 0, when none
                ' can be started.
                Dim Viewer As Process = Process.Start(New ProcessStartInfo("xdg-open", """" & Datei & """") With {.UseShellExecute = False})
                If Viewer.WaitForExit(1000) AndAlso Viewer.ExitCode <> 0 Then Throw New InvalidOperationException(Datei)
            End If
        Catch
            MsgBox(strtexte(136), MsgBoxStyle.Exclamation, "ParaWin")
        End Try
        Close()
    End Sub
End Class
