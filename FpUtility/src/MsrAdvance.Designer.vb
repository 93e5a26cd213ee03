<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MsrAdvance
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.btnEndofDataTerminator = New System.Windows.Forms.Button()
        Me.EndofDataTerminator = New System.Windows.Forms.TextBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.btnTrackSeparator = New System.Windows.Forms.Button()
        Me.TrackSeparator = New System.Windows.Forms.TextBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.btnTrack3Postamble = New System.Windows.Forms.Button()
        Me.Track3Postamble = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.btnTrack3Preamble = New System.Windows.Forms.Button()
        Me.Track3Preamble = New System.Windows.Forms.TextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.btnTrack2Postamble = New System.Windows.Forms.Button()
        Me.Track2Postamble = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.btnTrack2Preamble = New System.Windows.Forms.Button()
        Me.Track2Preamble = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnTrack1Postamble = New System.Windows.Forms.Button()
        Me.Track1Postamble = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnTrack1Preamble = New System.Windows.Forms.Button()
        Me.Track1Preamble = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnMsrDataPostamble = New System.Windows.Forms.Button()
        Me.MsrDataPostamble = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnMsrDataPreamble = New System.Windows.Forms.Button()
        Me.MsrDataPreamble = New System.Windows.Forms.TextBox()
        Me.btnClearAll = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.GroupBox11)
        Me.GroupBox12.Controls.Add(Me.GroupBox10)
        Me.GroupBox12.Controls.Add(Me.GroupBox9)
        Me.GroupBox12.Controls.Add(Me.GroupBox8)
        Me.GroupBox12.Controls.Add(Me.GroupBox7)
        Me.GroupBox12.Controls.Add(Me.GroupBox6)
        Me.GroupBox12.Controls.Add(Me.GroupBox5)
        Me.GroupBox12.Controls.Add(Me.GroupBox4)
        Me.GroupBox12.Controls.Add(Me.GroupBox3)
        Me.GroupBox12.Controls.Add(Me.GroupBox1)
        Me.GroupBox12.Location = New System.Drawing.Point(49, 14)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(640, 304)
        Me.GroupBox12.TabIndex = 123
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Msr Advanced Data"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.btnEndofDataTerminator)
        Me.GroupBox11.Controls.Add(Me.EndofDataTerminator)
        Me.GroupBox11.Location = New System.Drawing.Point(326, 216)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(300, 40)
        Me.GroupBox11.TabIndex = 161
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "End of Data Terminator"
        '
        'btnEndofDataTerminator
        '
        Me.btnEndofDataTerminator.BackColor = System.Drawing.SystemColors.Control
        Me.btnEndofDataTerminator.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnEndofDataTerminator.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEndofDataTerminator.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEndofDataTerminator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEndofDataTerminator.Location = New System.Drawing.Point(250, 11)
        Me.btnEndofDataTerminator.Name = "btnEndofDataTerminator"
        Me.btnEndofDataTerminator.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnEndofDataTerminator.Size = New System.Drawing.Size(45, 25)
        Me.btnEndofDataTerminator.TabIndex = 121
        Me.btnEndofDataTerminator.Text = "Edit"
        Me.btnEndofDataTerminator.UseVisualStyleBackColor = False
        '
        'EndofDataTerminator
        '
        Me.EndofDataTerminator.Enabled = False
        Me.EndofDataTerminator.Location = New System.Drawing.Point(4, 14)
        Me.EndofDataTerminator.Name = "EndofDataTerminator"
        Me.EndofDataTerminator.Size = New System.Drawing.Size(240, 20)
        Me.EndofDataTerminator.TabIndex = 120
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.btnTrackSeparator)
        Me.GroupBox10.Controls.Add(Me.TrackSeparator)
        Me.GroupBox10.Location = New System.Drawing.Point(14, 216)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(300, 40)
        Me.GroupBox10.TabIndex = 160
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Track Separator"
        '
        'btnTrackSeparator
        '
        Me.btnTrackSeparator.BackColor = System.Drawing.SystemColors.Control
        Me.btnTrackSeparator.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnTrackSeparator.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTrackSeparator.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTrackSeparator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTrackSeparator.Location = New System.Drawing.Point(250, 11)
        Me.btnTrackSeparator.Name = "btnTrackSeparator"
        Me.btnTrackSeparator.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnTrackSeparator.Size = New System.Drawing.Size(45, 25)
        Me.btnTrackSeparator.TabIndex = 121
        Me.btnTrackSeparator.Text = "Edit"
        Me.btnTrackSeparator.UseVisualStyleBackColor = False
        '
        'TrackSeparator
        '
        Me.TrackSeparator.Enabled = False
        Me.TrackSeparator.Location = New System.Drawing.Point(4, 14)
        Me.TrackSeparator.Name = "TrackSeparator"
        Me.TrackSeparator.Size = New System.Drawing.Size(240, 20)
        Me.TrackSeparator.TabIndex = 120
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.btnTrack3Postamble)
        Me.GroupBox9.Controls.Add(Me.Track3Postamble)
        Me.GroupBox9.Location = New System.Drawing.Point(326, 169)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(300, 40)
        Me.GroupBox9.TabIndex = 159
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Track 3 Postamble"
        '
        'btnTrack3Postamble
        '
        Me.btnTrack3Postamble.BackColor = System.Drawing.SystemColors.Control
        Me.btnTrack3Postamble.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnTrack3Postamble.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTrack3Postamble.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTrack3Postamble.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTrack3Postamble.Location = New System.Drawing.Point(250, 11)
        Me.btnTrack3Postamble.Name = "btnTrack3Postamble"
        Me.btnTrack3Postamble.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnTrack3Postamble.Size = New System.Drawing.Size(45, 25)
        Me.btnTrack3Postamble.TabIndex = 121
        Me.btnTrack3Postamble.Text = "Edit"
        Me.btnTrack3Postamble.UseVisualStyleBackColor = False
        '
        'Track3Postamble
        '
        Me.Track3Postamble.Enabled = False
        Me.Track3Postamble.Location = New System.Drawing.Point(4, 14)
        Me.Track3Postamble.Name = "Track3Postamble"
        Me.Track3Postamble.Size = New System.Drawing.Size(240, 20)
        Me.Track3Postamble.TabIndex = 120
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.btnTrack3Preamble)
        Me.GroupBox8.Controls.Add(Me.Track3Preamble)
        Me.GroupBox8.Location = New System.Drawing.Point(14, 169)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(300, 40)
        Me.GroupBox8.TabIndex = 158
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Track 3 Preamble"
        '
        'btnTrack3Preamble
        '
        Me.btnTrack3Preamble.BackColor = System.Drawing.SystemColors.Control
        Me.btnTrack3Preamble.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnTrack3Preamble.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTrack3Preamble.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTrack3Preamble.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTrack3Preamble.Location = New System.Drawing.Point(250, 11)
        Me.btnTrack3Preamble.Name = "btnTrack3Preamble"
        Me.btnTrack3Preamble.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnTrack3Preamble.Size = New System.Drawing.Size(45, 25)
        Me.btnTrack3Preamble.TabIndex = 121
        Me.btnTrack3Preamble.Text = "Edit"
        Me.btnTrack3Preamble.UseVisualStyleBackColor = False
        '
        'Track3Preamble
        '
        Me.Track3Preamble.Enabled = False
        Me.Track3Preamble.Location = New System.Drawing.Point(4, 14)
        Me.Track3Preamble.Name = "Track3Preamble"
        Me.Track3Preamble.Size = New System.Drawing.Size(240, 20)
        Me.Track3Preamble.TabIndex = 120
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btnTrack2Postamble)
        Me.GroupBox7.Controls.Add(Me.Track2Postamble)
        Me.GroupBox7.Location = New System.Drawing.Point(326, 121)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(300, 40)
        Me.GroupBox7.TabIndex = 157
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Track 2 Postamble"
        '
        'btnTrack2Postamble
        '
        Me.btnTrack2Postamble.BackColor = System.Drawing.SystemColors.Control
        Me.btnTrack2Postamble.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnTrack2Postamble.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTrack2Postamble.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTrack2Postamble.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTrack2Postamble.Location = New System.Drawing.Point(250, 11)
        Me.btnTrack2Postamble.Name = "btnTrack2Postamble"
        Me.btnTrack2Postamble.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnTrack2Postamble.Size = New System.Drawing.Size(45, 25)
        Me.btnTrack2Postamble.TabIndex = 121
        Me.btnTrack2Postamble.Text = "Edit"
        Me.btnTrack2Postamble.UseVisualStyleBackColor = False
        '
        'Track2Postamble
        '
        Me.Track2Postamble.Enabled = False
        Me.Track2Postamble.Location = New System.Drawing.Point(4, 14)
        Me.Track2Postamble.Name = "Track2Postamble"
        Me.Track2Postamble.Size = New System.Drawing.Size(240, 20)
        Me.Track2Postamble.TabIndex = 120
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btnTrack2Preamble)
        Me.GroupBox6.Controls.Add(Me.Track2Preamble)
        Me.GroupBox6.Location = New System.Drawing.Point(14, 121)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(300, 40)
        Me.GroupBox6.TabIndex = 156
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Track 2 Preamble"
        '
        'btnTrack2Preamble
        '
        Me.btnTrack2Preamble.BackColor = System.Drawing.SystemColors.Control
        Me.btnTrack2Preamble.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnTrack2Preamble.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTrack2Preamble.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTrack2Preamble.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTrack2Preamble.Location = New System.Drawing.Point(250, 11)
        Me.btnTrack2Preamble.Name = "btnTrack2Preamble"
        Me.btnTrack2Preamble.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnTrack2Preamble.Size = New System.Drawing.Size(45, 25)
        Me.btnTrack2Preamble.TabIndex = 121
        Me.btnTrack2Preamble.Text = "Edit"
        Me.btnTrack2Preamble.UseVisualStyleBackColor = False
        '
        'Track2Preamble
        '
        Me.Track2Preamble.Enabled = False
        Me.Track2Preamble.Location = New System.Drawing.Point(4, 14)
        Me.Track2Preamble.Name = "Track2Preamble"
        Me.Track2Preamble.Size = New System.Drawing.Size(240, 20)
        Me.Track2Preamble.TabIndex = 120
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnTrack1Postamble)
        Me.GroupBox5.Controls.Add(Me.Track1Postamble)
        Me.GroupBox5.Location = New System.Drawing.Point(326, 73)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(300, 40)
        Me.GroupBox5.TabIndex = 155
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Track 1 Postamble"
        '
        'btnTrack1Postamble
        '
        Me.btnTrack1Postamble.BackColor = System.Drawing.SystemColors.Control
        Me.btnTrack1Postamble.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnTrack1Postamble.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTrack1Postamble.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTrack1Postamble.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTrack1Postamble.Location = New System.Drawing.Point(250, 11)
        Me.btnTrack1Postamble.Name = "btnTrack1Postamble"
        Me.btnTrack1Postamble.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnTrack1Postamble.Size = New System.Drawing.Size(45, 25)
        Me.btnTrack1Postamble.TabIndex = 121
        Me.btnTrack1Postamble.Text = "Edit"
        Me.btnTrack1Postamble.UseVisualStyleBackColor = False
        '
        'Track1Postamble
        '
        Me.Track1Postamble.Enabled = False
        Me.Track1Postamble.Location = New System.Drawing.Point(4, 14)
        Me.Track1Postamble.Name = "Track1Postamble"
        Me.Track1Postamble.Size = New System.Drawing.Size(240, 20)
        Me.Track1Postamble.TabIndex = 120
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnTrack1Preamble)
        Me.GroupBox4.Controls.Add(Me.Track1Preamble)
        Me.GroupBox4.Location = New System.Drawing.Point(14, 73)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(300, 40)
        Me.GroupBox4.TabIndex = 154
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Track 1 Preamble"
        '
        'btnTrack1Preamble
        '
        Me.btnTrack1Preamble.BackColor = System.Drawing.SystemColors.Control
        Me.btnTrack1Preamble.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnTrack1Preamble.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTrack1Preamble.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTrack1Preamble.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTrack1Preamble.Location = New System.Drawing.Point(250, 11)
        Me.btnTrack1Preamble.Name = "btnTrack1Preamble"
        Me.btnTrack1Preamble.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnTrack1Preamble.Size = New System.Drawing.Size(45, 25)
        Me.btnTrack1Preamble.TabIndex = 121
        Me.btnTrack1Preamble.Text = "Edit"
        Me.btnTrack1Preamble.UseVisualStyleBackColor = False
        '
        'Track1Preamble
        '
        Me.Track1Preamble.Enabled = False
        Me.Track1Preamble.Location = New System.Drawing.Point(4, 14)
        Me.Track1Preamble.Name = "Track1Preamble"
        Me.Track1Preamble.Size = New System.Drawing.Size(240, 20)
        Me.Track1Preamble.TabIndex = 120
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnMsrDataPostamble)
        Me.GroupBox3.Controls.Add(Me.MsrDataPostamble)
        Me.GroupBox3.Location = New System.Drawing.Point(326, 23)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(300, 40)
        Me.GroupBox3.TabIndex = 153
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "MSR Postamble"
        '
        'btnMsrDataPostamble
        '
        Me.btnMsrDataPostamble.BackColor = System.Drawing.SystemColors.Control
        Me.btnMsrDataPostamble.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMsrDataPostamble.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnMsrDataPostamble.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMsrDataPostamble.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnMsrDataPostamble.Location = New System.Drawing.Point(250, 11)
        Me.btnMsrDataPostamble.Name = "btnMsrDataPostamble"
        Me.btnMsrDataPostamble.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnMsrDataPostamble.Size = New System.Drawing.Size(45, 25)
        Me.btnMsrDataPostamble.TabIndex = 121
        Me.btnMsrDataPostamble.Text = "Edit"
        Me.btnMsrDataPostamble.UseVisualStyleBackColor = False
        '
        'MsrDataPostamble
        '
        Me.MsrDataPostamble.Enabled = False
        Me.MsrDataPostamble.Location = New System.Drawing.Point(4, 14)
        Me.MsrDataPostamble.Name = "MsrDataPostamble"
        Me.MsrDataPostamble.Size = New System.Drawing.Size(240, 20)
        Me.MsrDataPostamble.TabIndex = 120
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnMsrDataPreamble)
        Me.GroupBox1.Controls.Add(Me.MsrDataPreamble)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 23)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(300, 40)
        Me.GroupBox1.TabIndex = 152
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "MSR Preamble"
        '
        'btnMsrDataPreamble
        '
        Me.btnMsrDataPreamble.BackColor = System.Drawing.SystemColors.Control
        Me.btnMsrDataPreamble.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMsrDataPreamble.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnMsrDataPreamble.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMsrDataPreamble.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnMsrDataPreamble.Location = New System.Drawing.Point(250, 11)
        Me.btnMsrDataPreamble.Name = "btnMsrDataPreamble"
        Me.btnMsrDataPreamble.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnMsrDataPreamble.Size = New System.Drawing.Size(45, 25)
        Me.btnMsrDataPreamble.TabIndex = 121
        Me.btnMsrDataPreamble.Text = "Edit"
        Me.btnMsrDataPreamble.UseVisualStyleBackColor = False
        '
        'MsrDataPreamble
        '
        Me.MsrDataPreamble.Enabled = False
        Me.MsrDataPreamble.Location = New System.Drawing.Point(4, 14)
        Me.MsrDataPreamble.Name = "MsrDataPreamble"
        Me.MsrDataPreamble.Size = New System.Drawing.Size(240, 20)
        Me.MsrDataPreamble.TabIndex = 120
        '
        'btnClearAll
        '
        Me.btnClearAll.Location = New System.Drawing.Point(383, 334)
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.Size = New System.Drawing.Size(100, 39)
        Me.btnClearAll.TabIndex = 122
        Me.btnClearAll.Text = "Clear Advanced Data"
        Me.btnClearAll.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(256, 334)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(100, 39)
        Me.btnOK.TabIndex = 121
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'MsrAdvance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(738, 384)
        Me.Controls.Add(Me.GroupBox12)
        Me.Controls.Add(Me.btnClearAll)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MsrAdvance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MSR Advanced Data"
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Public WithEvents btnEndofDataTerminator As System.Windows.Forms.Button
    Friend WithEvents EndofDataTerminator As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Public WithEvents btnTrackSeparator As System.Windows.Forms.Button
    Friend WithEvents TrackSeparator As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Public WithEvents btnTrack3Postamble As System.Windows.Forms.Button
    Friend WithEvents Track3Postamble As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Public WithEvents btnTrack3Preamble As System.Windows.Forms.Button
    Friend WithEvents Track3Preamble As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Public WithEvents btnTrack2Postamble As System.Windows.Forms.Button
    Friend WithEvents Track2Postamble As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Public WithEvents btnTrack2Preamble As System.Windows.Forms.Button
    Friend WithEvents Track2Preamble As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Public WithEvents btnTrack1Postamble As System.Windows.Forms.Button
    Friend WithEvents Track1Postamble As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents btnTrack1Preamble As System.Windows.Forms.Button
    Friend WithEvents Track1Preamble As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents btnMsrDataPostamble As System.Windows.Forms.Button
    Friend WithEvents MsrDataPostamble As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents btnMsrDataPreamble As System.Windows.Forms.Button
    Friend WithEvents MsrDataPreamble As System.Windows.Forms.TextBox
    Friend WithEvents btnClearAll As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
End Class
