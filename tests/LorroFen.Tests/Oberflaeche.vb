''' <summary>
''' Runs a test as the program runs: on a thread of its own, with a Windows Forms timer that
''' answers each modal dialog the program opens with the next of the given answers, in order.
''' Form9 closes itself and is never answered. A dialog with no answer left is closed and fails
''' the test. Message box texts are collected in Meldungen.
''' </summary>
Public Module Oberflaeche
    Public Meldungen As New List(Of String)
    Public Dialoge As New List(Of String)

    Public Sub Ausfuehren(ByVal Ablauf As Action, ByVal ParamArray Antworten() As Action(Of Form))
        Dim Fehler As Exception = Nothing
        Dim Offen As New Queue(Of Action(Of Form))(Antworten)
        Dim Gesehen As New List(Of Form)
        Meldungen.Clear()
        Dialoge.Clear()
        Dim Faden As New Threading.Thread(
            Sub()
                Dim Uhr As New Timer With {.Interval = 150}
                AddHandler Uhr.Tick,
                    Sub()
                        For Each F As Form In Application.OpenForms.Cast(Of Form)().ToList()
                            If F.Modal AndAlso F.Visible AndAlso Not Gesehen.Contains(F) AndAlso Not TypeOf F Is LorroFen.Form9 Then
                                Gesehen.Add(F)
                                Dialoge.Add(F.GetType().Name)
                                Dim Text As String = Meldung(F)
                                If Text IsNot Nothing Then Meldungen.Add(Text)
                                If Offen.Count = 0 Then
                                    If Fehler Is Nothing Then Fehler = New Exception("Unerwarteter Dialog " & F.GetType().Name & ": " & If(Text, F.Text))
                                    F.DialogResult = DialogResult.Cancel
                                Else
                                    Try
                                        Offen.Dequeue()(F)
                                    Catch ex As Exception
                                        If Fehler Is Nothing Then Fehler = ex
                                        F.DialogResult = DialogResult.Cancel
                                    End Try
                                End If
                            ElseIf Not F.Visible Then
                                Gesehen.Remove(F)
                            End If
                        Next
                    End Sub
                Uhr.Start()
                Try
                    Ablauf()
                Catch ex As Exception
                    If Fehler Is Nothing Then Fehler = ex
                End Try
                Uhr.Stop()
                For Each F As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    F.Dispose()
                Next
            End Sub)
        Faden.SetApartmentState(Threading.ApartmentState.STA)
        Faden.Start()
        If Not Faden.Join(120000) Then Faden.Abort() : Throw New TimeoutException()
        If Fehler IsNot Nothing Then Throw New Exception(Fehler.Message, Fehler)
        If Offen.Count > 0 Then Throw New Exception(Offen.Count & " Antworten nicht gebraucht; Meldungen: " & String.Join(" | ", Meldungen))
    End Sub

    ''' <summary>The text of a message box, Nothing for other forms.</summary>
    Private Function Meldung(ByVal F As Form) As String
        Dim Feld = F.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If Feld Is Nothing Then Return Nothing
        Return CStr(Feld.GetValue(F))
    End Function

    ''' <summary>Lets the messages run until the condition holds, at most the given seconds.</summary>
    Public Sub WartenBis(ByVal Bedingung As Func(Of Boolean), Optional ByVal Sekunden As Integer = 10)
        Dim Ende As Date = Date.Now.AddSeconds(Sekunden)
        Do Until Bedingung() Or Date.Now > Ende
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Lets the Windows Forms messages of this thread run for a while.</summary>
    Public Sub Warten(ByVal Millisekunden As Integer)
        Dim Ende As Date = Date.Now.AddMilliseconds(Millisekunden)
        Do While Date.Now < Ende
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Answers: OK, Cancel, Yes, No, or a button of the form found by its name.</summary>
    Public ReadOnly Ok As Action(Of Form) = Sub(F) F.DialogResult = DialogResult.OK
    Public ReadOnly Abbrechen As Action(Of Form) = Sub(F) F.DialogResult = DialogResult.Cancel
    Public ReadOnly Ja As Action(Of Form) = Sub(F) F.DialogResult = DialogResult.Yes
    Public ReadOnly Nein As Action(Of Form) = Sub(F) F.DialogResult = DialogResult.No

    Public Function Klick(ByVal Name As String) As Action(Of Form)
        Return Sub(F) CType(F.Controls.Find(Name, True)(0), Button).PerformClick()
    End Function

    ''' <summary>
    ''' Answers a file dialog with a file name, as typed into it; a name with a folder is taken
    ''' from the working directory.
    ''' </summary>
    Public Function Datei(ByVal Name As String) As Action(Of Form)
        Return Sub(F)
                   Dim Feld As ComboBox = F.Controls.OfType(Of ComboBox)().First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown)
                   Feld.Text = If(Name.Contains("/"), IO.Path.GetFullPath(Name), Name)
                   F.Controls.OfType(Of Button)().First(Function(B) B.Text = "Open" Or B.Text = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>Enters a value into a control of the dialog, then clicks a button (OK by default).</summary>
    Public Function Eingabe(ByVal Name As String, ByVal Wert As Object, Optional ByVal Knopf As String = "Button2") As Action(Of Form)
        Return Sub(F)
                   Dim Feld As Control = F.Controls.Find(Name, True)(0)
                   If TypeOf Feld Is ListControl Then
                       CType(Feld, Object).SelectedItem = Wert
                   ElseIf TypeOf Feld Is NumericUpDown Then
                       CType(Feld, NumericUpDown).Text = CStr(Wert)
                   Else
                       Feld.Text = CStr(Wert)
                   End If
                   Klick(Knopf)(F)
               End Sub
    End Function

    ''' <summary>
    ''' Two presses of the left mouse button on the selected line, as the lists count a double
    ''' click.
    ''' </summary>
    Public Sub Doppelklick(ByVal Liste As ListBox)
        Dim Druck = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Liste.TopIndex = Liste.SelectedIndex
        Dim Zeile As Rectangle = Liste.GetItemRectangle(Liste.SelectedIndex)
        For i As Integer = 1 To 2
            Druck.Invoke(Liste, New Object() {New MouseEventArgs(MouseButtons.Left, 1, Zeile.X + 5, Zeile.Y + 5, 0)})
        Next
    End Sub

    Public Function Zeilen(ByVal Liste As ListBox) As String()
        Return Liste.Items.Cast(Of Object)().Select(Function(Z) CStr(Z)).ToArray()
    End Function

    ''' <summary>Selects the line of the list that ends with the text.</summary>
    Public Sub Waehlen(ByVal Liste As ListBox, ByVal Text As String)
        Liste.SelectedIndex = Array.FindIndex(Zeilen(Liste), Function(Z) Z.EndsWith(Text))
    End Sub

    Public Function Element(Of T As Control)(ByVal F As Form, ByVal Name As String) As T
        Return CType(F.Controls.Find(Name, True)(0), T)
    End Function
End Module
