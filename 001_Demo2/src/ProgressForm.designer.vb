<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgressForm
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
        Me.groupBox1 = New System.Windows.Forms.GroupBox
        Me.lblPeak = New System.Windows.Forms.Label
        Me.lblAvg = New System.Windows.Forms.Label
        Me.lblCurrent = New System.Windows.Forms.Label
        Me.lblTimeRemaining = New System.Windows.Forms.Label
        Me.lblElapsed = New System.Windows.Forms.Label
        Me.lblRemaining = New System.Windows.Forms.Label
        Me.lblTransfered = New System.Windows.Forms.Label
        Me.label7 = New System.Windows.Forms.Label
        Me.label5 = New System.Windows.Forms.Label
        Me.label6 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.progressBar = New System.Windows.Forms.ProgressBar
        Me.btnClose = New System.Windows.Forms.Button
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.lblPeak)
        Me.groupBox1.Controls.Add(Me.lblAvg)
        Me.groupBox1.Controls.Add(Me.lblCurrent)
        Me.groupBox1.Controls.Add(Me.lblTimeRemaining)
        Me.groupBox1.Controls.Add(Me.lblElapsed)
        Me.groupBox1.Controls.Add(Me.lblRemaining)
        Me.groupBox1.Controls.Add(Me.lblTransfered)
        Me.groupBox1.Controls.Add(Me.label7)
        Me.groupBox1.Controls.Add(Me.label5)
        Me.groupBox1.Controls.Add(Me.label6)
        Me.groupBox1.Controls.Add(Me.label3)
        Me.groupBox1.Controls.Add(Me.label4)
        Me.groupBox1.Controls.Add(Me.label2)
        Me.groupBox1.Controls.Add(Me.label1)
        Me.groupBox1.Controls.Add(Me.progressBar)
        Me.groupBox1.Location = New System.Drawing.Point(16, 12)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(536, 109)
        Me.groupBox1.TabIndex = 0
        Me.groupBox1.TabStop = False
        '
        'lblPeak
        '
        Me.lblPeak.AutoSize = True
        Me.lblPeak.Location = New System.Drawing.Point(471, 77)
        Me.lblPeak.Name = "lblPeak"
        Me.lblPeak.Size = New System.Drawing.Size(0, 13)
        Me.lblPeak.TabIndex = 14
        '
        'lblAvg
        '
        Me.lblAvg.AutoSize = True
        Me.lblAvg.Location = New System.Drawing.Point(471, 51)
        Me.lblAvg.Name = "lblAvg"
        Me.lblAvg.Size = New System.Drawing.Size(0, 13)
        Me.lblAvg.TabIndex = 13
        '
        'lblCurrent
        '
        Me.lblCurrent.AutoSize = True
        Me.lblCurrent.Location = New System.Drawing.Point(471, 27)
        Me.lblCurrent.Name = "lblCurrent"
        Me.lblCurrent.Size = New System.Drawing.Size(0, 13)
        Me.lblCurrent.TabIndex = 12
        '
        'lblTimeRemaining
        '
        Me.lblTimeRemaining.AutoSize = True
        Me.lblTimeRemaining.Location = New System.Drawing.Point(260, 51)
        Me.lblTimeRemaining.Name = "lblTimeRemaining"
        Me.lblTimeRemaining.Size = New System.Drawing.Size(0, 13)
        Me.lblTimeRemaining.TabIndex = 11
        '
        'lblElapsed
        '
        Me.lblElapsed.AutoSize = True
        Me.lblElapsed.Location = New System.Drawing.Point(260, 27)
        Me.lblElapsed.Name = "lblElapsed"
        Me.lblElapsed.Size = New System.Drawing.Size(0, 13)
        Me.lblElapsed.TabIndex = 10
        '
        'lblRemaining
        '
        Me.lblRemaining.AutoSize = True
        Me.lblRemaining.Location = New System.Drawing.Point(102, 51)
        Me.lblRemaining.Name = "lblRemaining"
        Me.lblRemaining.Size = New System.Drawing.Size(0, 13)
        Me.lblRemaining.TabIndex = 9
        '
        'lblTransfered
        '
        Me.lblTransfered.AutoSize = True
        Me.lblTransfered.Location = New System.Drawing.Point(102, 27)
        Me.lblTransfered.Name = "lblTransfered"
        Me.lblTransfered.Size = New System.Drawing.Size(0, 13)
        Me.lblTransfered.TabIndex = 8
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(366, 77)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(101, 13)
        Me.label7.TabIndex = 7
        Me.label7.Text = "Peak Speed (kB/s):"
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(372, 51)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(95, 13)
        Me.label5.TabIndex = 6
        Me.label5.Text = "Avg Speed (kB/s):"
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(357, 27)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(110, 13)
        Me.label6.TabIndex = 5
        Me.label6.Text = "Current Speed (kB/s):"
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(168, 51)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(86, 13)
        Me.label3.TabIndex = 4
        Me.label3.Text = "Time Remaining:"
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(180, 27)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(74, 13)
        Me.label4.TabIndex = 3
        Me.label4.Text = "Time Elapsed:"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(10, 51)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(86, 13)
        Me.label2.TabIndex = 2
        Me.label2.Text = "BytesRemaining:"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(6, 27)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(90, 13)
        Me.label1.TabIndex = 1
        Me.label1.Text = "Bytes Transfered:"
        '
        'progressBar
        '
        Me.progressBar.Location = New System.Drawing.Point(6, 77)
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(328, 26)
        Me.progressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.progressBar.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(398, 127)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(154, 27)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Cancel"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(567, 162)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.groupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "Form2"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Transfer"
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private groupBox1 As System.Windows.Forms.GroupBox
    Private progressBar As System.Windows.Forms.ProgressBar
    Private label1 As System.Windows.Forms.Label
    Private label3 As System.Windows.Forms.Label
    Private label4 As System.Windows.Forms.Label
    Private label2 As System.Windows.Forms.Label
    Private label7 As System.Windows.Forms.Label
    Private label5 As System.Windows.Forms.Label
    Private label6 As System.Windows.Forms.Label
    Private lblTimeRemaining As System.Windows.Forms.Label
    Private lblElapsed As System.Windows.Forms.Label
    Private lblRemaining As System.Windows.Forms.Label
    Private lblTransfered As System.Windows.Forms.Label
    Private lblPeak As System.Windows.Forms.Label
    Private lblAvg As System.Windows.Forms.Label
    Private lblCurrent As System.Windows.Forms.Label
    Private WithEvents btnClose As System.Windows.Forms.Button
End Class
