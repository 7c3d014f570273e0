' Stand-in for the ActiveX serial control that the program was built with (AxSCOMLib.AxSCom and
' MSCommLib.OnCommConstants). It is not that control: it gives the members that the program
' calls, over System.IO.Ports.SerialPort for a device, or over TCP for a port whose environment
' variable SCOM_COM<n> reads socket://HOST:PORT (the unit's stand-in listens there).
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms

Namespace MSCommLib
    Public Enum OnCommConstants
        comEvSend = 1
        comEvReceive = 2
    End Enum
End Namespace

Namespace AxSCOMLib
    ''' <summary>
    ''' Port n is the device that SCOM_COM&lt;n&gt; names, else /dev/ttyS&lt;n-1&gt;. Received bytes
    ''' are read on a thread of their own and OnComm is posted to the thread of the control's window.
    ''' </summary>
    Public Class AxSCom
        Inherits Control
        Implements ISupportInitialize

        Public Event OnComm(ByVal sender As Object, ByVal e As EventArgs)

        Private ReadOnly received As New List(Of Byte)
        Private serial As SerialPort
        Private tcp As TcpClient
        Private stream As Stream
        Private reader As Thread
        Private posted As Boolean
        Private openFlag As Boolean

        ''' <summary>Like the serial control, it shows nothing at run time.</summary>
        Public Sub New()
            Visible = False
        End Sub

        Public Property CommPort As Short = 1
        Public Property Settings As String = "9600,N,8,1"
        Public Property InputMode As Integer
        Public Property RThreshold As Short
        Public Property SThreshold As Short
        Public Property InputLen As Short
        Public Property OcxState As AxHost.State
        Public ReadOnly Property CommEvent As Short

        Public Property PortOpen As Boolean
            Get
                Return openFlag
            End Get
            Set(ByVal value As Boolean)
                If value = openFlag Then Return
                If value Then OpenPort() Else ClosePort()
            End Set
        End Property

        Public ReadOnly Property InBufferCount As Short
            Get
                SyncLock received
                    Return CShort(Math.Min(received.Count, Short.MaxValue))
                End SyncLock
            End Get
        End Property

        ''' <summary>Takes InputLen bytes (0 = all) from the buffer; never Nothing.</summary>
        Public ReadOnly Property Input As Object
            Get
                SyncLock received
                    Dim n As Integer = received.Count
                    If InputLen > 0 Then n = Math.Min(n, CInt(InputLen))
                    Dim bytes As Byte() = received.GetRange(0, n).ToArray()
                    received.RemoveRange(0, n)
                    Return bytes
                End SyncLock
            End Get
        End Property

        ''' <summary>One Byte or Integer 0..255 sends exactly one byte; a Byte() or a String all of it.</summary>
        Public WriteOnly Property Output As Object
            Set(ByVal value As Object)
                If Not openFlag Then Throw New InvalidOperationException("Port is not open")
                Dim bytes As Byte() = TryCast(value, Byte())
                If TypeOf value Is String Then bytes = System.Text.Encoding.ASCII.GetBytes(CStr(value))
                If bytes Is Nothing Then bytes = New Byte() {CByte(Convert.ToInt32(value) And 255)}
                stream.Write(bytes, 0, bytes.Length)
                stream.Flush()
            End Set
        End Property

        Private Sub OpenPort()
            Dim device As String = Environment.GetEnvironmentVariable("SCOM_COM" & CommPort)
            If String.IsNullOrEmpty(device) Then device = "/dev/ttyS" & (CommPort - 1)
            SyncLock received
                received.Clear()
            End SyncLock
            If device.StartsWith("socket://", StringComparison.OrdinalIgnoreCase) Then
                Dim hostPort As String() = device.Substring(9).Split(":"c)
                tcp = New TcpClient()
                tcp.NoDelay = True
                tcp.Connect(hostPort(0), Integer.Parse(hostPort(1)))
                stream = tcp.GetStream()
            Else
                Dim parts As String() = Settings.Split(","c)
                serial = New SerialPort(device, Integer.Parse(parts(0)), Parity.None, 8, StopBits.One)
                serial.Open()
                stream = serial.BaseStream
            End If
            If Not IsHandleCreated Then CreateHandle()
            openFlag = True
            reader = New Thread(AddressOf ReadLoop) With {.IsBackground = True}
            reader.Start(stream)
        End Sub

        Private Sub ClosePort()
            openFlag = False
            Try
                If tcp IsNot Nothing Then tcp.Close()
                If serial IsNot Nothing Then serial.Close()
            Catch ex As IOException
            End Try
            tcp = Nothing
            serial = Nothing
            stream = Nothing
            SyncLock received
                received.Clear()
            End SyncLock
        End Sub

        Private Sub ReadLoop(ByVal source As Object)
            Dim s As Stream = DirectCast(source, Stream)
            Dim chunk(255) As Byte
            Try
                Do
                    Dim n As Integer = s.Read(chunk, 0, chunk.Length)
                    If n <= 0 Then Exit Do
                    SyncLock received
                        If s IsNot stream Then Exit Do
                        For i As Integer = 0 To n - 1
                            received.Add(chunk(i))
                        Next
                    End SyncLock
                    PostOnComm()
                Loop
            Catch ex As Exception
                ' The port was closed under the reader.
            End Try
        End Sub

        Private Sub PostOnComm()
            SyncLock received
                If posted Then Return
                posted = True
            End SyncLock
            Try
                BeginInvoke(New Action(AddressOf RaiseReceive))
            Catch ex As InvalidOperationException
                ' The window is gone.
            End Try
        End Sub

        ''' <summary>Runs on the UI thread; raises again after the handler while bytes remain.</summary>
        Private Sub RaiseReceive()
            SyncLock received
                posted = False
            End SyncLock
            If Not openFlag OrElse RThreshold <= 0 OrElse InBufferCount < RThreshold Then Return
            _CommEvent = CShort(MSCommLib.OnCommConstants.comEvReceive)
            RaiseEvent OnComm(Me, EventArgs.Empty)
            If openFlag AndAlso InBufferCount >= RThreshold AndAlso RThreshold > 0 Then PostOnComm()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then ClosePort()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
