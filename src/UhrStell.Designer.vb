Partial Class UhrStell
    Inherits System.Windows.Forms.Form
#Region " Vom Windows Form-Designer generierter Code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnStellen As System.Windows.Forms.Button
    'NOTE: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
    'Das Bearbeiten kann mit dem Windows Form-Designer erfolgen.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents lblPCTime As System.Windows.Forms.Label
    Friend WithEvents SekIntervall As System.Windows.Forms.Timer
    Friend WithEvents lblUnitTime As System.Windows.Forms.Label
    Friend WithEvents AxSCom4 As AxSCOMLib.AxSCom
    Friend WithEvents Timeout As System.Windows.Forms.Timer
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(UhrStell))
        Me.btnStellen = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblPCTime = New System.Windows.Forms.Label
        Me.SekIntervall = New System.Windows.Forms.Timer(Me.components)
        Me.lblUnitTime = New System.Windows.Forms.Label
        Me.AxSCom4 = New AxSCOMLib.AxSCom
        Me.Timeout = New System.Windows.Forms.Timer(Me.components)
        CType(Me.AxSCom4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnStellen
        '
        Me.btnStellen.Location = New System.Drawing.Point(24, 144)
        Me.btnStellen.Name = "btnStellen"
        Me.btnStellen.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(200, 144)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 1
        '
        'lblPCTime
        '
        Me.lblPCTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPCTime.Location = New System.Drawing.Point(24, 24)
        Me.lblPCTime.Name = "lblPCTime"
        Me.lblPCTime.Size = New System.Drawing.Size(248, 23)
        Me.lblPCTime.TabIndex = 3
        Me.lblPCTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SekIntervall
        '
        Me.SekIntervall.Interval = 500
        '
        'lblUnitTime
        '
        Me.lblUnitTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblUnitTime.Location = New System.Drawing.Point(24, 64)
        Me.lblUnitTime.Name = "lblUnitTime"
        Me.lblUnitTime.Size = New System.Drawing.Size(248, 23)
        Me.lblUnitTime.TabIndex = 4
        Me.lblUnitTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AxSCom4
        '
        Me.AxSCom4.Enabled = True
        Me.AxSCom4.Location = New System.Drawing.Point(32, 72)
        Me.AxSCom4.Name = "AxSCom4"
        Me.AxSCom4.OcxState = CType(resources.GetObject("AxSCom4.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxSCom4.Size = New System.Drawing.Size(100, 50)
        Me.AxSCom4.TabIndex = 5
        '
        'Timeout
        '
        '
        'UhrStell
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 192)
        Me.Controls.Add(Me.AxSCom4)
        Me.Controls.Add(Me.lblUnitTime)
        Me.Controls.Add(Me.lblPCTime)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnStellen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "UhrStell"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ParaWin"
        CType(Me.AxSCom4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
