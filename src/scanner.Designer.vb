<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class scanner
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(scanner))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.Label2 = New System.Windows.Forms.Label
        Me.BarcodeData = New System.Windows.Forms.TextBox
        Me.DateData = New System.Windows.Forms.TextBox
        Me.TimeData = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.LocationData = New System.Windows.Forms.TextBox
        Me.AddressData = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.DrawData = New System.Windows.Forms.TextBox
        Me.ReturnData = New System.Windows.Forms.TextBox
        Me.DamageComboBox = New System.Windows.Forms.ComboBox
        Me.PedId = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem3)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "SAVE"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "CLOSE"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 20)
        Me.Label2.Text = "Barcode:"
        '
        'BarcodeData
        '
        Me.BarcodeData.Location = New System.Drawing.Point(75, 5)
        Me.BarcodeData.Name = "BarcodeData"
        Me.BarcodeData.ReadOnly = True
        Me.BarcodeData.Size = New System.Drawing.Size(100, 21)
        Me.BarcodeData.TabIndex = 5
        Me.BarcodeData.TabStop = False
        '
        'DateData
        '
        Me.DateData.Location = New System.Drawing.Point(3, 52)
        Me.DateData.Name = "DateData"
        Me.DateData.ReadOnly = True
        Me.DateData.Size = New System.Drawing.Size(100, 21)
        Me.DateData.TabIndex = 6
        Me.DateData.TabStop = False
        '
        'TimeData
        '
        Me.TimeData.Location = New System.Drawing.Point(134, 52)
        Me.TimeData.Name = "TimeData"
        Me.TimeData.ReadOnly = True
        Me.TimeData.Size = New System.Drawing.Size(100, 21)
        Me.TimeData.TabIndex = 7
        Me.TimeData.TabStop = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 20)
        Me.Label3.Text = "Date:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(137, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 20)
        Me.Label4.Text = "Time:"
        '
        'LocationData
        '
        Me.LocationData.Location = New System.Drawing.Point(3, 79)
        Me.LocationData.Multiline = True
        Me.LocationData.Name = "LocationData"
        Me.LocationData.ReadOnly = True
        Me.LocationData.Size = New System.Drawing.Size(234, 42)
        Me.LocationData.TabIndex = 10
        Me.LocationData.TabStop = False
        '
        'AddressData
        '
        Me.AddressData.Location = New System.Drawing.Point(3, 127)
        Me.AddressData.Multiline = True
        Me.AddressData.Name = "AddressData"
        Me.AddressData.ReadOnly = True
        Me.AddressData.Size = New System.Drawing.Size(234, 42)
        Me.AddressData.TabIndex = 11
        Me.AddressData.TabStop = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(145, 204)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 20)
        Me.Label5.Text = "DRAW"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label6
        '
        Me.Label6.Enabled = False
        Me.Label6.Location = New System.Drawing.Point(194, 204)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 20)
        Me.Label6.Text = "RETN"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DrawData
        '
        Me.DrawData.Location = New System.Drawing.Point(145, 222)
        Me.DrawData.Name = "DrawData"
        Me.DrawData.ReadOnly = True
        Me.DrawData.Size = New System.Drawing.Size(43, 21)
        Me.DrawData.TabIndex = 20
        Me.DrawData.TabStop = False
        '
        'ReturnData
        '
        Me.ReturnData.Location = New System.Drawing.Point(194, 222)
        Me.ReturnData.Name = "ReturnData"
        Me.ReturnData.Size = New System.Drawing.Size(43, 21)
        Me.ReturnData.TabIndex = 21
        '
        'DamageComboBox
        '
        Me.DamageComboBox.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Regular)
        Me.DamageComboBox.Items.Add("Windows Broken")
        Me.DamageComboBox.Items.Add("Paper Holder Broke")
        Me.DamageComboBox.Items.Add("Graffity")
        Me.DamageComboBox.Items.Add("Burned")
        Me.DamageComboBox.Items.Add("City Warning!!!")
        Me.DamageComboBox.Items.Add("Destroyed")
        Me.DamageComboBox.Items.Add("Security Risk")
        Me.DamageComboBox.Location = New System.Drawing.Point(3, 171)
        Me.DamageComboBox.Name = "DamageComboBox"
        Me.DamageComboBox.Size = New System.Drawing.Size(220, 30)
        Me.DamageComboBox.TabIndex = 27
        Me.DamageComboBox.TabStop = False
        '
        'PedId
        '
        Me.PedId.Location = New System.Drawing.Point(21, 207)
        Me.PedId.Name = "PedId"
        Me.PedId.Size = New System.Drawing.Size(64, 21)
        Me.PedId.TabIndex = 33
        Me.PedId.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 231)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 37)
        Me.Label1.Text = "Por Favor Ingrese el Codigo del Pedestal"
        '
        'scanner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PedId)
        Me.Controls.Add(Me.DamageComboBox)
        Me.Controls.Add(Me.ReturnData)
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
        Me.Controls.Add(Me.Label2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "scanner"
        Me.Text = "scanner"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents BarcodeData As System.Windows.Forms.TextBox
    Friend WithEvents DateData As System.Windows.Forms.TextBox
    Friend WithEvents TimeData As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LocationData As System.Windows.Forms.TextBox
    Friend WithEvents AddressData As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DrawData As System.Windows.Forms.TextBox
    Friend WithEvents ReturnData As System.Windows.Forms.TextBox
    Friend WithEvents DamageComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents PedId As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
