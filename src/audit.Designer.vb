<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class audit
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
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(audit))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.AuditData = New System.Windows.Forms.TextBox()
        Me.DrawData = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.AddressData = New System.Windows.Forms.TextBox()
        Me.LocationData = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TimeData = New System.Windows.Forms.TextBox()
        Me.DateData = New System.Windows.Forms.TextBox()
        Me.BarcodeData = New System.Windows.Forms.TextBox()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "SAVE"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "CLOSE"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Red
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 202)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(136, 38)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'AuditData
        '
        Me.AuditData.Location = New System.Drawing.Point(194, 223)
        Me.AuditData.Name = "AuditData"
        Me.AuditData.Size = New System.Drawing.Size(43, 21)
        Me.AuditData.TabIndex = 43
        '
        'DrawData
        '
        Me.DrawData.Location = New System.Drawing.Point(145, 223)
        Me.DrawData.Name = "DrawData"
        Me.DrawData.ReadOnly = True
        Me.DrawData.Size = New System.Drawing.Size(43, 21)
        Me.DrawData.TabIndex = 42
        Me.DrawData.TabStop = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(188, 188)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 37)
        Me.Label6.Text = "AUDIT DRAW"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(137, 188)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 32)
        Me.Label5.Text = "DRAW"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'AddressData
        '
        Me.AddressData.Location = New System.Drawing.Point(3, 128)
        Me.AddressData.Multiline = True
        Me.AddressData.Name = "AddressData"
        Me.AddressData.ReadOnly = True
        Me.AddressData.Size = New System.Drawing.Size(234, 42)
        Me.AddressData.TabIndex = 41
        Me.AddressData.TabStop = False
        '
        'LocationData
        '
        Me.LocationData.Location = New System.Drawing.Point(3, 80)
        Me.LocationData.Multiline = True
        Me.LocationData.Name = "LocationData"
        Me.LocationData.ReadOnly = True
        Me.LocationData.Size = New System.Drawing.Size(234, 42)
        Me.LocationData.TabIndex = 40
        Me.LocationData.TabStop = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(137, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 20)
        Me.Label4.Text = "Time:"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(3, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 20)
        Me.Label3.Text = "Date:"
        '
        'TimeData
        '
        Me.TimeData.Location = New System.Drawing.Point(134, 53)
        Me.TimeData.Name = "TimeData"
        Me.TimeData.ReadOnly = True
        Me.TimeData.Size = New System.Drawing.Size(100, 21)
        Me.TimeData.TabIndex = 39
        Me.TimeData.TabStop = False
        '
        'DateData
        '
        Me.DateData.Location = New System.Drawing.Point(3, 53)
        Me.DateData.Name = "DateData"
        Me.DateData.ReadOnly = True
        Me.DateData.Size = New System.Drawing.Size(100, 21)
        Me.DateData.TabIndex = 38
        Me.DateData.TabStop = False
        '
        'BarcodeData
        '
        Me.BarcodeData.Location = New System.Drawing.Point(75, 6)
        Me.BarcodeData.Name = "BarcodeData"
        Me.BarcodeData.Size = New System.Drawing.Size(100, 21)
        Me.BarcodeData.TabIndex = 37
        Me.BarcodeData.TabStop = False
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.StatusBar1.Location = New System.Drawing.Point(0, 246)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(240, 22)
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(3, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 20)
        Me.Label2.Text = "Barcode:"
        '
        'audit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.AuditData)
        Me.Controls.Add(Me.DrawData)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.AddressData)
        Me.Controls.Add(Me.LocationData)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TimeData)
        Me.Controls.Add(Me.DateData)
        Me.Controls.Add(Me.BarcodeData)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.Label2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mainMenu1
        Me.Name = "audit"
        Me.Text = "audit"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents AuditData As System.Windows.Forms.TextBox
    Friend WithEvents DrawData As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents AddressData As System.Windows.Forms.TextBox
    Friend WithEvents LocationData As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TimeData As System.Windows.Forms.TextBox
    Friend WithEvents DateData As System.Windows.Forms.TextBox
    Friend WithEvents BarcodeData As System.Windows.Forms.TextBox
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
End Class
