' Declares the state and the controls of a Windows Forms window: menu items, several timers, list
' boxes, labels, file and print dialogs, and two AxSCom ActiveX controls, along with public flags,
' bytes, strings and coordinates that the rest of the class shares. The constructor runs the base
' Form constructor and then InitializeComponent. Field initializers run between those two steps,
' so ParListe, PrintPageSettings and PrintFont already hold their values when InitializeComponent
' starts. Dispose releases the designer's component container before handing off to the base Form
' cleanup.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Every WithEvents field is Nothing until a control is assigned to it. Assigning it also
    ''' connects any Handles clauses, and replacing the instance later moves those handlers to the
    ''' new object.
    ''' </summary>
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents IntDatenholen As System.Windows.Forms.Timer
    Friend WithEvents TimeOut As System.Windows.Forms.Timer
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents TimerProt As System.Windows.Forms.Timer
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents ProtText As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents AxSCom1 As AxSCOMLib.AxSCom
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents CloPar As System.Windows.Forms.Button
    ''' <summary>
    ''' This is the only Boolean here that starts as True. Auswahl, IstWerteOn, Paramgeladen and
    ''' IstWerteGeholt start as False.
    ''' </summary>
    Public ParListe As Boolean = True
    Friend WithEvents DatenHolen As System.Windows.Forms.Timer
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents ParameterFenster As System.Windows.Forms.ListBox
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents IstwertFenster As System.Windows.Forms.ListBox
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A Byte holds 0 to 255 and starts at 0. Assigning a value outside that range from Integer
    ''' arithmetic throws an OverflowException rather than wrapping.
    ''' </summary>
    Public byte1 As Byte
    Public byte2 As Byte
    Public Bar2Ist As Integer
    Public IstWerteOn As Boolean
    Public Analogtask As String
    Public strParameter As String
    'Heavyside-Funktionen für DatenIn()
    Public Auswahl As Boolean
    ''' <summary>
    ''' Both telegram strings start as Nothing, not as an empty string. Any comparison or Length
    ''' call must allow for that until they are first assigned.
    ''' </summary>
    Public TelegrammAlt As String
    Public TelegrammNeu As String
    ''' <summary>
    ''' Adresse, X and Y start at 0 like any Integer field.
    ''' </summary>
    Public Adresse As Integer
    Public X As Integer
    Public Y As Integer
    'Analog-Bildschirmausgabe
    Public Xalt As Integer
    Public Yalt As Integer
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Public Paramgeladen As Boolean
    Public IstWerteGeholt As Boolean
    Friend WithEvents ProgBarAnalog As System.Windows.Forms.Timer
    Friend WithEvents DateiSollwerte As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Testfenster As System.Windows.Forms.Label
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Each Form1 instance creates its own PageSettings. Changes made to it through PrintDialog1 or
    ''' elsewhere stay with this window.
    ''' </summary>
    Public PrintPageSettings As New System.Drawing.Printing.PageSettings()
    Public StringToPrint As String
    ''' <summary>
    ''' Courier New is monospaced, so columns in StringToPrint line up when drawn with this font.
    ''' The Single argument is read as 10 points.
    ''' </summary>
    Public PrintFont As New System.Drawing.Font("Courier New", 10)
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents AxSCom2 As AxSCOMLib.AxSCom
    Friend WithEvents MenuItem42 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem41 As System.Windows.Forms.MenuItem
    Friend WithEvents SaveParListe As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
    Friend WithEvents Auflösung As System.Windows.Forms.Timer
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents ClickTimer As System.Windows.Forms.Timer
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents ParaWahl As System.Windows.Forms.ListBox
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem37 As System.Windows.Forms.MenuItem
    Friend WithEvents Status As System.Windows.Forms.Label
    Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents MenuItem35 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem34 As System.Windows.Forms.MenuItem

#Region " Vom Windows Form Designer generierter Code "


    ''' <summary>
    ''' MyBase.New must come first, because controls cannot be created on a form whose base
    ''' construction has not run.
    ''' </summary>
    Sub New()
        MyBase.New()

        InitializeComponent()


    End Sub

    ''' <summary>
    ''' When disposing is False, the call comes from finalization, and managed objects such as the
    ''' component container are left alone. MyBase.Dispose runs in both cases so the base Form can
    ''' release its own resources.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The Nothing check guards against a container that was never created.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' This container is the only thing the Dispose override releases directly. Components that
    ''' were added to it are disposed together through this one call.
    ''' </summary>
    Private components As System.ComponentModel.IContainer


#End Region

End Class
