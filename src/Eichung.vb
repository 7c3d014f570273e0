''' <summary>
''' Restores the factory calibration. The calibration forms write two sets per pair of the .KPA
''' SPWStart: section, the factory set at ADee of the odd step and the customer set at ADee of
''' the even step; this copies the first onto the second in the unit.
''' </summary>
Module Eichung

    Public Sub WerksEinstellung()
        Dim k, i, Anzahl As Integer
        Dim Lesen As New Form9

        If MsgBox(MenuText(27).Replace("&", "") & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "ParaWin") <> MsgBoxResult.Yes Then Exit Sub
        ' SPWDatei says so itself where the section is missing, and leaves SkalMax at 0.
        SkalMax = 0
        SPWDatei()
        For k = 0 To SkalMax - 2 Step 2
            Select Case CInt(ADbyte(k))
                Case 1, 2
                    Anzahl = 2
                Case 3
                    Anzahl = 6
                Case Else
                    Anzahl = 12
            End Select
            EADR = CInt("&H" & ADee(k + 1))
            TelWert(0) = SlaveAdress
            TelWert(1) = &H37
            TelWert(2) = 7
            TelWert(3) = 5
            TelWert(4) = EADR \ 256
            TelWert(5) = EADR Mod 256
            TelWert(6) = Anzahl
            Lesen.ShowDialog()
            If Fehler() Then Exit Sub
            ' The data read, TelWert(4..), become the data written, TelWert(6..).
            For i = Anzahl - 1 To 0 Step -1
                TelWert(6 + i) = TelWert(4 + i)
            Next
            TelWert(2) = Anzahl + 6
            EADR = CInt("&H" & ADee(k))
            SkalzumGerät()
            If Fehler() Then Exit Sub
        Next
    End Sub

    ''' <summary>Reports a failed exchange the way DatenSenden does.</summary>
    Private Function Fehler() As Boolean
        If DatenFehler = 0 And TelWert(3) < &HF0 Then Return False
        If DatenFehler = 244 Then
            MsgBox(strtexte(42), MsgBoxStyle.Exclamation, "ParaWin")
        ElseIf DatenFehler = 245 Then
            MsgBox(strtexte(129), MsgBoxStyle.Exclamation, "ParaWin")
        Else
            MsgBox(strtexte(41), MsgBoxStyle.Exclamation, "ParaWin")
        End If
        Return True
    End Function

End Module
