Namespace Weather
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWeather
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
        Me.lstDays = New System.Windows.Forms.ListBox()
        Me.lblHigh = New System.Windows.Forms.Label()
        Me.lblLow = New System.Windows.Forms.Label()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.picForcast = New System.Windows.Forms.PictureBox()
        Me.btnChart = New System.Windows.Forms.Button()
        Me.panChart = New System.Windows.Forms.Panel()
        Me.btnClear = New System.Windows.Forms.Button()
        CType(Me.picForcast, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstDays
        '
        Me.lstDays.FormattingEnabled = True
        Me.lstDays.ItemHeight = 20
        Me.lstDays.Location = New System.Drawing.Point(24, 29)
        Me.lstDays.Name = "lstDays"
        Me.lstDays.Size = New System.Drawing.Size(147, 164)
        Me.lstDays.TabIndex = 0
        '
        'lblHigh
        '
        Me.lblHigh.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHigh.Location = New System.Drawing.Point(189, 29)
        Me.lblHigh.Name = "lblHigh"
        Me.lblHigh.Size = New System.Drawing.Size(128, 27)
        Me.lblHigh.TabIndex = 1
        '
        'lblLow
        '
        Me.lblLow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLow.Location = New System.Drawing.Point(189, 70)
        Me.lblLow.Name = "lblLow"
        Me.lblLow.Size = New System.Drawing.Size(128, 23)
        Me.lblLow.TabIndex = 2
        '
        'lblDesc
        '
        Me.lblDesc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDesc.Location = New System.Drawing.Point(189, 105)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(216, 31)
        Me.lblDesc.TabIndex = 3
        '
        'picForcast
        '
        Me.picForcast.Location = New System.Drawing.Point(360, 29)
        Me.picForcast.Name = "picForcast"
        Me.picForcast.Size = New System.Drawing.Size(45, 45)
        Me.picForcast.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picForcast.TabIndex = 4
        Me.picForcast.TabStop = False
        '
        'btnChart
        '
        Me.btnChart.Location = New System.Drawing.Point(24, 199)
        Me.btnChart.Name = "btnChart"
        Me.btnChart.Size = New System.Drawing.Size(407, 36)
        Me.btnChart.TabIndex = 5
        Me.btnChart.Text = "Show chart of the predicted highs and lows"
        Me.btnChart.UseVisualStyleBackColor = True
        '
        'panChart
        '
        Me.panChart.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panChart.Location = New System.Drawing.Point(31, 255)
        Me.panChart.Name = "panChart"
        Me.panChart.Size = New System.Drawing.Size(400, 400)
        Me.panChart.TabIndex = 6
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(341, 679)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(90, 34)
        Me.btnClear.TabIndex = 7
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'FrmWeather
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ClientSize = New System.Drawing.Size(473, 725)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.panChart)
        Me.Controls.Add(Me.btnChart)
        Me.Controls.Add(Me.picForcast)
        Me.Controls.Add(Me.lblDesc)
        Me.Controls.Add(Me.lblLow)
        Me.Controls.Add(Me.lblHigh)
        Me.Controls.Add(Me.lstDays)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "FrmWeather"
        Me.Text = "Your Eight Day Weather Forecast"
        CType(Me.picForcast, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstDays As ListBox
    Friend WithEvents lblHigh As Label
    Friend WithEvents lblLow As Label
    Friend WithEvents lblDesc As Label
    Friend WithEvents picForcast As PictureBox
    Friend WithEvents btnChart As Button
    Friend WithEvents panChart As Panel
    Friend WithEvents btnClear As Button
End Class
End Namespace
