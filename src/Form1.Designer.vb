<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.ButtonOpenInterface = New System.Windows.Forms.Button()
        Me.ButtonReadSerial = New System.Windows.Forms.Button()
        Me.ButtonCloseInterface = New System.Windows.Forms.Button()
        Me.TextBoxSerial = New System.Windows.Forms.TextBox()
        Me.ButtonConfigure = New System.Windows.Forms.Button()
        Me.ButtonStartScan = New System.Windows.Forms.Button()
        Me.ButtonStopScan = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonOpenInterface
        '
        Me.ButtonOpenInterface.Location = New System.Drawing.Point(167, 103)
        Me.ButtonOpenInterface.Name = "ButtonOpenInterface"
        Me.ButtonOpenInterface.Size = New System.Drawing.Size(98, 23)
        Me.ButtonOpenInterface.TabIndex = 0
        Me.ButtonOpenInterface.Text = "Open Interface"
        Me.ButtonOpenInterface.UseVisualStyleBackColor = True
        '
        'ButtonReadSerial
        '
        Me.ButtonReadSerial.Location = New System.Drawing.Point(167, 210)
        Me.ButtonReadSerial.Name = "ButtonReadSerial"
        Me.ButtonReadSerial.Size = New System.Drawing.Size(98, 23)
        Me.ButtonReadSerial.TabIndex = 1
        Me.ButtonReadSerial.Text = "Read Serial"
        Me.ButtonReadSerial.UseVisualStyleBackColor = True
        '
        'ButtonCloseInterface
        '
        Me.ButtonCloseInterface.Location = New System.Drawing.Point(167, 296)
        Me.ButtonCloseInterface.Name = "ButtonCloseInterface"
        Me.ButtonCloseInterface.Size = New System.Drawing.Size(98, 23)
        Me.ButtonCloseInterface.TabIndex = 2
        Me.ButtonCloseInterface.Text = "Close Interface"
        Me.ButtonCloseInterface.UseVisualStyleBackColor = True
        '
        'TextBoxSerial
        '
        Me.TextBoxSerial.Enabled = False
        Me.TextBoxSerial.Location = New System.Drawing.Point(130, 184)
        Me.TextBoxSerial.Name = "TextBoxSerial"
        Me.TextBoxSerial.Size = New System.Drawing.Size(178, 20)
        Me.TextBoxSerial.TabIndex = 3
        '
        'ButtonConfigure
        '
        Me.ButtonConfigure.Location = New System.Drawing.Point(167, 57)
        Me.ButtonConfigure.Name = "ButtonConfigure"
        Me.ButtonConfigure.Size = New System.Drawing.Size(98, 23)
        Me.ButtonConfigure.TabIndex = 4
        Me.ButtonConfigure.Text = "Configure"
        Me.ButtonConfigure.UseVisualStyleBackColor = True
        '
        'ButtonStartScan
        '
        Me.ButtonStartScan.Location = New System.Drawing.Point(167, 148)
        Me.ButtonStartScan.Name = "ButtonStartScan"
        Me.ButtonStartScan.Size = New System.Drawing.Size(98, 23)
        Me.ButtonStartScan.TabIndex = 5
        Me.ButtonStartScan.Text = "Start Scan"
        Me.ButtonStartScan.UseVisualStyleBackColor = True
        '
        'ButtonStopScan
        '
        Me.ButtonStopScan.Location = New System.Drawing.Point(167, 257)
        Me.ButtonStopScan.Name = "ButtonStopScan"
        Me.ButtonStopScan.Size = New System.Drawing.Size(98, 23)
        Me.ButtonStopScan.TabIndex = 6
        Me.ButtonStopScan.Text = "Stop Scan"
        Me.ButtonStopScan.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 416)
        Me.Controls.Add(Me.ButtonStopScan)
        Me.Controls.Add(Me.ButtonStartScan)
        Me.Controls.Add(Me.ButtonConfigure)
        Me.Controls.Add(Me.TextBoxSerial)
        Me.Controls.Add(Me.ButtonCloseInterface)
        Me.Controls.Add(Me.ButtonReadSerial)
        Me.Controls.Add(Me.ButtonOpenInterface)
        Me.Name = "Form1"
        Me.Text = "INC DNET Sample"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonOpenInterface As System.Windows.Forms.Button
    Friend WithEvents ButtonReadSerial As System.Windows.Forms.Button
    Friend WithEvents ButtonCloseInterface As System.Windows.Forms.Button
    Friend WithEvents TextBoxSerial As System.Windows.Forms.TextBox
    Friend WithEvents ButtonConfigure As System.Windows.Forms.Button
    Friend WithEvents ButtonStartScan As System.Windows.Forms.Button
    Friend WithEvents ButtonStopScan As System.Windows.Forms.Button

End Class
