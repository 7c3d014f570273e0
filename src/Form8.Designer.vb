<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form8
#Region "Windows Form Designer generated code "

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupA As System.Windows.Forms.GroupBox
    Friend WithEvents RadioA0 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioA1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupV As System.Windows.Forms.GroupBox
    Friend WithEvents RadioV0 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioV1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupS As System.Windows.Forms.GroupBox
    Friend WithEvents RadioS0 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioS1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupI As System.Windows.Forms.GroupBox
    Friend WithEvents RadioI0 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioI1 As System.Windows.Forms.RadioButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupA = New System.Windows.Forms.GroupBox
        Me.RadioA0 = New System.Windows.Forms.RadioButton
        Me.RadioA1 = New System.Windows.Forms.RadioButton
        Me.GroupV = New System.Windows.Forms.GroupBox
        Me.RadioV0 = New System.Windows.Forms.RadioButton
        Me.RadioV1 = New System.Windows.Forms.RadioButton
        Me.GroupS = New System.Windows.Forms.GroupBox
        Me.RadioS0 = New System.Windows.Forms.RadioButton
        Me.RadioS1 = New System.Windows.Forms.RadioButton
        Me.GroupI = New System.Windows.Forms.GroupBox
        Me.RadioI0 = New System.Windows.Forms.RadioButton
        Me.RadioI1 = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(276, 304)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 6
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(188, 304)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "OK"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(344, 84)
        Me.Label1.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(344, 36)
        Me.Label2.TabIndex = 8
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupA
        '
        Me.GroupA.Controls.Add(Me.RadioA0)
        Me.GroupA.Controls.Add(Me.RadioA1)
        Me.GroupA.Location = New System.Drawing.Point(8, 136)
        Me.GroupA.Name = "GroupA"
        Me.GroupA.Size = New System.Drawing.Size(344, 36)
        Me.GroupA.TabIndex = 1
        Me.RadioA0.Location = New System.Drawing.Point(8, 12)
        Me.RadioA0.Name = "RadioA0"
        Me.RadioA0.Size = New System.Drawing.Size(160, 20)
        Me.RadioA0.TabIndex = 0
        Me.RadioA1.Location = New System.Drawing.Point(176, 12)
        Me.RadioA1.Name = "RadioA1"
        Me.RadioA1.Size = New System.Drawing.Size(160, 20)
        Me.RadioA1.TabIndex = 1
        '
        'GroupV
        '
        Me.GroupV.Controls.Add(Me.RadioV0)
        Me.GroupV.Controls.Add(Me.RadioV1)
        Me.GroupV.Location = New System.Drawing.Point(8, 176)
        Me.GroupV.Name = "GroupV"
        Me.GroupV.Size = New System.Drawing.Size(344, 36)
        Me.GroupV.TabIndex = 2
        Me.RadioV0.Location = New System.Drawing.Point(8, 12)
        Me.RadioV0.Name = "RadioV0"
        Me.RadioV0.Size = New System.Drawing.Size(160, 20)
        Me.RadioV0.TabIndex = 0
        Me.RadioV1.Location = New System.Drawing.Point(176, 12)
        Me.RadioV1.Name = "RadioV1"
        Me.RadioV1.Size = New System.Drawing.Size(160, 20)
        Me.RadioV1.TabIndex = 1
        '
        'GroupS
        '
        Me.GroupS.Controls.Add(Me.RadioS0)
        Me.GroupS.Controls.Add(Me.RadioS1)
        Me.GroupS.Location = New System.Drawing.Point(8, 216)
        Me.GroupS.Name = "GroupS"
        Me.GroupS.Size = New System.Drawing.Size(344, 36)
        Me.GroupS.TabIndex = 3
        Me.RadioS0.Location = New System.Drawing.Point(8, 12)
        Me.RadioS0.Name = "RadioS0"
        Me.RadioS0.Size = New System.Drawing.Size(160, 20)
        Me.RadioS0.TabIndex = 0
        Me.RadioS1.Location = New System.Drawing.Point(176, 12)
        Me.RadioS1.Name = "RadioS1"
        Me.RadioS1.Size = New System.Drawing.Size(160, 20)
        Me.RadioS1.TabIndex = 1
        '
        'GroupI
        '
        Me.GroupI.Controls.Add(Me.RadioI0)
        Me.GroupI.Controls.Add(Me.RadioI1)
        Me.GroupI.Location = New System.Drawing.Point(8, 256)
        Me.GroupI.Name = "GroupI"
        Me.GroupI.Size = New System.Drawing.Size(344, 36)
        Me.GroupI.TabIndex = 4
        Me.RadioI0.Location = New System.Drawing.Point(8, 12)
        Me.RadioI0.Name = "RadioI0"
        Me.RadioI0.Size = New System.Drawing.Size(160, 20)
        Me.RadioI0.TabIndex = 0
        Me.RadioI1.Location = New System.Drawing.Point(176, 12)
        Me.RadioI1.Name = "RadioI1"
        Me.RadioI1.Size = New System.Drawing.Size(160, 20)
        Me.RadioI1.TabIndex = 1
        '
        'Form8
        '
        Me.AcceptButton = Me.Button2
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(360, 336)
        Me.Controls.Add(Me.GroupA)
        Me.Controls.Add(Me.GroupV)
        Me.Controls.Add(Me.GroupS)
        Me.Controls.Add(Me.GroupI)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form8"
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
