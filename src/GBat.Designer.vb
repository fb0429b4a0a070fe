<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GBat
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GBat))
        Me.Label_main = New System.Windows.Forms.Label
        Me.Label_backup = New System.Windows.Forms.Label
        Me.Label_main_voltage = New System.Windows.Forms.Label
        Me.Label_main_consumed = New System.Windows.Forms.Label
        Me.Header = New System.Windows.Forms.Panel
        Me.BTN_EXIT = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Header_Label = New System.Windows.Forms.Label
        Me.MyTimer = New System.Windows.Forms.Timer
        Me.Header.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label_main
        '
        Me.Label_main.Font = New System.Drawing.Font("Tahoma", 48.0!, System.Drawing.FontStyle.Regular)
        Me.Label_main.Location = New System.Drawing.Point(212, 352)
        Me.Label_main.Name = "Label_main"
        Me.Label_main.Size = New System.Drawing.Size(396, 80)
        Me.Label_main.Text = ".... %"
        Me.Label_main.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_backup
        '
        Me.Label_backup.Font = New System.Drawing.Font("Tahoma", 22.0!, System.Drawing.FontStyle.Regular)
        Me.Label_backup.Location = New System.Drawing.Point(31, 390)
        Me.Label_backup.Name = "Label_backup"
        Me.Label_backup.Size = New System.Drawing.Size(100, 30)
        Me.Label_backup.Text = ".... %"
        Me.Label_backup.Visible = False
        '
        'Label_main_voltage
        '
        Me.Label_main_voltage.Font = New System.Drawing.Font("Tahoma", 22.0!, System.Drawing.FontStyle.Regular)
        Me.Label_main_voltage.Location = New System.Drawing.Point(254, 390)
        Me.Label_main_voltage.Name = "Label_main_voltage"
        Me.Label_main_voltage.Size = New System.Drawing.Size(100, 30)
        Me.Label_main_voltage.Text = "... V"
        Me.Label_main_voltage.Visible = False
        '
        'Label_main_consumed
        '
        Me.Label_main_consumed.Font = New System.Drawing.Font("Tahoma", 22.0!, System.Drawing.FontStyle.Regular)
        Me.Label_main_consumed.Location = New System.Drawing.Point(148, 390)
        Me.Label_main_consumed.Name = "Label_main_consumed"
        Me.Label_main_consumed.Size = New System.Drawing.Size(100, 30)
        Me.Label_main_consumed.Text = "... mAh"
        Me.Label_main_consumed.Visible = False
        '
        'Header
        '
        Me.Header.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(33, Byte), Integer))
        Me.Header.Controls.Add(Me.BTN_EXIT)
        Me.Header.Location = New System.Drawing.Point(0, 60)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(640, 40)
        '
        'BTN_EXIT
        '
        Me.BTN_EXIT.Image = CType(resources.GetObject("BTN_EXIT.Image"), System.Drawing.Image)
        Me.BTN_EXIT.Location = New System.Drawing.Point(578, 0)
        Me.BTN_EXIT.Name = "BTN_EXIT"
        Me.BTN_EXIT.Size = New System.Drawing.Size(62, 40)
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(28, 147)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(40, 177)
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(88, 147)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(40, 177)
        '
        'Panel3
        '
        Me.Panel3.Location = New System.Drawing.Point(148, 147)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(40, 177)
        '
        'Panel4
        '
        Me.Panel4.Location = New System.Drawing.Point(208, 147)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(40, 177)
        '
        'Panel5
        '
        Me.Panel5.Location = New System.Drawing.Point(268, 147)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(40, 177)
        '
        'Panel6
        '
        Me.Panel6.Location = New System.Drawing.Point(328, 147)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(40, 177)
        '
        'Panel7
        '
        Me.Panel7.Location = New System.Drawing.Point(388, 147)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(40, 177)
        '
        'Panel8
        '
        Me.Panel8.Location = New System.Drawing.Point(448, 147)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(40, 177)
        '
        'Panel9
        '
        Me.Panel9.Location = New System.Drawing.Point(508, 147)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(40, 177)
        '
        'Panel10
        '
        Me.Panel10.Location = New System.Drawing.Point(568, 147)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(40, 177)
        '
        'Header_Label
        '
        Me.Header_Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.Header_Label.Font = New System.Drawing.Font("Courier New", 36.0!, System.Drawing.FontStyle.Bold)
        Me.Header_Label.Location = New System.Drawing.Point(0, 0)
        Me.Header_Label.Name = "Header_Label"
        Me.Header_Label.Size = New System.Drawing.Size(640, 60)
        Me.Header_Label.Text = "Battery Status"
        '
        'MyTimer
        '
        Me.MyTimer.Interval = 5000
        '
        'GBat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.Header_Label)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Header)
        Me.Controls.Add(Me.Label_main_consumed)
        Me.Controls.Add(Me.Label_main_voltage)
        Me.Controls.Add(Me.Label_backup)
        Me.Controls.Add(Me.Label_main)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GBat"
        Me.Text = "GBattery"
        Me.Header.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label_main As System.Windows.Forms.Label
    Friend WithEvents Label_backup As System.Windows.Forms.Label
    Friend WithEvents Label_main_voltage As System.Windows.Forms.Label
    Friend WithEvents Label_main_consumed As System.Windows.Forms.Label
    Friend WithEvents Header As System.Windows.Forms.Panel
    Friend WithEvents BTN_EXIT As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Header_Label As System.Windows.Forms.Label
    Friend WithEvents MyTimer As System.Windows.Forms.Timer

End Class
