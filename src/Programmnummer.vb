' Dialog for changing the program number. Load lists the allowed numbers for the current
' strProgrammtype and, for types 002, 003 and 005, presets the radio buttons from bits 0 and 1 of
' bytSollwert(&H6F). OK checks the entered number against the current type group, then fills
' TelWert and shows one Form9 modally three times in a fixed order: TelWert(5) is first &HA0 with
' the new number, then &HA5 with a value chosen per number, then &H6F with bits 0 and 1 set or
' cleared. bolFlag becomes True only after all three steps; Cancel clears it.
Partial Public Class Programmnummer

    Public Sub New()
        InitializeComponent()
    End Sub

    Dim Ist As Integer
    Dim Soll As Integer
    Dim Zusatz As Integer
    Dim iA As Integer

    Private Sub Programmnummer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cancel.Text = strtexte(63)
        If strProgrammtype = "001" Or strProgrammtype = "002" Or strProgrammtype = "003" Then
            Label1.Text = "1 =Programm für Notstrom" & vbCrLf & "2 = Programm für Spitzenlastanlagen" & vbCrLf & "3 = Programm für Übergabesynchronisierung"
        End If
        If strProgrammtype = "005" Or strProgrammtype = "009" Then
            Label1.Text = "5 =Programm für parallelanlagen" & vbCrLf & "9 = Programm für Inselbetriebsanlagen"
        End If
        RadioButton1.Visible = False
        RadioButton2.Visible = False
        If strProgrammtype = "002" Or strProgrammtype = "003" Or strProgrammtype = "005" Then
            RadioButton1.Visible = True
            RadioButton2.Visible = True
            RadioButton1.Text = "Mit Zusatzfunktionen"
            RadioButton2.Text = "Ohne Zusatzfunktionen"

            ' The radio choice follows the stored byte. If either of its low two bits is set,
            ' "with" is preselected; for example, &H02 And 3 gives 2, which is nonzero, so Zusatz
            ' becomes 1.
            iA = bytSollwert(&H6F)
            If iA And 3 Then
                RadioButton1.Checked = True
                RadioButton2.Checked = False
                Zusatz = &H1
            Else
                Zusatz = &H0
                RadioButton2.Checked = True
                RadioButton1.Checked = False
            End If
        End If
        ' The current type is shown as a plain number, so "005" becomes 5 in the text box.
        Ist = CInt(strProgrammtype)
        TextBox1.Text = CStr(Ist)
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Dim frmErrechnen = New Form9
        ' Text that is empty or no number is not taken, and the dialog stays open.
        If Not IsNumeric(TextBox1.Text) Then Exit Sub
        Soll = CInt(TextBox1.Text)
        bolFlag = False
        ' For types 001 to 003, Soll must lie between 1 and 3. For types 005 and 009, Soll must be
        ' 5 or 9. Any other type accepts any number. If the check fails, nothing is sent and
        ' bolFlag stays False.
        If Not (strProgrammtype = "001" Or strProgrammtype = "002" Or strProgrammtype = "003") OrElse Not (Soll < 1 Or Soll > 3) Then    'alle 001...003 benötigen 1 ... 3
            If Not (strProgrammtype = "005" Or strProgrammtype = "009") OrElse Not (Not Soll = 5 And Not Soll = 9) Then           ' alle ... 005,009 benötigen 5 / 9 / und nicht 1.....3 (Sitzung 5)
                TelWert(0) = &H70
                TelWert(1) = &H74
                TelWert(2) = &H7
                TelWert(3) = &H14
                TelWert(4) = &H1
                TelWert(5) = &HA0                           ' Strukturbyte setzen
                ' The digits are prefixed with "&H", so Soll 5 becomes the text "&H5".
                TelWert(6) = "&H" & CStr(Soll)

                frmErrechnen.ShowDialog()                   '***** abspeichern des Strukturbytes

                'Sitzung 6  *********************************
                If Soll = "1" Or Soll = "9" Then            ' im Falle einer Notstromanlage wird hier nichts weiteres geändert. Die anderen beiden Fälle ändern die
                    TelWert(6) = &H0                        ' Bedeutung des ersten Bytes und initialisieren
                End If

                If Soll = "2" Then
                    TelWert(6) = &H3B
                End If

                If Soll = "3" Then
                    TelWert(6) = &H11
                End If

                If Soll = "5" Then
                    TelWert(6) = &H33
                End If
                ' ************************************************

                TelWert(0) = &H70
                TelWert(1) = &H74
                TelWert(2) = &H7
                TelWert(3) = &H14
                TelWert(4) = &H1
                TelWert(5) = &HA5           ' Zusatzfunktionen setzen

                frmErrechnen.ShowDialog()

                ' For example, if the stored byte is &H84, Or 3 gives &H87, while And &HFC keeps
                ' &H84.
                If RadioButton1.Checked Then                                        '***** abspeichern des Status der zusatzfunktion

                    TelWert(6) = CByte(bytSollwert(&H6F) Or &H3)                        'bit 0 und 1 setzen

                Else
                    TelWert(6) = bytSollwert(&H6F) And &HFC                             'bit 0 und 1 löschen
                End If
                'Sitzung 6  *********************************
                If Soll = "1" Or Soll = "9" Then            ' im Falle einer Notstromanlage Bit 0 und 1 löschen
                    TelWert(6) = bytSollwert(&H6F) And &HFC                             'bit 0 und 1 löschen
                End If

                TelWert(0) = &H70
                TelWert(1) = &H74
                TelWert(2) = &H7
                TelWert(3) = &H14
                TelWert(4) = &H1
                TelWert(5) = &H6F           ' Istwert der funktion neu einlesen

                frmErrechnen.ShowDialog()
                bolFlag = True
            End If
        End If
        ' This runs on every path, so the dialog closes with OK even when the check failed.
        ' Callers must read bolFlag to know whether anything was sent.
        frmErrechnen.Dispose()
        DialogResult = System.Windows.Forms.DialogResult.OK ' wegen problemen beim showdialog übernahme des funktionswertes der newform in OK


    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        bolFlag = False
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
