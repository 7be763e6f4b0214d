<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditAnalogueInput
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint2 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(-100.0R, -10.0R)
        Dim DataPoint3 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 0.0R)
        Dim DataPoint4 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(100.0R, 10.0R)
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbSenzor = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtEnota = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblMin = New System.Windows.Forms.Label()
        Me.txtMin = New System.Windows.Forms.TextBox()
        Me.lblMaxEnota = New System.Windows.Forms.Label()
        Me.lblMax = New System.Windows.Forms.Label()
        Me.lblMinEnota = New System.Windows.Forms.Label()
        Me.txtMax = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtExponent = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblPrimer = New System.Windows.Forms.Label()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        CType(Me.txtExponent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.CausesValidation = False
        Me.Cancel_Button.DialogResult = Global.System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(336, 250)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Tag = "Res11_Button_02"
        Me.Cancel_Button.Text = "*Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = Global.System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(255, 250)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "*OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Tag = "Res50_AnInput_Output"
        Me.Label1.Text = "*Senzor / Izhod:"
        '
        'cmbSenzor
        '
        Me.cmbSenzor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSenzor.FormattingEnabled = True
        Me.cmbSenzor.Location = New System.Drawing.Point(172, 13)
        Me.cmbSenzor.Name = "cmbSenzor"
        Me.cmbSenzor.Size = New System.Drawing.Size(239, 21)
        Me.cmbSenzor.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(145, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Tag = "Res50_AnInput_Unit"
        Me.Label2.Text = "*Enota merjene veličine:"
        '
        'txtEnota
        '
        Me.txtEnota.Location = New System.Drawing.Point(172, 42)
        Me.txtEnota.MaxLength = 4
        Me.txtEnota.Name = "txtEnota"
        Me.txtEnota.Size = New System.Drawing.Size(47, 20)
        Me.txtEnota.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(225, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(147, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Tag = "Res50_AnInput_Prefix"
        Me.Label3.Text = "*(brez predpone)"
        '
        'lblMin
        '
        Me.lblMin.Location = New System.Drawing.Point(11, 92)
        Me.lblMin.Name = "lblMin"
        Me.lblMin.Size = New System.Drawing.Size(57, 13)
        Me.lblMin.TabIndex = 8
        Me.lblMin.Text = "0 ohm ="
        '
        'txtMin
        '
        Me.txtMin.Location = New System.Drawing.Point(70, 89)
        Me.txtMin.MaxLength = 6
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Size = New System.Drawing.Size(56, 20)
        Me.txtMin.TabIndex = 4
        '
        'lblMaxEnota
        '
        Me.lblMaxEnota.AutoSize = True
        Me.lblMaxEnota.Location = New System.Drawing.Point(132, 121)
        Me.lblMaxEnota.Name = "lblMaxEnota"
        Me.lblMaxEnota.Size = New System.Drawing.Size(24, 13)
        Me.lblMaxEnota.TabIndex = 8
        Me.lblMaxEnota.Text = "unit"
        '
        'lblMax
        '
        Me.lblMax.Location = New System.Drawing.Point(11, 121)
        Me.lblMax.Name = "lblMax"
        Me.lblMax.Size = New System.Drawing.Size(57, 13)
        Me.lblMax.TabIndex = 8
        Me.lblMax.Text = "200 ohm ="
        '
        'lblMinEnota
        '
        Me.lblMinEnota.AutoSize = True
        Me.lblMinEnota.Location = New System.Drawing.Point(132, 92)
        Me.lblMinEnota.Name = "lblMinEnota"
        Me.lblMinEnota.Size = New System.Drawing.Size(24, 13)
        Me.lblMinEnota.TabIndex = 8
        Me.lblMinEnota.Text = "unit"
        '
        'txtMax
        '
        Me.txtMax.BackColor = System.Drawing.SystemColors.Window
        Me.txtMax.Location = New System.Drawing.Point(70, 118)
        Me.txtMax.MaxLength = 6
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(56, 20)
        Me.txtMax.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(11, 153)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(74, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Tag = "Res50_AnInput_Exponent"
        Me.Label9.Text = "*Exponent:"
        '
        'txtExponent
        '
        Me.txtExponent.Location = New System.Drawing.Point(85, 151)
        Me.txtExponent.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.txtExponent.Minimum = New Decimal(New Integer() {8, 0, 0, -2147483648})
        Me.txtExponent.Name = "txtExponent"
        Me.txtExponent.Size = New System.Drawing.Size(41, 20)
        Me.txtExponent.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 192)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(43, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Tag = "Res50_AnInput_Example"
        Me.Label10.Text = "*Primer:"
        '
        'lblPrimer
        '
        Me.lblPrimer.AutoSize = True
        Me.lblPrimer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPrimer.Location = New System.Drawing.Point(12, 215)
        Me.lblPrimer.Name = "lblPrimer"
        Me.lblPrimer.Size = New System.Drawing.Size(95, 13)
        Me.lblPrimer.TabIndex = 8
        Me.lblPrimer.Text = "100 ohm = 24,2 °C"
        '
        'Chart1
        '
        Me.Chart1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Chart1.BackGradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.TopBottom
        Me.Chart1.BorderlineColor = System.Drawing.Color.LightSteelBlue
        Me.Chart1.BorderlineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
        ChartArea2.AxisX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea2.AxisX.IsMarginVisible = False
        ChartArea2.AxisX.LabelAutoFitMaxFontSize = 8
        ChartArea2.AxisX.LabelAutoFitMinFontSize = 8
        ChartArea2.AxisX.TextOrientation = System.Windows.Forms.DataVisualization.Charting.TextOrientation.Horizontal
        ChartArea2.AxisX.Title = "X"
        ChartArea2.AxisX.TitleAlignment = System.Drawing.StringAlignment.Far
        ChartArea2.AxisX2.IsLabelAutoFit = False
        ChartArea2.AxisY.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea2.AxisY.IsLabelAutoFit = False
        ChartArea2.AxisY.LabelAutoFitMaxFontSize = 8
        ChartArea2.AxisY.LabelAutoFitMinFontSize = 8
        ChartArea2.AxisY.LabelAutoFitStyle = System.Windows.Forms.DataVisualization.Charting.LabelAutoFitStyles.StaggeredLabels
        ChartArea2.AxisY.LabelStyle.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea2.AxisY.LabelStyle.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea2.AxisY.ScaleView.SizeType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea2.AxisY.Title = "Y"
        ChartArea2.AxisY.TitleAlignment = System.Drawing.StringAlignment.Far
        ChartArea2.BackColor = System.Drawing.Color.White
        ChartArea2.BackGradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.DiagonalRight
        ChartArea2.BackSecondaryColor = System.Drawing.Color.Silver
        ChartArea2.InnerPlotPosition.Auto = False
        ChartArea2.InnerPlotPosition.Height = 70.0!
        ChartArea2.InnerPlotPosition.Width = 75.0!
        ChartArea2.InnerPlotPosition.X = 18.0!
        ChartArea2.InnerPlotPosition.Y = 5.0!
        ChartArea2.Name = "ChartArea1"
        ChartArea2.Position.Auto = False
        ChartArea2.Position.Height = 95.0!
        ChartArea2.Position.Width = 95.0!
        ChartArea2.Position.X = 3.0!
        ChartArea2.Position.Y = 3.0!
        ChartArea2.ShadowOffset = 3
        Me.Chart1.ChartAreas.Add(ChartArea2)
        Me.Chart1.Location = New System.Drawing.Point(172, 79)
        Me.Chart1.Name = "Chart1"
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series2.MarkerSize = 7
        Series2.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Circle
        Series2.Name = "Series1"
        Series2.Points.Add(DataPoint2)
        Series2.Points.Add(DataPoint3)
        Series2.Points.Add(DataPoint4)
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Size = New System.Drawing.Size(239, 159)
        Me.Chart1.TabIndex = 12
        Me.Chart1.TabStop = False
        Me.Chart1.Text = "Chart1"
        '
        'EditAnalogueInput
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(423, 283)
        Me.Controls.Add(Me.lblPrimer)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.txtExponent)
        Me.Controls.Add(Me.txtMax)
        Me.Controls.Add(Me.txtMin)
        Me.Controls.Add(Me.txtEnota)
        Me.Controls.Add(Me.cmbSenzor)
        Me.Controls.Add(Me.lblMinEnota)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblMax)
        Me.Controls.Add(Me.lblMaxEnota)
        Me.Controls.Add(Me.lblMin)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditAnalogueInput"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "*AnalogueInput"
        CType(Me.txtExponent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbSenzor As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtEnota As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblMin As System.Windows.Forms.Label
    Friend WithEvents txtMin As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxEnota As System.Windows.Forms.Label
    Friend WithEvents lblMax As System.Windows.Forms.Label
    Friend WithEvents lblMinEnota As System.Windows.Forms.Label
    Friend WithEvents txtMax As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtExponent As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblPrimer As System.Windows.Forms.Label
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
End Class
