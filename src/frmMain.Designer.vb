<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.cboUnit = New System.Windows.Forms.ComboBox()
        Me.btnGet = New System.Windows.Forms.Button()
        Me.lblDay = New System.Windows.Forms.Label()
        Me.lblCase = New System.Windows.Forms.Label()
        Me.lblLow = New System.Windows.Forms.Label()
        Me.lblHigh = New System.Windows.Forms.Label()
        Me.lblWind = New System.Windows.Forms.Label()
        Me.lblSunrise = New System.Windows.Forms.Label()
        Me.lblSunset = New System.Windows.Forms.Label()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.picWeather = New System.Windows.Forms.PictureBox()
        Me.txtXML = New System.Windows.Forms.TextBox()
        CType(Me.picWeather, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(12, 12)
        Me.txtLocation.Size = New System.Drawing.Size(100, 20)
        Me.txtLocation.Name = "txtLocation"
        '
        'cboUnit
        '
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.Items.AddRange(New Object() {"c", "f"})
        Me.cboUnit.Location = New System.Drawing.Point(118, 12)
        Me.cboUnit.Size = New System.Drawing.Size(45, 21)
        Me.cboUnit.Name = "cboUnit"
        '
        'btnGet
        '
        Me.btnGet.Location = New System.Drawing.Point(169, 10)
        Me.btnGet.Size = New System.Drawing.Size(90, 25)
        Me.btnGet.Text = "Get weather"
        Me.btnGet.Name = "btnGet"
        '
        'lblDay
        '
        Me.lblDay.AutoSize = True
        Me.lblDay.Location = New System.Drawing.Point(12, 45)
        Me.lblDay.Name = "lblDay"
        '
        'lblCase
        '
        Me.lblCase.AutoSize = True
        Me.lblCase.Location = New System.Drawing.Point(12, 65)
        Me.lblCase.Name = "lblCase"
        '
        'lblLow
        '
        Me.lblLow.AutoSize = True
        Me.lblLow.Location = New System.Drawing.Point(12, 85)
        Me.lblLow.Name = "lblLow"
        '
        'lblHigh
        '
        Me.lblHigh.AutoSize = True
        Me.lblHigh.Location = New System.Drawing.Point(12, 105)
        Me.lblHigh.Name = "lblHigh"
        '
        'lblWind
        '
        Me.lblWind.AutoSize = True
        Me.lblWind.Location = New System.Drawing.Point(12, 125)
        Me.lblWind.Name = "lblWind"
        '
        'lblSunrise
        '
        Me.lblSunrise.AutoSize = True
        Me.lblSunrise.Location = New System.Drawing.Point(12, 145)
        Me.lblSunrise.Name = "lblSunrise"
        '
        'lblSunset
        '
        Me.lblSunset.AutoSize = True
        Me.lblSunset.Location = New System.Drawing.Point(12, 165)
        Me.lblSunset.Name = "lblSunset"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Location = New System.Drawing.Point(12, 185)
        Me.lblCode.Name = "lblCode"
        '
        'picWeather
        '
        Me.picWeather.Location = New System.Drawing.Point(200, 45)
        Me.picWeather.Size = New System.Drawing.Size(52, 52)
        Me.picWeather.Name = "picWeather"
        '
        'txtXML
        '
        Me.txtXML.Location = New System.Drawing.Point(12, 210)
        Me.txtXML.Multiline = True
        Me.txtXML.ReadOnly = True
        Me.txtXML.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtXML.Size = New System.Drawing.Size(460, 150)
        Me.txtXML.Name = "txtXML"
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(484, 372)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtLocation, Me.cboUnit, Me.btnGet, Me.lblDay, Me.lblCase, Me.lblLow, Me.lblHigh, Me.lblWind, Me.lblSunrise, Me.lblSunset, Me.lblCode, Me.picWeather, Me.txtXML})
        Me.Name = "frmMain"
        Me.Text = "Weather"
        CType(Me.picWeather, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents btnGet As System.Windows.Forms.Button
    Friend WithEvents lblDay As System.Windows.Forms.Label
    Friend WithEvents lblCase As System.Windows.Forms.Label
    Friend WithEvents lblLow As System.Windows.Forms.Label
    Friend WithEvents lblHigh As System.Windows.Forms.Label
    Friend WithEvents lblWind As System.Windows.Forms.Label
    Friend WithEvents lblSunrise As System.Windows.Forms.Label
    Friend WithEvents lblSunset As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents picWeather As System.Windows.Forms.PictureBox
    Friend WithEvents txtXML As System.Windows.Forms.TextBox
End Class
