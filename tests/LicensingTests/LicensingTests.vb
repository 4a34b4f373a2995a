Imports ProductRegistration
Imports RegistrationLicensing

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gives its Validator objects a fresh licence-file path from NewHashPath, so no test
''' sees another test's file. Forms are driven through Ui on one shared message-loop thread, and the
''' assembly attribute runs tests one at a time.
''' </summary>
Public Class LicensingTests
    Private Const AppName As String = "Licensing Tests"
    Private Const ProdID As Integer = 42017
    Private Const Salt As String = "Licensing.Tests"

    <Fact>
    Public Sub TrialStartsAndItsLicenceFileIsKeptBetweenStarts()
        Dim hashPath As String = NewHashPath()
        ' Both validators get the same arguments and hashPath, so the second one reads what
        ' StartTrial on the first one wrote, with no object shared between them.
        Dim first As New Validator(AppName, ProdID, Salt, LicenseStorageType.PerMachine, hashPath)
        Assert.False(first.HashFileExist())
        first.StartTrial(30)

        Dim second As New Validator(AppName, ProdID, Salt, LicenseStorageType.PerMachine, hashPath)
        Assert.True(second.HashFileExist())
        Assert.True(second.IsTrial)
        ' Read back straight after StartTrial(30), DaysLeft equals the count that was given, here
        ' 30.
        Assert.Equal(30, second.DaysLeft)
        Assert.Equal(AppName, second.LicenseData.Application)

        ' Another product's salt cannot read the file: it holds no licence for it.
        Dim other As New Validator(AppName, ProdID, "Another.Salt", LicenseStorageType.PerMachine, hashPath)
        Assert.Equal(LicenseType.None, other.LicenseData.TypeOfLicense)
    End Sub

    <Fact>
    Public Sub ExpiredTrialOffersOnlyTheProductKey()
        Dim hashPath As String = NewHashPath()
        ' StartTrial(0) stores a trial with no days left, so the next Validator built over the
        ' same file reports IsLicensed as False.
        Call New Validator(AppName, ProdID, Salt, LicenseStorageType.PerMachine, hashPath).StartTrial(0)
        Dim val As New Validator(AppName, ProdID, Salt, LicenseStorageType.PerMachine, hashPath)
        Assert.False(val.IsLicensed)

        ' Ui runs this lambda on the message-loop thread through Control.Invoke, and Invoke
        ' rethrows an exception raised there, so a failed Assert inside still fails the test.
        Ui(Sub()
               Using frm As New frmRegistration(val, "http://purchase.example/", True)
                   frm.Show()
                   ' Find searches nested controls by name and takes the first match, so these
                   ' strings must match the control names on the form.
                   Dim radTrial = Find(Of RadioButton)(frm, "radTrial")
                   Assert.False(radTrial.Enabled)
                   Assert.False(radTrial.Checked)
                   Assert.True(Find(Of RadioButton)(frm, "radProductKey").Checked)
                   Assert.Equal("The trial period has expired", Find(Of Label)(frm, "lblDaysLeft").Text)
                   ' The trial option is disabled and the key box is still empty, so Next stays
                   ' disabled.
                   Assert.False(Find(Of Button)(frm, "btnNext").Enabled)
               End Using
           End Sub)
    End Sub

    <Fact>
    Public Sub RunningTrialShowsItsDaysLeft()
        Dim hashPath As String = NewHashPath()
        Dim val As New Validator(AppName, ProdID, Salt, LicenseStorageType.PerMachine, hashPath)
        val.StartTrial(12)
        Ui(Sub()
               Using frm As New frmRegistration(val, "http://purchase.example/", True)
                   frm.Show()
                   Assert.True(Find(Of RadioButton)(frm, "radTrial").Checked)
                   ' The text follows from StartTrial(12) above.
                   Assert.Equal("12 days left", Find(Of Label)(frm, "lblDaysLeft").Text)
                   Assert.Equal("Continue", Find(Of Button)(frm, "btnNext").Text)
                   Assert.Equal(CountDown2Buttons.CountDownState.Started, Find(Of CountDown2Buttons)(frm, "CountDown2Buttons1").State)
               End Using
           End Sub)
    End Sub

    <Fact>
    Public Sub LicenceOtherThanATrialOpensOnTheDeActivationPanel()
        ' No licence file: the licence is of type None, which the dialog treats as registered.
        Dim val As New Validator(AppName, ProdID, Salt, LicenseStorageType.PerMachine, NewHashPath())
        Assert.Equal(LicenseType.None, val.LicenseData.TypeOfLicense)
        Ui(Sub()
               Using frm As New frmRegistration(val, "http://purchase.example/", True)
                   frm.Show()
                   Dim btnNext = Find(Of Button)(frm, "btnNext")
                   ' The De-Activate caption and pnlDeActivate at Top 0 show that the dialog
                   ' opened on the deactivation panel.
                   Assert.Equal("De-Activate", btnNext.Text)
                   Assert.False(btnNext.Enabled)
                   Assert.Equal(0, Find(Of Panel)(frm, "pnlDeActivate").Top)
                   ' A full key that IsValidKey rejects (see the end of the next test) shows the X
                   ' mark, and Next stays disabled.
                   Find(Of MaskedTextBox)(frm, "txtProductKeyDeActivate").Text = "1234-5678-9ABC-DEF0"
                   Assert.Equal(CheckOrX.CheckOrXType.X, Find(Of CheckOrX)(frm, "CheckOrX3").DisplayedIcon)
                   Assert.False(btnNext.Enabled)
               End Using
           End Sub)
    End Sub

    <Fact>
    Public Sub MalformedKeyShowsTheCrossAndKeepsNextDisabled()
        Dim val As New Validator(AppName, ProdID, Salt, LicenseStorageType.PerMachine, NewHashPath())
        val.StartTrial(30)
        Ui(Sub()
               Using frm As New frmRegistration(val, "http://purchase.example/", True)
                   frm.Show()
                   Dim key = Find(Of MaskedTextBox)(frm, "txtProductKey")
                   Dim mark = Find(Of CheckOrX)(frm, "CheckOrX1")
                   Dim btnNext = Find(Of Button)(frm, "btnNext")
                   ' Four characters do not fill the mask, so the mark shows no icon rather than a
                   ' cross.
                   key.Text = "12AB"
                   Assert.Equal(CheckOrX.CheckOrXType.None, mark.DisplayedIcon)
                   Assert.False(btnNext.Enabled)
                   ' Once MaskFull is True the key is checked; it fails, so the mark becomes X.
                   key.Text = "1234-5678-9ABC-DEF0"
                   Assert.True(key.MaskFull)
                   Assert.Equal(CheckOrX.CheckOrXType.X, mark.DisplayedIcon)
                   Assert.False(btnNext.Enabled)
               End Using
           End Sub)
        Assert.False(val.IsValidKey("1234-5678-9ABC-DEF0"))
        Assert.False(val.IsValidKey("not a key"))
    End Sub

    <Fact>
    Public Sub OnlineActivationIsRefusedByTheStandIn()
        Dim val As New Validator(AppName, ProdID, Salt, LicenseStorageType.PerMachine, NewHashPath())
        ' Activation reports its outcome later through ActivationComplete, so the handler below
        ' copies the result and text and then sets done.
        val.ActivationServiceURL = "http://localhost:8242/licensing/productactivation.asmx"
        Dim done As New ManualResetEvent(False)
        ' result starts as True, so only the event can make the later Assert.False pass.
        Dim result As Boolean = True
        Dim text As String = Nothing
        AddHandler val.ActivationComplete, Sub(r, t)
                                               result = r
                                               text = t
                                               done.Set()
                                           End Sub
        val.ActivateProductKey("1234-5678-9ABC-DEF0")
        ' Waits at most 30 seconds, so a missing event fails the test instead of hanging it.
        Assert.True(done.WaitOne(30000))
        Assert.False(result)
        ' The text must name the key and contain "refused", and the validator must stay
        ' unlicensed.
        Assert.Contains("1234-5678-9ABC-DEF0", text)
        Assert.Contains("refused", text)
        Assert.False(val.IsLicensed)
    End Sub

    <Fact>
    Public Sub WrongResponseCodeFailsLocalActivation()
        Dim val As New Validator(AppName, ProdID, Salt, LicenseStorageType.PerMachine, NewHashPath())
        ' The key is rejected with an empty response code and with a wrong one.
        Assert.False(val.IsChallengeResponseValid("1234-5678-9ABC-DEF0", ""))
        Assert.False(val.IsChallengeResponseValid("1234-5678-9ABC-DEF0", "AAAA-BBBB-CCCC-DDDD"))
    End Sub

    <Fact>
    Public Sub PurchaseLinkOpensThePurchaseUrl()
        ' The test expects the opened URL to be written, ending in a line feed, into the fresh
        ' temp file named by OPENED_URLS.
        Dim log As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("OPENED_URLS", log)
        Dim val As New Validator(AppName, ProdID, Salt, LicenseStorageType.PerMachine, NewHashPath())
        val.StartTrial(30)
        ' The program's purchase URL: the stand-in opener in stubs/bin stands at its path.
        Ui(Sub()
               Using frm As New frmRegistration(val, "http://www.belreria.example/purchase", True)
                   frm.Show()
                   ' Control.OnClick is protected, so reflection calls it to raise the label's
                   ' Click as a user click would.
                   GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                       .Invoke(Find(Of Label)(frm, "lblPurchase"), New Object() {EventArgs.Empty})
               End Using
           End Sub)
        ' The URL can be written after the click returns, so the loop checks every 100 ms for up
        ' to 50 tries (about five seconds) until the file ends with a line feed.
        For i As Integer = 1 To 50
            If File.Exists(log) AndAlso File.ReadAllText(log).EndsWith(vbLf) Then Exit For
            Thread.Sleep(100)
        Next
        ' Trim removes that final line feed before the comparison.
        Assert.Equal("http://www.belreria.example/purchase", File.ReadAllText(log).Trim())
    End Sub
End Class
