Partial Public Class Form1

#Region " Vom Windows Form Designer generierter Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.MenuItem32 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem30 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.MenuItem20 = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.MenuItem25 = New System.Windows.Forms.MenuItem()
        Me.MenuItem19 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.MenuItem39 = New System.Windows.Forms.MenuItem()
        Me.MenuItem40 = New System.Windows.Forms.MenuItem()
        Me.MenuItem26 = New System.Windows.Forms.MenuItem()
        Me.MenuItem41 = New System.Windows.Forms.MenuItem()
        Me.MenuItem42 = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.MenuItem23 = New System.Windows.Forms.MenuItem()
        Me.MenuItem21 = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.MenuItem31 = New System.Windows.Forms.MenuItem()
        Me.MenuItem28 = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.MenuItem24 = New System.Windows.Forms.MenuItem()
        Me.MenuItem27 = New System.Windows.Forms.MenuItem()
        Me.MenuItem29 = New System.Windows.Forms.MenuItem()
        Me.MenuItem33 = New System.Windows.Forms.MenuItem()
        Me.MenuItem34 = New System.Windows.Forms.MenuItem()
        Me.MenuItem35 = New System.Windows.Forms.MenuItem()
        Me.MenuItem37 = New System.Windows.Forms.MenuItem()
        Me.MenuItem38 = New System.Windows.Forms.MenuItem()
        Me.MenuItem36 = New System.Windows.Forms.MenuItem()
        Me.Testfenster = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DateiSollwerte = New System.Windows.Forms.OpenFileDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.IntDatenholen = New System.Windows.Forms.Timer(Me.components)
        Me.DatenHolen = New System.Windows.Forms.Timer(Me.components)
        Me.ParameterFenster = New System.Windows.Forms.ListBox()
        Me.IstwertFenster = New System.Windows.Forms.ListBox()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.ProgBarAnalog = New System.Windows.Forms.Timer(Me.components)
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Status = New System.Windows.Forms.Label()
        Me.TimeOut = New System.Windows.Forms.Timer(Me.components)
        Me.TimerProt = New System.Windows.Forms.Timer(Me.components)
        Me.ProtText = New System.Windows.Forms.Label()
        Me.CloPar = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ParaWahl = New System.Windows.Forms.ListBox()
        Me.ClickTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Auflösung = New System.Windows.Forms.Timer(Me.components)
        Me.SaveParListe = New System.Windows.Forms.SaveFileDialog()
        Me.AxSCom2 = New AxSCOMLib.AxSCom()
        CType(Me.AxSCom2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem5, Me.MenuItem11, Me.MenuItem21, Me.MenuItem35, Me.MenuItem36})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem16, Me.MenuItem8, Me.MenuItem9, Me.MenuItem10, Me.MenuItem32, Me.MenuItem4})
        Me.MenuItem1.Text = "&Einstellungen"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 0
        Me.MenuItem16.Text = "&Ident Nummer"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 1
        Me.MenuItem8.Text = "&Fertigungsnummer"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 2
        Me.MenuItem9.Text = "&Netz-/Sammelschienenspannung"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 3
        Me.MenuItem10.Text = "&Generatorspannung"
        '
        'MenuItem32
        '
        Me.MenuItem32.Index = 4
        Me.MenuItem32.Text = "Uhr des Gerätes"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 5
        Me.MenuItem4.Text = "&Beenden"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3, Me.MenuItem7, Me.MenuItem30, Me.MenuItem6})
        Me.MenuItem2.Text = "&Parameter"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 0
        Me.MenuItem3.Text = "Parameter aus &Datei"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 1
        Me.MenuItem7.Text = "Parameter aus &Gerät"
        '
        'MenuItem30
        '
        Me.MenuItem30.Index = 2
        Me.MenuItem30.Text = "Parametergruppe"
        Me.MenuItem30.Visible = False
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 3
        Me.MenuItem6.Text = "&Schliessen"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 2
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem15, Me.MenuItem20, Me.MenuItem17, Me.MenuItem18, Me.MenuItem25, Me.MenuItem19})
        Me.MenuItem5.Text = "&Istwerte"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 0
        Me.MenuItem15.Text = "&Analogwerte"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 1
        Me.MenuItem20.Text = "Spannungs&wächter"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 2
        Me.MenuItem17.Text = "&Eingänge"
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 3
        Me.MenuItem18.Text = "&Relais"
        '
        'MenuItem25
        '
        Me.MenuItem25.Index = 4
        Me.MenuItem25.Text = "Sonstige &Parameter"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 5
        Me.MenuItem19.Text = "&Schliessen"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 3
        Me.MenuItem11.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem12, Me.MenuItem26, Me.MenuItem13, Me.MenuItem23})
        Me.MenuItem11.Text = "&Ausgabe"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 0
        Me.MenuItem12.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem39, Me.MenuItem40})
        Me.MenuItem12.Text = "Parameter &drucken"
        '
        'MenuItem39
        '
        Me.MenuItem39.Index = 0
        Me.MenuItem39.Text = "Ausgabe zum Drucker"
        '
        'MenuItem40
        '
        Me.MenuItem40.Index = 1
        Me.MenuItem40.Text = "Ausgabe zur Datei"
        '
        'MenuItem26
        '
        Me.MenuItem26.Index = 1
        Me.MenuItem26.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem41, Me.MenuItem42})
        Me.MenuItem26.Text = "Anschlüsse"
        '
        'MenuItem41
        '
        Me.MenuItem41.Index = 0
        Me.MenuItem41.Text = "Ausgabe zum Drucker"
        '
        'MenuItem42
        '
        Me.MenuItem42.Index = 1
        Me.MenuItem42.Text = "Ausgabe zur Datei"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 2
        Me.MenuItem13.Text = "&Speichern in Datei"
        '
        'MenuItem23
        '
        Me.MenuItem23.Index = 3
        Me.MenuItem23.Text = "Zum &Gerät"
        '
        'MenuItem21
        '
        Me.MenuItem21.Index = 4
        Me.MenuItem21.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem22, Me.MenuItem31, Me.MenuItem28, Me.MenuItem14, Me.MenuItem24, Me.MenuItem27, Me.MenuItem29, Me.MenuItem33, Me.MenuItem34})
        Me.MenuItem21.Text = "&Optionen"
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = 0
        Me.MenuItem22.Text = "Schnittstelle"
        '
        'MenuItem31
        '
        Me.MenuItem31.Index = 1
        Me.MenuItem31.Text = "Schnittstelle Modem"
        '
        'MenuItem28
        '
        Me.MenuItem28.Index = 2
        Me.MenuItem28.Text = "Protokoll"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 3
        Me.MenuItem14.Text = "Sprache"
        '
        'MenuItem24
        '
        Me.MenuItem24.Index = 4
        Me.MenuItem24.Text = "Ordner für Sollwerte"
        '
        'MenuItem27
        '
        Me.MenuItem27.Index = 5
        Me.MenuItem27.Text = "Werkseinstellung"
        Me.MenuItem27.Visible = False
        '
        'MenuItem29
        '
        Me.MenuItem29.Index = 6
        Me.MenuItem29.Text = "Abgleich"
        Me.MenuItem29.Visible = False
        '
        'MenuItem33
        '
        Me.MenuItem33.Index = 7
        Me.MenuItem33.Text = "Adresse Slave"
        Me.MenuItem33.Visible = False
        '
        'MenuItem34
        '
        Me.MenuItem34.Enabled = False
        Me.MenuItem34.Index = 8
        Me.MenuItem34.Text = "Programmnummer"
        Me.MenuItem34.Visible = False
        '
        'MenuItem35
        '
        Me.MenuItem35.Index = 5
        Me.MenuItem35.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem38, Me.MenuItem37})
        Me.MenuItem35.Text = "In&fo"
        '
        'MenuItem37
        '
        Me.MenuItem37.Index = 1
        Me.MenuItem37.Text = "&Version"
        '
        'MenuItem38
        '
        Me.MenuItem38.Index = 0
        Me.MenuItem38.Text = "&Bedienung"
        '
        'MenuItem36
        '
        Me.MenuItem36.Index = 6
        Me.MenuItem36.Text = ""
        '
        'Testfenster
        '
        Me.Testfenster.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Testfenster.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Testfenster.Location = New System.Drawing.Point(599, 22)
        Me.Testfenster.Name = "Testfenster"
        Me.Testfenster.Size = New System.Drawing.Size(120, 64)
        Me.Testfenster.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Blue
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Yellow
        Me.Button1.Location = New System.Drawing.Point(696, 112)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Testbuttom"
        '
        'DateiSollwerte
        '
        Me.DateiSollwerte.CheckFileExists = False
        Me.DateiSollwerte.CheckPathExists = False
        Me.DateiSollwerte.ShowHelp = True
        Me.DateiSollwerte.ValidateNames = False
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.CheckFileExists = False
        Me.SaveFileDialog1.RestoreDirectory = True
        Me.SaveFileDialog1.ShowHelp = True
        '
        'IntDatenholen
        '
        Me.IntDatenholen.Interval = 1500
        '
        'DatenHolen
        '
        Me.DatenHolen.Interval = 5000
        '
        'ParameterFenster
        '
        Me.ParameterFenster.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ParameterFenster.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ParameterFenster.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParameterFenster.HorizontalScrollbar = True
        Me.ParameterFenster.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ParameterFenster.ItemHeight = 15
        Me.ParameterFenster.Location = New System.Drawing.Point(0, 0)
        Me.ParameterFenster.Name = "ParameterFenster"
        Me.ParameterFenster.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ParameterFenster.ScrollAlwaysVisible = True
        Me.ParameterFenster.Size = New System.Drawing.Size(400, 542)
        Me.ParameterFenster.TabIndex = 0
        Me.ParameterFenster.Visible = False
        '
        'IstwertFenster
        '
        Me.IstwertFenster.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.IstwertFenster.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IstwertFenster.HorizontalScrollbar = True
        Me.IstwertFenster.ItemHeight = 17
        Me.IstwertFenster.Location = New System.Drawing.Point(390, 0)
        Me.IstwertFenster.Name = "IstwertFenster"
        Me.IstwertFenster.ScrollAlwaysVisible = True
        Me.IstwertFenster.Size = New System.Drawing.Size(390, 395)
        Me.IstwertFenster.TabIndex = 7
        Me.IstwertFenster.Visible = False
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ProgressBar2.Location = New System.Drawing.Point(575, 513)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(144, 10)
        Me.ProgressBar2.Step = 1
        Me.ProgressBar2.TabIndex = 8
        Me.ProgressBar2.Visible = False
        '
        'ProgBarAnalog
        '
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(160, 72)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.TabIndex = 9
        Me.DateTimePicker1.Visible = False
        '
        'Status
        '
        Me.Status.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Status.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Status.ForeColor = System.Drawing.Color.Blue
        Me.Status.Location = New System.Drawing.Point(232, 200)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(192, 32)
        Me.Status.TabIndex = 10
        Me.Status.Text = "Status"
        Me.Status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimeOut
        '
        '
        'TimerProt
        '
        Me.TimerProt.Interval = 1000
        '
        'ProtText
        '
        Me.ProtText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ProtText.Cursor = System.Windows.Forms.Cursors.Default
        Me.ProtText.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProtText.Location = New System.Drawing.Point(256, 200)
        Me.ProtText.Name = "ProtText"
        Me.ProtText.Size = New System.Drawing.Size(312, 88)
        Me.ProtText.TabIndex = 0
        Me.ProtText.Text = "Protokoll"
        Me.ProtText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ProtText.Visible = False
        '
        'CloPar
        '
        Me.CloPar.BackColor = System.Drawing.Color.Red
        Me.CloPar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CloPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloPar.ForeColor = System.Drawing.Color.White
        Me.CloPar.Location = New System.Drawing.Point(420, 4)
        Me.CloPar.Name = "CloPar"
        Me.CloPar.Size = New System.Drawing.Size(18, 18)
        Me.CloPar.TabIndex = 14
        Me.CloPar.Text = "X"
        Me.CloPar.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(288, 8)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(48, 20)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = ""
        Me.TextBox1.Visible = False
        '
        'ParaWahl
        '
        Me.ParaWahl.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ParaWahl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ParaWahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParaWahl.ItemHeight = 16
        Me.ParaWahl.Location = New System.Drawing.Point(8, 0)
        Me.ParaWahl.Name = "ParaWahl"
        Me.ParaWahl.Size = New System.Drawing.Size(376, 386)
        Me.ParaWahl.TabIndex = 15
        Me.ParaWahl.Visible = False
        '
        'ClickTimer
        '
        Me.ClickTimer.Interval = 250
        '
        'Auflösung
        '
        Me.Auflösung.Enabled = True
        Me.Auflösung.Interval = 50
        '
        'SaveParListe
        '
        '
        'AxSCom2
        '
        Me.AxSCom2.Enabled = True
        Me.AxSCom2.Location = New System.Drawing.Point(0, 0)
        Me.AxSCom2.Name = "AxSCom2"
        Me.AxSCom2.OcxState = CType(resources.GetObject("AxSCom2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxSCom2.Size = New System.Drawing.Size(100, 50)
        Me.AxSCom2.TabIndex = 16
        '
        'Form1
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(790, 522)
        Me.Controls.Add(Me.AxSCom2)
        Me.Controls.Add(Me.ParaWahl)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.CloPar)
        Me.Controls.Add(Me.ProtText)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.IstwertFenster)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Testfenster)
        Me.Controls.Add(Me.ParameterFenster)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ParaWin    Sellaro Powerful Solutions"
        CType(Me.AxSCom2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    ''' <summary>
    ''' Entry runs after KonPfad is set and before the start screen is created, so the start screen
    ''' opens only once Entry has returned.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The current directory is read before Entry runs.
        Init.KonPfad = CurDir()    'Pfad mit dem persönlichen Kennwort
        Entry()                    'Parameter aus Datei lesen
        Dim startbild As New Startbild
        ' bolFlag is cleared before the start screen opens, so a True value afterwards comes from
        ' code that ran while that modal dialog was open.
        Init.bolFlag = False
        ' ShowDialog is modal, so Load does not finish until the start screen is closed.
        startbild.ShowDialog()

    End Sub
    ''' <summary>
    ''' Lays the controls out for the size held in X and Y, which must be set before the call; the
    ''' form's own size is not read here. X / 2 is floating division, rounded to an even integer
    ''' when passed on, so X = 801 gives 400.
    ''' </summary>
    Public Sub Lage()
        '***************************************************************************
        ' Bestimmt die Größe und Lage der Schaltflächen

        ' Schaltflächen verschieben und ändern
        ParameterFenster.Size = New System.Drawing.Size(X / 2, Y - 50)
        ' The parameter list fills the left half. With X = 790 and Y = 522 it is 395 wide and 472
        ' high.
        ParameterFenster.Location = New System.Drawing.Point(0, 0)

        ' The actual values list starts where the parameter list ends and stops 10 pixels before
        ' X.
        IstwertFenster.Size = New System.Drawing.Size(X / 2 - 10, Y - 50)
        ' With X = 790, the values list starts at 395 and is 385 wide, so its right edge is at
        ' 780.
        IstwertFenster.Location = New System.Drawing.Point(X / 2, 0)

        ' Status is 192 wide, so subtracting 96 centres it on the split line. ProtText is 312 wide
        ' and is centred the same way with 156.
        Status.Location = New System.Drawing.Point(X / 2 - 96, 100)
        ProtText.Location = New System.Drawing.Point(X / 2 - 156, 100)
        ' The close button is 18 wide, so its right edge sits 16 pixels left of the split, at the
        ' top right of the parameter list.
        CloPar.Location = New System.Drawing.Point(X / 2 - 34, 1)
        ' The progress bar sits 12 pixels right of the split and 80 pixels above Y, so X = 790 and
        ' Y = 522 put it at 407, 442.
        ProgressBar2.Location = New System.Drawing.Point(X / 2 + 12, Y - 80)

        ' Keeps the X and Y of the last layout.
        Xalt = X
        Yalt = Y

    End Sub

End Class
