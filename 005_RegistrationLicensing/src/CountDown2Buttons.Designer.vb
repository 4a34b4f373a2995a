<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CountDown2Buttons
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.pnlCountDown = New System.Windows.Forms.Panel()
        Me.lblCountDown = New System.Windows.Forms.Label()
        Me.pnlCountDown.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(136, 2)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(8, 5, 8, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(127, 39)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "Cancel"
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.btnNext.Location = New System.Drawing.Point(13, 2)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(8, 5, 8, 5)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(127, 39)
        Me.btnNext.TabIndex = 18
        Me.btnNext.Text = "Continue"
        '
        'pnlCountDown
        '
        Me.pnlCountDown.Controls.Add(Me.lblCountDown)
        Me.pnlCountDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCountDown.Location = New System.Drawing.Point(0, 0)
        Me.pnlCountDown.Name = "pnlCountDown"
        Me.pnlCountDown.Size = New System.Drawing.Size(263, 41)
        Me.pnlCountDown.TabIndex = 20
        '
        'lblCountDown
        '
        Me.lblCountDown.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblCountDown.ForeColor = System.Drawing.Color.White
        Me.lblCountDown.Location = New System.Drawing.Point(3, 9)
        Me.lblCountDown.Name = "lblCountDown"
        Me.lblCountDown.Size = New System.Drawing.Size(257, 23)
        Me.lblCountDown.TabIndex = 0
        Me.lblCountDown.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CountDown2Buttons
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlCountDown)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNext)
        Me.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.Name = "CountDown2Buttons"
        Me.Size = New System.Drawing.Size(263, 41)
        Me.pnlCountDown.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents pnlCountDown As System.Windows.Forms.Panel
    Friend WithEvents lblCountDown As System.Windows.Forms.Label

End Class
