<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form9
#Region "Windows Form Designer generated code "

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AxSCom1 As AxSCOMLib.AxSCom
    Friend WithEvents Start As System.Windows.Forms.Timer
    Friend WithEvents TimeOut As System.Windows.Forms.Timer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.AxSCom1 = New AxSCOMLib.AxSCom
        Me.Start = New System.Windows.Forms.Timer(Me.components)
        Me.TimeOut = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(248, 48)
        Me.Label1.TabIndex = 0
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AxSCom1
        '
        Me.AxSCom1.Location = New System.Drawing.Point(0, 0)
        Me.AxSCom1.Name = "AxSCom1"
        Me.AxSCom1.Size = New System.Drawing.Size(0, 0)
        Me.AxSCom1.TabIndex = 1
        Me.AxSCom1.Visible = False
        '
        'Start
        '
        Me.Start.Interval = 10
        '
        'TimeOut
        '
        Me.TimeOut.Interval = 1000
        '
        'Form9
        '
        Me.ControlBox = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(264, 64)
        Me.Controls.Add(Me.AxSCom1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form9"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
#End Region

End Class
