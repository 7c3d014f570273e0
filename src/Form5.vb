''' <summary>
''' Runs a modal dialog for editing one value within sinSWmin to sinSWmax, with a slider and a
''' number box kept in step. Load sets up the controls from shared module state (strSollIst,
''' HexByte, SWText, TitelText and the limits). OK or Enter store the value in sinNeuesSoll and set
''' bolFlag True. Cancel or Escape set bolFlag False. The caller reads bolFlag and DialogResult
''' after the dialog closes.
''' </summary>
Public Class Form5
    Inherits System.Windows.Forms.Form

    Public bytEingabe As Byte

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Clearing bolFlag tells the caller to ignore sinNeuesSoll.
        bolFlag = False
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call Wertnehmen()

    End Sub

    ''' <summary>
    ''' OK and Enter hand the value back in sinNeuesSoll, unrounded; Value keeps it within the limits.
    ''' </summary>
    Private Sub Wertnehmen()
        sinNeuesSoll = CSng(NumericUpDown1.Value)
        bolFlag = True
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Form5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intPos, intPos1 As Integer

        bolFlag = False
        Button1.Text = strtexte(63)

        ' A "---" in strSollIst means the value is not in the type's value table, so a message is
        ' shown and the form closes before any limits are set.
        intPos = strSollIst.IndexOf("---")
        If intPos <> -1 Then
            MsgBox(strtexte(128), MsgBoxStyle.Critical, "ParaWin")
            bolFlag = False
            GoTo exitsub         'Wert nicht im Typwert enthalten
        End If

        If HexByte = False Then
            NumericUpDown1.Hexadecimal = False
        Else
            NumericUpDown1.Hexadecimal = True
        End If

        bytEingabe = 0
        Label1.Text = SWText
        intPos = TitelText.IndexOf("*")
        ' The asterisk is removed only when it is the first character, and the shared TitelText
        ' itself is changed.
        If intPos = 0 Then
            TitelText = TitelText.Remove(0, 1)
        End If

        Label2.Text = TitelText

        ' Limits must be in place before Value is set, because a Value outside Minimum and Maximum
        ' throws.
        TrackBar1.Minimum = sinSWmin
        TrackBar1.Maximum = sinSWmax                                    'Skalierung festlegen
        NumericUpDown1.Maximum = sinSWmax                               'Skalierung festlegen
        NumericUpDown1.Minimum = sinSWmin                               'Skalierung festlegen
        TrackBar1.TickFrequency = 1
        NumericUpDown1.Increment = 1

        If NumericUpDown1.Hexadecimal = False Then
            Try
                ' If strSollIst is outside the limits, the assignment throws. The catch then
                ' clamps it and warns, and the lines after the Try set the clamped value. For
                ' example, with limits 0 to 100 and "120", both controls end up at 100.
                NumericUpDown1.Value = CType(strSollIst, Decimal)
                TrackBar1.Value = CType(strSollIst, Single)
            Catch ex As Exception
                If CType(strSollIst, Single) > sinSWmax Then
                    strSollIst = sinSWmax
                End If
                If CType(strSollIst, Single) < sinSWmin Then
                    strSollIst = sinSWmin
                End If

                MsgBox(strtexte(126), MsgBoxStyle.Critical, "ParaWin")
            End Try
            NumericUpDown1.Value = CType(strSollIst, Decimal)
            TrackBar1.Value = CType(strSollIst, Single)
        End If

        'Hier hexadezimalen Wert behandeln
        If NumericUpDown1.Hexadecimal Then
            ' Val reads four hex digits as a signed 16-bit number, so "FFFF" gives -1; adding
            ' 65536 turns it into 65535.
            intPos = Val("&H" & strSollIst)
            If intPos < 0 Then
                intPos = intPos + 65536
            End If
            Try
                NumericUpDown1.Value = intPos
                TrackBar1.Value = intPos
            Catch ex As Exception
                If intPos > sinSWmax Then
                    intPos = sinSWmax
                End If
                If intPos < sinSWmin Then
                    intPos = sinSWmin
                End If
                ' The range warning is suppressed when "243A" starts at index 3 of strSollIst.
                intPos1 = strSollIst.IndexOf("243A")
                If intPos1 <> 3 Then
                    MsgBox(strtexte(126), MsgBoxStyle.Critical, "ParaWin")
                End If
            End Try
            NumericUpDown1.Value = intPos
            TrackBar1.Value = intPos
        End If

        Exit Sub
exitsub:
        Close()
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        ' Setting the box raises its ValueChanged event, which writes the same value back to the
        ' slider.
        NumericUpDown1.Value = TrackBar1.Value
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        ' The slider follows the box only when the box value does not exceed the slider maximum.
        If NumericUpDown1.Value <= TrackBar1.Maximum And TrackBar1.Value >= TrackBar1.Minimum Then
            TrackBar1.Value = NumericUpDown1.Value
        End If
    End Sub

    Private Sub TrackBar1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TrackBar1.KeyDown
        ' Setting DialogResult closes the modal form, so Enter and Escape act like the OK and
        ' Cancel buttons.
        Select Case e.KeyCode
            Case Keys.Enter                                            '(13) Eingabe
                Call Wertnehmen()

            Case Keys.Escape                                           '(27) Escape 
                bolFlag = False
                Me.DialogResult = DialogResult.Cancel
                Exit Select
            Case Else
        End Select
    End Sub

    Private Sub NumericUpDown1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter                                            '(13) Eingabe
                Call Wertnehmen()
                Exit Select
            Case Keys.Escape                                           '(27) Escape 
                bolFlag = False
                Me.DialogResult = DialogResult.Cancel
                Exit Select
        End Select

    End Sub
End Class
