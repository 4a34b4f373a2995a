<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistration))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblPurchase = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlActivationResult = New System.Windows.Forms.Panel()
        Me.lblViewDetails = New System.Windows.Forms.Label()
        Me.lblThanks = New System.Windows.Forms.Label()
        Me.lblResponse = New System.Windows.Forms.Label()
        Me.lblActivationResult = New System.Windows.Forms.Label()
        Me.txtResponse = New System.Windows.Forms.MaskedTextBox()
        Me.lblActivationResultText = New System.Windows.Forms.Label()
        Me.pnlTryOrProductKey = New System.Windows.Forms.Panel()
        Me.lblActivationText = New System.Windows.Forms.Label()
        Me.lblRequiresActivation = New System.Windows.Forms.Label()
        Me.radTrial = New System.Windows.Forms.RadioButton()
        Me.txtProductKey = New System.Windows.Forms.MaskedTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.radProductKey = New System.Windows.Forms.RadioButton()
        Me.lblDaysLeft = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlDeActivate = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtProductKeyDeActivate = New System.Windows.Forms.MaskedTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.AeroWaitSpinner1 = New AeroWaitSpinner()
        Me.CountDown2Buttons1 = New CountDown2Buttons()
        Me.CheckOrX3 = New CheckOrX()
        Me.CheckOrX1 = New CheckOrX()
        Me.CheckOrX2 = New CheckOrX()
        Me.Panel1.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlActivationResult.SuspendLayout()
        Me.pnlTryOrProductKey.SuspendLayout()
        Me.pnlDeActivate.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.AeroWaitSpinner1)
        Me.Panel1.Controls.Add(Me.CountDown2Buttons1)
        Me.Panel1.Controls.Add(Me.lblPurchase)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.pnlMain)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(620, 302)
        Me.Panel1.TabIndex = 18
        '
        'lblPurchase
        '
        Me.lblPurchase.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPurchase.AutoSize = True
        Me.lblPurchase.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPurchase.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblPurchase.ForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.lblPurchase.Location = New System.Drawing.Point(187, 268)
        Me.lblPurchase.Name = "lblPurchase"
        Me.lblPurchase.Size = New System.Drawing.Size(115, 14)
        Me.lblPurchase.TabIndex = 22
        Me.lblPurchase.Text = "Purchase Online"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(62, 268)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 14)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Like this product?"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlActivationResult)
        Me.pnlMain.Controls.Add(Me.pnlDeActivate)
        Me.pnlMain.Controls.Add(Me.pnlTryOrProductKey)
        Me.pnlMain.Location = New System.Drawing.Point(12, 38)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(593, 206)
        Me.pnlMain.TabIndex = 20
        '
        'pnlActivationResult
        '
        Me.pnlActivationResult.Controls.Add(Me.lblViewDetails)
        Me.pnlActivationResult.Controls.Add(Me.lblThanks)
        Me.pnlActivationResult.Controls.Add(Me.lblResponse)
        Me.pnlActivationResult.Controls.Add(Me.lblActivationResult)
        Me.pnlActivationResult.Controls.Add(Me.txtResponse)
        Me.pnlActivationResult.Controls.Add(Me.lblActivationResultText)
        Me.pnlActivationResult.Controls.Add(Me.CheckOrX2)
        Me.pnlActivationResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlActivationResult.Location = New System.Drawing.Point(0, 0)
        Me.pnlActivationResult.Name = "pnlActivationResult"
        Me.pnlActivationResult.Size = New System.Drawing.Size(593, 206)
        Me.pnlActivationResult.TabIndex = 25
        '
        'lblViewDetails
        '
        Me.lblViewDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblViewDetails.AutoSize = True
        Me.lblViewDetails.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblViewDetails.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblViewDetails.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblViewDetails.Location = New System.Drawing.Point(384, 25)
        Me.lblViewDetails.Name = "lblViewDetails"
        Me.lblViewDetails.Size = New System.Drawing.Size(82, 14)
        Me.lblViewDetails.TabIndex = 27
        Me.lblViewDetails.Text = "view details"
        '
        'lblThanks
        '
        Me.lblThanks.AutoSize = True
        Me.lblThanks.Font = New System.Drawing.Font("Verdana", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblThanks.Location = New System.Drawing.Point(74, 146)
        Me.lblThanks.Name = "lblThanks"
        Me.lblThanks.Size = New System.Drawing.Size(281, 17)
        Me.lblThanks.TabIndex = 26
        Me.lblThanks.Text = "Thank you for being our customer!"
        Me.lblThanks.Visible = False
        '
        'lblResponse
        '
        Me.lblResponse.AutoSize = True
        Me.lblResponse.Font = New System.Drawing.Font("Verdana", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblResponse.Location = New System.Drawing.Point(73, 119)
        Me.lblResponse.Name = "lblResponse"
        Me.lblResponse.Size = New System.Drawing.Size(216, 17)
        Me.lblResponse.TabIndex = 25
        Me.lblResponse.Text = "Local Activation Repsonse:"
        '
        'lblActivationResult
        '
        Me.lblActivationResult.AutoSize = True
        Me.lblActivationResult.Font = New System.Drawing.Font("Verdana", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblActivationResult.Location = New System.Drawing.Point(73, 25)
        Me.lblActivationResult.Name = "lblActivationResult"
        Me.lblActivationResult.Size = New System.Drawing.Size(192, 17)
        Me.lblActivationResult.TabIndex = 24
        Me.lblActivationResult.Text = "Online Activation Result"
        '
        'txtResponse
        '
        Me.txtResponse.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtResponse.Font = New System.Drawing.Font("Verdana", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.txtResponse.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.txtResponse.Location = New System.Drawing.Point(76, 143)
        Me.txtResponse.Name = "txtResponse"
        Me.txtResponse.Size = New System.Drawing.Size(390, 25)
        Me.txtResponse.TabIndex = 23
        Me.txtResponse.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblActivationResultText
        '
        Me.lblActivationResultText.Location = New System.Drawing.Point(73, 49)
        Me.lblActivationResultText.Name = "lblActivationResultText"
        Me.lblActivationResultText.Size = New System.Drawing.Size(418, 70)
        Me.lblActivationResultText.TabIndex = 3
        Me.lblActivationResultText.Text = "The trial mode may be limited by time and by functionality. Once the trial is com" & _
    "plete you must register the software to continue using it."
        '
        'pnlTryOrProductKey
        '
        Me.pnlTryOrProductKey.Controls.Add(Me.lblActivationText)
        Me.pnlTryOrProductKey.Controls.Add(Me.lblRequiresActivation)
        Me.pnlTryOrProductKey.Controls.Add(Me.radTrial)
        Me.pnlTryOrProductKey.Controls.Add(Me.txtProductKey)
        Me.pnlTryOrProductKey.Controls.Add(Me.Label4)
        Me.pnlTryOrProductKey.Controls.Add(Me.radProductKey)
        Me.pnlTryOrProductKey.Controls.Add(Me.lblDaysLeft)
        Me.pnlTryOrProductKey.Controls.Add(Me.CheckOrX1)
        Me.pnlTryOrProductKey.Location = New System.Drawing.Point(330, 3)
        Me.pnlTryOrProductKey.Name = "pnlTryOrProductKey"
        Me.pnlTryOrProductKey.Size = New System.Drawing.Size(260, 116)
        Me.pnlTryOrProductKey.TabIndex = 24
        '
        'lblActivationText
        '
        Me.lblActivationText.Location = New System.Drawing.Point(73, 162)
        Me.lblActivationText.Name = "lblActivationText"
        Me.lblActivationText.Size = New System.Drawing.Size(418, 38)
        Me.lblActivationText.TabIndex = 25
        Me.lblActivationText.Text = "The product key is correct. Click ‘Activate’ to validate your key with an online " & _
    "service."
        Me.lblActivationText.Visible = False
        '
        'lblRequiresActivation
        '
        Me.lblRequiresActivation.AutoSize = True
        Me.lblRequiresActivation.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblRequiresActivation.Location = New System.Drawing.Point(251, 108)
        Me.lblRequiresActivation.Name = "lblRequiresActivation"
        Me.lblRequiresActivation.Size = New System.Drawing.Size(168, 14)
        Me.lblRequiresActivation.TabIndex = 24
        Me.lblRequiresActivation.Text = "(requires online activation)"
        Me.lblRequiresActivation.Visible = False
        '
        'radTrial
        '
        Me.radTrial.AutoSize = True
        Me.radTrial.Font = New System.Drawing.Font("Verdana", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.radTrial.Location = New System.Drawing.Point(53, 25)
        Me.radTrial.Name = "radTrial"
        Me.radTrial.Size = New System.Drawing.Size(125, 21)
        Me.radTrial.TabIndex = 21
        Me.radTrial.TabStop = True
        Me.radTrial.Text = "Tryout Mode"
        Me.radTrial.UseVisualStyleBackColor = True
        '
        'txtProductKey
        '
        Me.txtProductKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtProductKey.Font = New System.Drawing.Font("Verdana", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.txtProductKey.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.txtProductKey.Location = New System.Drawing.Point(76, 130)
        Me.txtProductKey.Mask = "AAAA-AAAA-AAAA-AAAA"
        Me.txtProductKey.Name = "txtProductKey"
        Me.txtProductKey.Size = New System.Drawing.Size(310, 25)
        Me.txtProductKey.TabIndex = 23
        Me.txtProductKey.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(73, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(418, 50)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "The trial mode may be limited by time and by functionality. Once the trial is com" & _
    "plete you must register the software to continue using it."
        '
        'radProductKey
        '
        Me.radProductKey.AutoSize = True
        Me.radProductKey.Font = New System.Drawing.Font("Verdana", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.radProductKey.Location = New System.Drawing.Point(53, 103)
        Me.radProductKey.Name = "radProductKey"
        Me.radProductKey.Size = New System.Drawing.Size(190, 21)
        Me.radProductKey.TabIndex = 22
        Me.radProductKey.TabStop = True
        Me.radProductKey.Text = "I have a Product Key"
        Me.radProductKey.UseVisualStyleBackColor = True
        '
        'lblDaysLeft
        '
        Me.lblDaysLeft.AutoSize = True
        Me.lblDaysLeft.Location = New System.Drawing.Point(183, 29)
        Me.lblDaysLeft.Name = "lblDaysLeft"
        Me.lblDaysLeft.Size = New System.Drawing.Size(0, 14)
        Me.lblDaysLeft.TabIndex = 6
        Me.lblDaysLeft.TabStop = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(16, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(219, 22)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Product Registration"
        '
        'pnlDeActivate
        '
        Me.pnlDeActivate.Controls.Add(Me.CheckOrX3)
        Me.pnlDeActivate.Controls.Add(Me.Label5)
        Me.pnlDeActivate.Controls.Add(Me.Label3)
        Me.pnlDeActivate.Controls.Add(Me.txtProductKeyDeActivate)
        Me.pnlDeActivate.Location = New System.Drawing.Point(31, 103)
        Me.pnlDeActivate.Name = "pnlDeActivate"
        Me.pnlDeActivate.Size = New System.Drawing.Size(200, 100)
        Me.pnlDeActivate.TabIndex = 26
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(104, 127)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(418, 54)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "De-activate the product with the key provided with your purchase. Once the product" & _
    " is de-activated it may be used on another computer."
        '
        'txtProductKeyDeActivate
        '
        Me.txtProductKeyDeActivate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtProductKeyDeActivate.Font = New System.Drawing.Font("Verdana", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.txtProductKeyDeActivate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.txtProductKeyDeActivate.Location = New System.Drawing.Point(107, 83)
        Me.txtProductKeyDeActivate.Mask = "AAAA-AAAA-AAAA-AAAA"
        Me.txtProductKeyDeActivate.Name = "txtProductKeyDeActivate"
        Me.txtProductKeyDeActivate.Size = New System.Drawing.Size(310, 25)
        Me.txtProductKeyDeActivate.TabIndex = 26
        Me.txtProductKeyDeActivate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(104, 39)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(197, 17)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "De-Activate Product Key"
        '
        'AeroWaitSpinner1
        '
        Me.AeroWaitSpinner1.BackColor = System.Drawing.Color.Transparent
        Me.AeroWaitSpinner1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.AeroWaitSpinner1.FrameSpeed = 42.0R
        Me.AeroWaitSpinner1.Location = New System.Drawing.Point(327, 258)
        Me.AeroWaitSpinner1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.AeroWaitSpinner1.Name = "AeroWaitSpinner1"
        Me.AeroWaitSpinner1.Size = New System.Drawing.Size(30, 30)
        Me.AeroWaitSpinner1.SpinnerSize = AeroWaitSpinner.SpinnerSizeType.Small
        Me.AeroWaitSpinner1.State = AeroWaitSpinner.SpinnerState.Stopped
        Me.AeroWaitSpinner1.TabIndex = 0
        '
        'CountDown2Buttons1
        '
        Me.CountDown2Buttons1.BackColor = System.Drawing.Color.Transparent
        Me.CountDown2Buttons1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.CountDown2Buttons1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CountDown2Buttons1.Location = New System.Drawing.Point(354, 252)
        Me.CountDown2Buttons1.Name = "CountDown2Buttons1"
        Me.CountDown2Buttons1.Size = New System.Drawing.Size(263, 41)
        Me.CountDown2Buttons1.State = CountDown2Buttons.CountDownState.Stopped
        Me.CountDown2Buttons1.TabIndex = 23
        '
        'CheckOrX3
        '
        Me.CheckOrX3.BackColor = System.Drawing.Color.Transparent
        Me.CheckOrX3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.CheckOrX3.CheckImage = CType(resources.GetObject("CheckOrX3.CheckImage"), System.Drawing.Image)
        Me.CheckOrX3.DisplayedIcon = CheckOrX.CheckOrXType.None
        Me.CheckOrX3.Location = New System.Drawing.Point(425, 78)
        Me.CheckOrX3.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.CheckOrX3.Name = "CheckOrX3"
        Me.CheckOrX3.Size = New System.Drawing.Size(47, 36)
        Me.CheckOrX3.TabIndex = 29
        Me.CheckOrX3.XImage = CType(resources.GetObject("CheckOrX3.XImage"), System.Drawing.Image)
        '
        'CheckOrX1
        '
        Me.CheckOrX1.BackColor = System.Drawing.Color.Transparent
        Me.CheckOrX1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.CheckOrX1.CheckImage = CType(resources.GetObject("CheckOrX1.CheckImage"), System.Drawing.Image)
        Me.CheckOrX1.DisplayedIcon = CheckOrX.CheckOrXType.None
        Me.CheckOrX1.Location = New System.Drawing.Point(395, 126)
        Me.CheckOrX1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CheckOrX1.Name = "CheckOrX1"
        Me.CheckOrX1.Size = New System.Drawing.Size(35, 33)
        Me.CheckOrX1.TabIndex = 18
        Me.CheckOrX1.XImage = CType(resources.GetObject("CheckOrX1.XImage"), System.Drawing.Image)
        '
        'CheckOrX2
        '
        Me.CheckOrX2.BackColor = System.Drawing.Color.Transparent
        Me.CheckOrX2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.CheckOrX2.CheckImage = CType(resources.GetObject("CheckOrX2.CheckImage"), System.Drawing.Image)
        Me.CheckOrX2.DisplayedIcon = CheckOrX.CheckOrXType.None
        Me.CheckOrX2.Location = New System.Drawing.Point(31, 20)
        Me.CheckOrX2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CheckOrX2.Name = "CheckOrX2"
        Me.CheckOrX2.Size = New System.Drawing.Size(35, 33)
        Me.CheckOrX2.TabIndex = 18
        Me.CheckOrX2.XImage = CType(resources.GetObject("CheckOrX2.XImage"), System.Drawing.Image)
        '
        'frmRegistration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(620, 302)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegistration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Registration"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlActivationResult.ResumeLayout(False)
        Me.pnlActivationResult.PerformLayout()
        Me.pnlTryOrProductKey.ResumeLayout(False)
        Me.pnlTryOrProductKey.PerformLayout()
        Me.pnlDeActivate.ResumeLayout(False)
        Me.pnlDeActivate.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents lblPurchase As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CountDown2Buttons1 As CountDown2Buttons
    Friend WithEvents AeroWaitSpinner1 As AeroWaitSpinner
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblDaysLeft As System.Windows.Forms.Label
    Friend WithEvents CheckOrX1 As CheckOrX
    Friend WithEvents radProductKey As System.Windows.Forms.RadioButton
    Friend WithEvents radTrial As System.Windows.Forms.RadioButton
    Friend WithEvents txtProductKey As System.Windows.Forms.MaskedTextBox
    Friend WithEvents pnlTryOrProductKey As System.Windows.Forms.Panel
    Friend WithEvents pnlActivationResult As System.Windows.Forms.Panel
    Friend WithEvents lblResponse As System.Windows.Forms.Label
    Friend WithEvents lblActivationResult As System.Windows.Forms.Label
    Friend WithEvents txtResponse As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblActivationResultText As System.Windows.Forms.Label
    Friend WithEvents CheckOrX2 As CheckOrX
    Friend WithEvents lblRequiresActivation As System.Windows.Forms.Label
    Friend WithEvents lblActivationText As System.Windows.Forms.Label
    Friend WithEvents lblThanks As System.Windows.Forms.Label
    Friend WithEvents lblViewDetails As System.Windows.Forms.Label
    Friend WithEvents pnlDeActivate As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtProductKeyDeActivate As System.Windows.Forms.MaskedTextBox
    Friend WithEvents CheckOrX3 As CheckOrX
End Class
