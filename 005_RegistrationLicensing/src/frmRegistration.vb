' Drives a licensing dialog where the user starts a trial, enters a product key, activates it
' online or by a challenge response, or de-activates it. Three panels share the Next button of
' CountDown2Buttons1, and _selectedPanel records which panel is in front, so btnNext_Click knows
' what the button does. Online activation and de-activation are started through the Validator, and
' their results are shown by valReg_ActivationComplete. A failed online activation leaves the
' response field visible, so the next Next press checks a challenge response locally. Every branch
' that closes the dialog sets DialogResult to OK or Cancel.
Imports ProductRegistration

Public Class frmRegistration
    ''' <summary>
    ''' Names the panel in front; btnNext_Click and valReg_ActivationComplete branch on it.
    ''' </summary>
    Private Enum PanelToSelectType
        TryOrProductKey
        ActivationResult
        DeActivate
    End Enum
    ''' <summary>
    ''' Read from the validator in the constructor; the Load handler uses its license type and days
    ''' left to pick the starting state.
    ''' </summary>
    Private licenseData As LicenseData
    ''' <summary>
    ''' Declared WithEvents so valReg_ActivationComplete can handle the validator's
    ''' ActivationComplete event.
    ''' </summary>
    Private WithEvents valReg As Validator
    ''' <summary>
    ''' When True, a valid key is sent for activation instead of being registered at once, and Next
    ''' reads "Activate" on the key panel.
    ''' </summary>
    Private _requireActivation As Boolean
    Private _purchaseURL
    ''' <summary>
    ''' Set only inside SelectPanel, so any panel change must go through SelectPanel or Next will
    ''' act for the wrong panel.
    ''' </summary>
    Private _selectedPanel As PanelToSelectType
    ''' <summary>
    ''' The form always opens on the trial/key panel; the Load handler may then switch to the
    ''' de-activate panel, depending on the license type.
    ''' </summary>
    Public Sub New(validator As Validator, purchaseURL As String, Optional requireActivation As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()
        _requireActivation = requireActivation
        ' Add any initialization after the InitializeComponent() call.
        licenseData = validator.LicenseData
        valReg = validator
        _purchaseURL = purchaseURL
        SelectPanel(PanelToSelectType.TryOrProductKey)
        If requireActivation Then
            lblRequiresActivation.Visible = True
        End If
        ' Both buttons of the count-down control are routed to the handlers below.
        AddHandler CountDown2Buttons1.btnNext.Click, AddressOf btnNext_Click
        AddHandler CountDown2Buttons1.btnCancel.Click, AddressOf btnCancel_Click


    End Sub

    Private Sub ShowControl(Visible As Boolean, control As Control)


    End Sub
    ''' <summary>
    ''' Sets the starting state from the license type. A trial with days left preselects Trial. An
    ''' expired trial forces the product key option. Any type not named in the cases goes to the
    ''' de-activate panel with the count-down stopped.
    ''' </summary>
    Private Sub frmRegistration_Load(sender As Object, e As EventArgs) Handles Me.Load

        CountDown2Buttons1.btnNext.Enabled = True
        Select Case Me.licenseData.TypeOfLicense
            Case LicenseType.Trial

                ' Example: DaysLeft = 0 disables Trial, checks the key option and shows the
                ' expired text; DaysLeft = 12 keeps Trial checked and shows "12 days left".
                If licenseData.DaysLeft <= 0 Then
                    radTrial.Checked = False
                    radTrial.Enabled = False
                    radProductKey.Checked = True
                    lblDaysLeft.Visible = True
                    lblDaysLeft.Text = "The trial period has expired"
                Else
                    radTrial.Checked = True
                    radTrial.Enabled = True
                    lblDaysLeft.Visible = True
                    lblDaysLeft.Text = licenseData.DaysLeft & " days left"
                End If
            Case LicenseType.Full, LicenseType.Trial
                radTrial.Checked = True
                lblDaysLeft.Visible = False
            Case Else
                ' Reached for license types other than the ones named above; the Exit Sub below
                ' skips starting the count-down.
                SelectPanel(PanelToSelectType.DeActivate)

                CountDown2Buttons1.State = CountDown2Buttons.CountDownState.Stopped
                Exit Sub
        End Select

        ' The count-down is started only for the trial/key panel.
        CountDown2Buttons1.State = CountDown2Buttons.CountDownState.Started
    End Sub

    ''' <summary>
    ''' Docks the chosen panel to fill the form and brings it to the front over the others. The
    ''' de-activate panel also relabels Next and disables it until txtProductKeyDeActivate holds a
    ''' valid key.
    ''' </summary>
    Private Sub SelectPanel(pts As PanelToSelectType)

        Dim pnl = pnlTryOrProductKey
        _selectedPanel = pts
        Select Case pts
            Case PanelToSelectType.TryOrProductKey
                pnl = pnlTryOrProductKey

            Case PanelToSelectType.ActivationResult
                pnl = pnlActivationResult

            Case PanelToSelectType.DeActivate
                pnl = pnlDeActivate
                CountDown2Buttons1.btnNext.Text = "De-Activate"
                CountDown2Buttons1.btnNext.Enabled = False
        End Select
        ' Goes through InvokeControl, because valReg_ActivationComplete also calls SelectPanel.
        InvokeControl(pnl, Sub(x) x.Dock = DockStyle.Fill)
        InvokeControl(pnl, Sub(x) x.BringToFront())

    End Sub

    ''' <summary>
    ''' Checking Trial always enables Next; unchecking it disables Next, and the key option's own
    ''' handler decides whether it comes back on.
    ''' </summary>
    Private Sub radTrial_CheckedChanged(sender As Object, e As EventArgs) Handles radTrial.CheckedChanged
        CountDown2Buttons1.btnNext.Enabled = radTrial.Checked
        If radTrial.Checked Then
            CountDown2Buttons1.btnNext.Text = "Continue"
        End If
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs)
        Select Case _selectedPanel
            Case PanelToSelectType.TryOrProductKey
                If radTrial.Checked Then
                    ' Starts the trial with the value 30 and closes the dialog with OK.
                    valReg.StartTrial(30)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
                ' The key is checked again here. With activation required, DoActivation only
                ' starts the request and the dialog stays open until ActivationComplete; otherwise
                ' the key is registered and the dialog closes.
                If radProductKey.Checked Then
                    If valReg.IsValidKey(txtProductKey.Text) Then

                        If _requireActivation Then
                            DoActivation()
                        Else
                            valReg.RegisterProductKey(txtProductKey.Text, True, -1)
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If


                    End If
                End If


            ' De-activation starts only if the trimmed key passes IsValidKey.
            Case PanelToSelectType.DeActivate

                If valReg.IsValidKey(txtProductKeyDeActivate.Text.Trim) Then

                    DoDeActivation()

                End If
            Case PanelToSelectType.ActivationResult
                ' The button text stands for the state of the result panel: "Continue" after a
                ' successful activation, "Close" after a de-activation attempt. "Activate" means a
                ' response code is waiting to be checked below.
                If CountDown2Buttons1.btnNext.Text = "Continue" Or CountDown2Buttons1.btnNext.Text = "Close" Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Exit Sub
                End If

                AeroWaitSpinner1.State = AeroWaitSpinner.SpinnerState.Started
                EnableDisableControls(False)
                ' Local activation: the response the user typed is checked against the product
                ' key, and the result is tested as a Boolean.
                Dim c As Object = valReg.IsChallengeResponseValid(txtProductKey.Text, txtResponse.Text)
                If Not c Then
                    'failed
                    AeroWaitSpinner1.State = AeroWaitSpinner.SpinnerState.Stopped
                    EnableDisableControls(True)
                    CheckOrX2.DisplayedIcon = CheckOrX.CheckOrXType.X
                    InvokeControl(lblActivationResult, Sub(x) x.Text = "Local Activation Failed")
                    InvokeControl(lblActivationResultText, Sub(x) x.Text = "The product key was not able to be activated locally." & vbCrLf & vbCrLf &
                                  "Please ensure the response key was entered correctly. If you still experience problems contact the support for this product.")


                    InvokeControl(CountDown2Buttons1, Sub(x) x.btnNext.Text = "Activate")

                    'show and enable response intput
                    InvokeControl(lblResponse, Sub(x) x.Visible = True)
                    InvokeControl(txtResponse, Sub(x) x.Visible = True)

                    InvokeControl(Label2, Sub(x) x.Visible = True)
                    InvokeControl(lblPurchase, Sub(x) x.Visible = True)
                    InvokeControl(lblThanks, Sub(x) x.Visible = False)
                    InvokeControl(lblViewDetails, Sub(x) x.Visible = False)

                    ' Stays on the result panel with "Activate" on the button, so the user can
                    ' correct the response and try again.
                    SelectPanel(PanelToSelectType.ActivationResult)
                Else
                    'activation is good
                    CheckOrX2.DisplayedIcon = CheckOrX.CheckOrXType.Check
                    InvokeControl(lblActivationResult, Sub(x) x.Text = "Local Activation Successful")
                    InvokeControl(lblActivationResultText, Sub(x) x.Text = "The product key was successfully activated locally." & vbCrLf & vbCrLf &
                                  "You may now use the software. If you need to transfer this license to another system you may do so by de-activating this license or contacting the vendor of this product.")
                    InvokeControl(CountDown2Buttons1, Sub(x) x.btnNext.Text = "Continue")

                    ' Registers the key with the same arguments as a successful online activation.
                    valReg.RegisterProductKey(txtProductKey.Text, True, -1)
                    AeroWaitSpinner1.State = AeroWaitSpinner.SpinnerState.Stopped
                    EnableDisableControls(True)
                    'hide and disable response intput
                    InvokeControl(lblResponse, Sub(x) x.Visible = False)
                    InvokeControl(txtResponse, Sub(x) x.Visible = False)
                    InvokeControl(Label2, Sub(x) x.Visible = False)
                    InvokeControl(lblPurchase, Sub(x) x.Visible = False)
                    InvokeControl(lblThanks, Sub(x) x.Visible = True)
                    InvokeControl(lblViewDetails, Sub(x) x.Visible = False)
                    SelectPanel(PanelToSelectType.ActivationResult)
                End If
        End Select

    End Sub


    ''' <summary>
    ''' Only starts the request; the spinner keeps running and the controls stay disabled until
    ''' valReg_ActivationComplete turns them back.
    ''' </summary>
    Private Sub DoActivation()

        AeroWaitSpinner1.State = AeroWaitSpinner.SpinnerState.Started
        EnableDisableControls(False)
        valReg.ActivateProductKey(txtProductKey.Text.Trim)

    End Sub
    Private Sub DoDeActivation()

        AeroWaitSpinner1.State = AeroWaitSpinner.SpinnerState.Started
        EnableDisableControls(False)
        ' The hash is deleted before the de-activation request is sent, so it is gone even if the
        ' request fails; the failure branch of the completion handler deletes it again.
        valReg.DeleteHash()
        valReg.DeActivateProductKey(txtProductKeyDeActivate.Text.Trim)

    End Sub
    ''' <summary>
    ''' Toggles the count-down control and the key-entry controls only; the response box and the
    ''' de-activation key box are left as they are.
    ''' </summary>
    Private Sub EnableDisableControls(enabled As Boolean)
        InvokeControl(CountDown2Buttons1, Sub(x) x.Enabled = enabled)
        InvokeControl(txtProductKey, Sub(x) x.Enabled = enabled)
        InvokeControl(radTrial, Sub(x) x.Enabled = enabled)
        InvokeControl(radProductKey, Sub(x) x.Enabled = enabled)


    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) 
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub



    ''' <summary>
    ''' Entering the key box checks the key option, so radProductKey_CheckedChanged sets the Next
    ''' button for key entry.
    ''' </summary>
    Private Sub txtProductKey_Enter(sender As Object, e As EventArgs) Handles txtProductKey.Enter
        radProductKey.Checked = True
    End Sub

    ''' <summary>
    ''' No check runs until the mask is full. A partial key shows no icon and keeps Next disabled.
    ''' The activation note appears only for a valid key when activation is required.
    ''' </summary>
    Private Sub txtProductKey_TextChanged(sender As Object, e As EventArgs) Handles txtProductKey.TextChanged
        If txtProductKey.MaskFull Then
            If valReg.IsValidKey(txtProductKey.Text) Then
                CheckOrX1.DisplayedIcon = CheckOrX.CheckOrXType.Check
                CountDown2Buttons1.btnNext.Enabled = True
                If _requireActivation Then
                    lblActivationText.Visible = True
                End If
            Else
                CheckOrX1.DisplayedIcon = CheckOrX.CheckOrXType.X
                CountDown2Buttons1.btnNext.Enabled = False
                lblActivationText.Visible = False
            End If
        Else
            CheckOrX1.DisplayedIcon = CheckOrX.CheckOrXType.None
            CountDown2Buttons1.btnNext.Enabled = False
            lblActivationText.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' With activation required, this handler only disables Next for an invalid key and never
    ''' enables it; Next is enabled by txtProductKey_TextChanged once a complete, valid key is
    ''' typed.
    ''' </summary>
    Private Sub radProductKey_CheckedChanged(sender As Object, e As EventArgs) Handles radProductKey.CheckedChanged
        If radProductKey.Checked Then
            If _requireActivation Then
                CountDown2Buttons1.btnNext.Text = "Activate"
            End If

            If Not valReg.IsValidKey(txtProductKey.text) Then
                CountDown2Buttons1.btnNext.Enabled = False
            Else
                If Not _requireActivation Then
                    CountDown2Buttons1.btnNext.Enabled = True
                End If
            End If
        End If
    End Sub

    Private Sub lblPurchase_Click(sender As Object, e As EventArgs) Handles lblPurchase.Click
        ' Hands the purchase address to the shell, which opens it with the default handler.
        Process.Start(_purchaseURL)
    End Sub

    ''' <summary>
    ''' Handles results for both online activation and de-activation. _selectedPanel tells which
    ''' request finished, because the panel is not changed between starting the request and this
    ''' event. The verbose text is stored in lblViewDetails.Tag for the details dialog.
    ''' </summary>
    Private Sub valReg_ActivationComplete(result As Boolean, verboseText As String) Handles valReg.ActivationComplete

        If Not result Then
            If _selectedPanel = PanelToSelectType.TryOrProductKey Then
                'failed to activate
                AeroWaitSpinner1.State = AeroWaitSpinner.SpinnerState.Stopped
                EnableDisableControls(True)
                CheckOrX2.DisplayedIcon = CheckOrX.CheckOrXType.X
                InvokeControl(lblActivationResult, Sub(x) x.Text = "Online Activation Failed")
                InvokeControl(lblActivationResultText, Sub(x) x.Text = "The product key was not able to be activated online." & vbCrLf & vbCrLf &
                              "To activate the product locally, contact support for this product and request a local activation code.")
                ' With "Activate" on the button, the next Next press runs the local
                ' challenge-response check in btnNext_Click.
                InvokeControl(CountDown2Buttons1, Sub(x) x.btnNext.Text = "Activate")

                'show and enable response intput
                InvokeControl(lblResponse, Sub(x) x.Visible = True)
                InvokeControl(txtResponse, Sub(x) x.Visible = True)
                InvokeControl(lblThanks, Sub(x) x.Visible = False)
                InvokeControl(Label2, Sub(x) x.Visible = True)
                InvokeControl(lblPurchase, Sub(x) x.Visible = True)
                InvokeControl(lblViewDetails, Sub(x) x.Tag = verboseText)
                InvokeControl(lblViewDetails, Sub(x) x.Visible = True)

                SelectPanel(PanelToSelectType.ActivationResult)
            ElseIf _selectedPanel = PanelToSelectType.DeActivate Then
                AeroWaitSpinner1.State = AeroWaitSpinner.SpinnerState.Stopped
                EnableDisableControls(True)
                CheckOrX2.DisplayedIcon = CheckOrX.CheckOrXType.X
                InvokeControl(lblActivationResult, Sub(x) x.Text = "De-Activation Failed")
                InvokeControl(lblActivationResultText, Sub(x) x.Text = "The product key was not able to be de-activated online." & vbCrLf & vbCrLf &
                              "Please contact Belreria support to have the product key activation removed from the database.")
                ' With "Close" on the button, the next Next press returns OK.
                InvokeControl(CountDown2Buttons1, Sub(x) x.btnNext.Text = "Close")
                valReg.DeleteHash()
                InvokeControl(lblResponse, Sub(x) x.Visible = True)
                InvokeControl(txtResponse, Sub(x) x.Visible = True)
                InvokeControl(lblThanks, Sub(x) x.Visible = False)
                InvokeControl(Label2, Sub(x) x.Visible = True)
                InvokeControl(lblPurchase, Sub(x) x.Visible = True)
                InvokeControl(lblViewDetails, Sub(x) x.Tag = verboseText)
                InvokeControl(lblViewDetails, Sub(x) x.Visible = True)
                SelectPanel(PanelToSelectType.ActivationResult)
            End If
            ' Stops here so the success branches below never run after a failure.
            Exit Sub
        End If


        ' A successful activation registers the key and offers "Continue", which closes the dialog
        ' with OK on the next press.
        If _selectedPanel = PanelToSelectType.TryOrProductKey Then


            InvokeControl(CheckOrX2, Sub(x) x.DisplayedIcon = CheckOrX.CheckOrXType.Check)
            InvokeControl(lblActivationResult, Sub(x) x.Text = "Online Activation Successful")
            InvokeControl(lblActivationResultText, Sub(x) x.Text = "The product key was successfully activated." & vbCrLf & vbCrLf &
                          "You may now use the software. If you need to transfer this license to another system you may do so by de-activating this license or contacting the vendor of this product.")
            InvokeControl(CountDown2Buttons1, Sub(x) x.btnNext.Text = "Continue")

            valReg.RegisterProductKey(txtProductKey.Text, True, -1)
            AeroWaitSpinner1.State = AeroWaitSpinner.SpinnerState.Stopped
            EnableDisableControls(True)
            'hide and disable response intput
            InvokeControl(lblResponse, Sub(x) x.Visible = False)
            InvokeControl(txtResponse, Sub(x) x.Visible = False)
            InvokeControl(lblThanks, Sub(x) x.Visible = True)
            InvokeControl(Label2, Sub(x) x.Visible = False)
            InvokeControl(lblPurchase, Sub(x) x.Visible = False)
            InvokeControl(lblViewDetails, Sub(x) x.Tag = verboseText)
            InvokeControl(lblViewDetails, Sub(x) x.Visible = False)

            SelectPanel(PanelToSelectType.ActivationResult)

        ElseIf _selectedPanel = PanelToSelectType.DeActivate Then
            ' A successful de-activation offers "Close"; the dialog only closes after the next
            ' Next press.
            InvokeControl(CheckOrX2, Sub(x) x.DisplayedIcon = CheckOrX.CheckOrXType.Check)
            InvokeControl(lblActivationResult, Sub(x) x.Text = "De-Activation Successful")
            InvokeControl(lblActivationResultText, Sub(x) x.Text = "The product key was successfully de-activated." & vbCrLf & vbCrLf &
                          "The software will now close.")
            InvokeControl(CountDown2Buttons1, Sub(x) x.btnNext.Text = "Close")

            AeroWaitSpinner1.State = AeroWaitSpinner.SpinnerState.Stopped
            EnableDisableControls(True)
            'hide and disable response intput
            InvokeControl(lblResponse, Sub(x) x.Visible = False)
            InvokeControl(txtResponse, Sub(x) x.Visible = False)
            InvokeControl(lblThanks, Sub(x) x.Visible = True)
            InvokeControl(Label2, Sub(x) x.Visible = False)
            InvokeControl(lblPurchase, Sub(x) x.Visible = False)
            InvokeControl(lblViewDetails, Sub(x) x.Tag = verboseText)
            InvokeControl(lblViewDetails, Sub(x) x.Visible = False)
            SelectPanel(PanelToSelectType.ActivationResult)
        End If
    End Sub

    ''' <summary>
    ''' Shows the verbose result text that valReg_ActivationComplete stored in the Tag.
    ''' </summary>
    Private Sub lblViewDetails_Click(sender As Object, e As EventArgs) _
        Handles lblViewDetails.Click
        Dim frm = New ErrorDetails(lblViewDetails.Tag)

        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs the action on the control's UI thread. Off that thread, it calls itself again through
    ''' Control.Invoke with the same control and action; Invoke waits for that call to finish, and
    ''' there InvokeRequired is False, so the action runs directly. Any exception from Invoke is
    ''' caught and dropped, so the update is skipped.
    ''' </summary>
    Private Sub InvokeControl(Of T As Control)(Control As T, Action As Action(Of T))
        If Control.InvokeRequired Then
            Try
                Control.Invoke(New Action(Of T, Action(Of T))(AddressOf InvokeControl), New Object() {Control, Action})
            Catch ex As Exception

            End Try

        Else
            Action(Control)

        End If
    End Sub
    ''' <summary>
    ''' Works like txtProductKey_TextChanged for the de-activation panel, but without the activation
    ''' note: Next is enabled only for a complete, valid key.
    ''' </summary>
    Private Sub txtProductKeyDeActivate_TextChanged(sender As Object, e As EventArgs) _
        Handles txtProductKeyDeActivate.TextChanged
        If txtProductKeyDeActivate.MaskFull Then
            If valReg.IsValidKey(txtProductKeyDeActivate.Text) Then
                CheckOrX3.DisplayedIcon = CheckOrX.CheckOrXType.Check
                CountDown2Buttons1.btnNext.Enabled = True

            Else
                CheckOrX3.DisplayedIcon = CheckOrX.CheckOrXType.X
                CountDown2Buttons1.btnNext.Enabled = False

            End If
        Else
            CheckOrX3.DisplayedIcon = CheckOrX.CheckOrXType.None
            CountDown2Buttons1.btnNext.Enabled = False
        End If

    End Sub
End Class
