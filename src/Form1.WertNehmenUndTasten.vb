' Handles the form's keyboard, timer and menu events around the parameter list, and takes an
' edited value through WertNehmen. When Auswahl is set, WertNehmen reads the selected row of
' ParameterFenster. Unless ParamAusDatei is True, it first checks identification and may show the
' Passwort dialog. It then dispatches on the row's two-character code in ParaKenn to one of the
' Werteingeben routines, redraws the list and restores the scroll position. Enter in the list
' calls WertNehmen, and Escape abandons the entry. The timer handlers reset the Klick flag and
' watch the form size, and the print menu items set ParListe before calling the print routines.
Partial Public Class Form1

    ''' <summary>
    ''' If Auswahl is False, the whole entry block is skipped, but the method still restores
    ''' TopIndex, clears Auswahl and, when IstWerteOn is True, fetches the actual values.
    ''' </summary>
    Private Sub WertNehmen()
        Dim oberesElement As Integer
        ' The scroll position is saved because both redraw routines below can move the list. It is
        ' restored at the end, also after the password failure path.
        oberesElement = ParameterFenster.TopIndex
        If Auswahl Then
            ' Single selection is forced before SelectedIndex is read, so exactly one row becomes
            ' NmrSollwert, which indexes ParaKenn and is passed to the entry routine.
            ParameterFenster.SelectionMode = SelectionMode.One

            NmrSollwert = ParameterFenster.SelectedIndex
            ' The identification check runs only for parameters not taken from a file. If
            ' TestIdent leaves Ident False, the modal Passwort dialog is shown and TestIdent runs
            ' again. A second failure shows a message, redraws and leaves without calling any
            ' entry routine.
            If ParamAusDatei = False Then
                TestIdent()
                If Ident = False Then
                    Dim Pass As New Passwort
                    TitelText = strtexte(43)
                    Pass.ShowDialog()
                    TestIdent()
                    If Ident = False Then
                        ' MsgBox style 48 shows the exclamation icon with an OK button.
                        MsgBox(strtexte(45), 48, "ParaWin")
                        Call NeuenSollwertAnzeigen()
                        ' The jump skips the dispatch and the redraw below but still reaches the
                        ' cleanup at label 1000, so the scroll position and Auswahl are handled on
                        ' this path too.
                        GoTo 1000
                    End If
                End If
            End If

            ' "00" matches but does nothing. Codes with no Case, for example "1B", "D5" or "E3",
            ' also fall through silently. Either way control continues to the redraw below.
            Select Case ParaKenn(NmrSollwert)
                Case "00"
                Case "01" : Call Werteingeben01(NmrSollwert)
                Case "02" : Call Werteingeben02(NmrSollwert)
                Case "03" : Call Werteingeben03(NmrSollwert)
                Case "04" : Call Werteingeben04(NmrSollwert)
                Case "05" : Call Werteingeben05(NmrSollwert)
                Case "06" : Call Werteingeben06(NmrSollwert)
                Case "07" : Call Werteingeben07(NmrSollwert)
                Case "08" : Call Werteingeben08(NmrSollwert)
                Case "09" : Call Werteingeben09(NmrSollwert)
                Case "0A" : Call Werteingeben0A(NmrSollwert)
                Case "0B" : Call Werteingeben0B(NmrSollwert)
                Case "0C" : Call Werteingeben0C(NmrSollwert)
                Case "0D" : Call Werteingeben0D(NmrSollwert)
                Case "0E" : Call Werteingeben0E(NmrSollwert)
                Case "0F" : Call Werteingeben0F(NmrSollwert)
                Case "10" : Call Werteingeben10(NmrSollwert)
                Case "11" : Call Werteingeben11(NmrSollwert)
                Case "12" : Call Werteingeben12(NmrSollwert)
                Case "13" : Call Werteingeben13(NmrSollwert)
                Case "14" : Call Werteingeben14(NmrSollwert)
                Case "15" : Call Werteingeben15(NmrSollwert)
                Case "16" : Call Werteingeben16(NmrSollwert)
                Case "17" : Call Werteingeben17(NmrSollwert)
                Case "18" : Call Werteingeben18(NmrSollwert)
                Case "19" : Call Werteingeben19(NmrSollwert)
                Case "1A" : Call Werteingeben1A(NmrSollwert)
                Case "20" : Call Werteingeben20(NmrSollwert)
                Case "21" : Call Werteingeben21(NmrSollwert)
                Case "22" : Call Werteingeben22(NmrSollwert)
                Case "23" : Call Werteingeben23(NmrSollwert)

                Case "40" : Call Werteingeben40(NmrSollwert)
                Case "41" : Call Werteingeben41(NmrSollwert)
                Case "42" : Call Werteingeben42(NmrSollwert)
                Case "43" : Call Werteingeben43(NmrSollwert)
                Case "44" : Call Werteingeben44(NmrSollwert)
                Case "45" : Call Werteingeben45(NmrSollwert)
                Case "46" : Call Werteingeben46(NmrSollwert)
                Case "47" : Call Werteingeben47(NmrSollwert)
                Case "48" : Call Werteingeben48(NmrSollwert)
                Case "49" : Call Werteingeben49(NmrSollwert)
                Case "50" : Call Werteingeben50(NmrSollwert)
                Case "51" : Call Werteingeben51(NmrSollwert)
                Case "52" : Call Werteingeben52(NmrSollwert)
                Case "53" : Call Werteingeben53(NmrSollwert)
                Case "54" : Call Werteingeben54(NmrSollwert)
                Case "55" : Call Werteingeben55(NmrSollwert)
                Case "56" : Call Werteingeben56(NmrSollwert)
                Case "57" : Call Werteingeben57(NmrSollwert)
                Case "58" : Call Werteingeben58(NmrSollwert)

                Case "60" : Call Werteingeben60(NmrSollwert)
                Case "61" : Call Werteingeben61(NmrSollwert)
                Case "62" : Call Werteingeben62(NmrSollwert)
                Case "63" : Call Werteingeben63(NmrSollwert)
                Case "64" : Call Werteingeben64(NmrSollwert)
                Case "65" : Call Werteingeben65(NmrSollwert)
                Case "66" : Call Werteingeben66(NmrSollwert)
                Case "67" : Call Werteingeben67(NmrSollwert)
                Case "68" : Call Werteingeben68(NmrSollwert)
                Case "69" : Call Werteingeben69(NmrSollwert)
                Case "70" : Call Werteingeben70(NmrSollwert)
                Case "71" : Call Werteingeben71(NmrSollwert)
                Case "72" : Call Werteingeben72(NmrSollwert)
                Case "73" : Call Werteingeben73(NmrSollwert)
                Case "74" : Call Werteingeben74(NmrSollwert)
                Case "75" : Call Werteingeben75(NmrSollwert)

                Case "C0" : Call WerteingebenC0(NmrSollwert)
                Case "C1" : Call WerteingebenC1(NmrSollwert)

                Case "D0" : Call WerteingebenD0(NmrSollwert)
                Case "D1" : Call WerteingebenD1(NmrSollwert)
                Case "D2" : Call WerteingebenD2(NmrSollwert)
                Case "D3" : Call WerteingebenD3(NmrSollwert)
                Case "D4" : Call WerteingebenD4(NmrSollwert)
                Case "D6" : Call WerteingebenD6(NmrSollwert)
                Case "D7" : Call WerteingebenD7(NmrSollwert)
                Case "D8" : Call WerteingebenD8(NmrSollwert)
                Case "D9" : Call WertEingebenD9(NmrSollwert)
                Case "DA" : Call WertEingebenDA(NmrSollwert)
                Case "DB" : Call WertEingebenDB(NmrSollwert)

                Case "DC" : Call WerteingebenDC(NmrSollwert)
                Case "DD" : Call WerteingebenDD(NmrSollwert)
                Case "DE" : Call WertEingebenDE(NmrSollwert)
                Case "DF" : Call WerteingebenDF(NmrSollwert)

                Case "E0" : Call WerteingebenE0(NmrSollwert)
                Case "E1" : Call WertEingebenE1(NmrSollwert)
                Case "E2" : Call WerteingebenE2(NmrSollwert)
                Case "E4" : Call WertEingebenE4(NmrSollwert)
            End Select
        
            ' Row 0 gets the full list redraw through ParameterAnzeigen, while any other row is
            ' redrawn through NeuenSollwertAnzeigen.
            If NmrSollwert = 0 Then
                Call ParameterAnzeigen()
            Else
                Call NeuenSollwertAnzeigen()
            End If

        End If

1000:   ParameterFenster.TopIndex = oberesElement
        ' Auswahl is cleared on every exit path, so a further WertNehmen call skips the entry step
        ' until Auswahl is set again.
        Auswahl = False
        ' The actual values are fetched once right away, and IntDatenholen is switched off
        ' afterwards.
        If IstWerteOn = True Then
            IstwerteHolen()
            IntDatenholen.Enabled = False
        End If

    End Sub


    Private Sub ClickTimer_Tick(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles ClickTimer.Tick

        ' One-shot behaviour: the first tick disables the timer and clears Klick, so Klick stays
        ' True only until that tick.
        ClickTimer.Enabled = False
        Klick = False

    End Sub


    Private Sub ParameterFenster_KeyDown( _
    ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles ParameterFenster.KeyDown


        ' Enter takes the value of the selected row. Escape clears Auswahl before redrawing, so
        ' the pending entry is dropped. Other keys are ignored.
        Select Case e.KeyCode


            Case Keys.Enter '13
                Call WertNehmen()

            Case Keys.Escape '27
                Auswahl = False
                Call ParameterAnzeigen()

        End Select

    End Sub

 

    Private Sub Parawahl_KeyDown( _
        ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ParaWahl.KeyDown


        Select Case e.KeyCode

            Case Keys.Enter '13

                ' TopIndex and SelectedIndex are set to Aktgrp only after ParameterAnzeigen,
                ' because the redraw can move the list and would otherwise undo the positioning.
                ParaWahl.Visible = False
                ParameterAnzeigen()
                ParameterFenster.TopIndex = Aktgrp
                ParameterFenster.SelectedIndex = Aktgrp

            Case Keys.Escape '27

                ' Escape only hides ParaWahl, with no redraw and no change of selection.
                ParaWahl.Visible = False

        End Select

    End Sub

 
    Private Sub Status_KeyDown( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles Status.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape '27
                ' Task is cleared together with hiding Status, so both are reset by the same key.
                Task = ""
                Status.Visible = False
        End Select

    End Sub


    Private Sub Auflösung_Tick(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles Auflösung.Tick

        ' The timer is paused during the size check and relayout and restarted at the end, so the
        ' next interval counts from when this work finished.
        Auflösung.Enabled = False

        X = Me.Width
        Y = Me.Height
        ' A change in either dimension triggers Lage and a redraw. For example, a width change
        ' from 800 to 1024 with the height unchanged still qualifies. Xalt and Yalt are not
        ' written in this handler.
        If Xalt <> X Or Yalt <> Y Then
            Call Lage()
            Call ParameterAnzeigen()
        End If

        Auflösung.Enabled = True


    End Sub


    Private Sub ProtText_KeyDown( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles ProtText.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape '27
                ' Escape hides ProtText, stops TimerProt and sets ProtNummer to 7.
                ProtText.Visible = False
                TimerProt.Enabled = False
                ProtNummer = 7

        End Select

    End Sub
 

    Private Sub MenuItem38_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles MenuItem38.Click

        ' Show opens Bedienung without blocking the main form, and each click creates a new
        ' instance.
        Dim Bed As New Bedienung
        Bed.Show()

    End Sub


    Private Sub MenuItem39_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles MenuItem39.Click

        ' The four print items differ only in the ParListe flag and the routine they call. Items
        ' 39 and 41 pass False, 40 and 42 pass True. The flag is a shared field, so it must be set
        ' before Drucken or AnschlussDrucken runs.
        ParListe = False
        Drucken()
    End Sub

    Private Sub MenuItem40_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MenuItem40.Click

        ParListe = True
        Drucken()
    End Sub

    Private Sub MenuItem41_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MenuItem41.Click

        ParListe = False
        AnschlussDrucken()
    End Sub

    Private Sub MenuItem42_Click(ByVal sender As System.Object, _
   ByVal e As System.EventArgs) Handles MenuItem42.Click

        ParListe = True
        AnschlussDrucken()
    End Sub


End Class
