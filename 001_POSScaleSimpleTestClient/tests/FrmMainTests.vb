''' <summary>
''' Drives the bench window through its own click handlers on the scale stand-in. The weight on
''' the platter is the stand-in's OPOS_SCALE_WEIGHT.
''' </summary>
Public Class FrmMainTests
    Implements IDisposable

    ''' <summary>
    ''' The window under test, created fresh for each test because xUnit builds a new instance of
    ''' the class per test, so no device state carries over between tests.
    ''' </summary>
    Private ReadOnly form As POSScaleSimpleTestClient.frmMain

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Environment.SetEnvironmentVariable("OPOS_SCALE_WEIGHT", "1500")
        Environment.SetEnvironmentVariable("OPOS_SCALE_UNIT", Nothing)
        form = New POSScaleSimpleTestClient.frmMain()
        ' Show raises Load, which selects the device and fills the control's version fields.
        form.Show()
    End Sub

    ''' <summary>
    ''' Disposes the window and the control it hosts, so the next test starts from a closed device.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Calls a private instance handler of frmMain by name through reflection, passing the form as
    ''' sender and empty event args, as a real button click would. A misspelt name makes GetMethod
    ''' return Nothing and the call throws.
    ''' </summary>
    Private Sub Click(ByVal handler As String)
        GetType(POSScaleSimpleTestClient.frmMain).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic) _
            .Invoke(form, New Object() {form, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Brings the device to the enabled state; the order matters because claiming a device that is
    ''' not open fails with OPOS_E_CLOSED, as a later test shows.
    ''' </summary>
    Private Sub OpenClaimEnable()
        Click("cmdOpen_Click")
        Click("cmdClaim_Click")
        Click("cmdSetEnabled_Click")
    End Sub

    <Fact>
    Public Sub OpenClaimEnableReachesAnEnabledIdleDevice()
        ' The control version is already filled by Load, before any device call.
        Assert.Equal("1014000", form.txtControlVersion.Text)
        OpenClaimEnable()
        Assert.Equal("0", form.txtLastResult.Text)
        Assert.Equal("OPOS_SUCCESS", form.txtError.Text)
        Assert.Equal("OPOS scale service object stand-in", form.txtServiceDescription.Text)
        Click("GetState_Click")
        ' State 2 is the idle state reached after enabling; before open the same button shows
        ' State:1.
        Assert.Equal("State:2", form.txtResult.Text)
        Click("GetClaimed_Click")
        Assert.Equal("Claimed:True", form.txtResult.Text)
        Click("GetEnabled_Click")
        Assert.Equal("Enabled:True", form.txtResult.Text)
    End Sub

    <Fact>
    Public Sub ReadWeightShowsKilogramsWithThreeDecimalsAndItsUnit()
        OpenClaimEnable()
        ' Each row holds the raw weight, the unit code and the expected text. For example, 750
        ' with unit 2 shows as 0,750 kg, which is the raw weight over 1000 with three decimals.
        ' Unit 4 adds lb, and unit 3 adds no suffix.
        For Each weighing As String() In New String()() {
                New String() {"1500", "2", "1,500 kg"}, New String() {"750", "2", "0,750 kg"},
                New String() {"75", "4", "0,075 lb"}, New String() {"5", "3", "0,005"}}
            ' The variables are changed after enabling and are picked up on each read, so a single
            ' open session covers all four weighings.
            Environment.SetEnvironmentVariable("OPOS_SCALE_WEIGHT", weighing(0))
            Environment.SetEnvironmentVariable("OPOS_SCALE_UNIT", weighing(1))
            Click("cmdReadWeight_Click")
            Assert.Equal(weighing(2), form.txtResult.Text)
        Next
    End Sub

    <Fact>
    Public Sub LiveWeightIsThePlatterLessTheTare()
        OpenClaimEnable()
        form.txtTareWeight.Text = "250"
        Click("cmdSetTareWeight_Click")
        Click("cmdLiveWeight_Click")
        ' 1500 on the platter less a tare of 250 gives 1250, shown as 1,250 kg.
        Assert.Equal("1,250 kg", form.txtResult.Text)
        Click("GetTare_Click")
        Assert.Equal("250", form.txtResult.Text)
    End Sub

    <Fact>
    Public Sub DirectIOSendsANonNumericIntDataAs5000AndShowsTheAnswer()
        ' No open is done here: the answer for command 10000 still comes back with success.
        ' Command 1 is then refused with 106.
        form.txtCommandNumber.Text = "10000"
        form.txtIntDataIn.Text = "abc"
        Click("cmdDirectIO_Click")
        ' The box is rewritten with the 5000 that was sent in place of abc.
        Assert.Equal("5000", form.txtIntDataIn.Text)
        Assert.Equal("0", form.txtIntDataOut.Text)
        Assert.Equal("OPOS_SUCCESS", form.txtStringDataOut.Text)
        form.txtCommandNumber.Text = "1"
        Click("cmdDirectIO_Click")
        Assert.Equal("106", form.txtLastResult.Text)
        Assert.Equal("OPOS_E_ILLEGAL", form.txtError.Text)
    End Sub

    <Fact>
    Public Sub ACallBeforeOpenShowsItsErrorCodeAndText()
        Click("GetState_Click")
        Assert.Equal("State:1", form.txtResult.Text)
        Click("cmdClaim_Click")
        Assert.Equal("101", form.txtLastResult.Text)
        Assert.Equal("OPOS_E_CLOSED", form.txtError.Text)
        ' A failed call also turns the error text red.
        Assert.Equal(Drawing.Color.Red, form.txtError.ForeColor)
    End Sub

    <Fact>
    Public Sub UnitPriceSetsTheSalesPrice()
        OpenClaimEnable()
        form.txtUnitPrice.Text = "2.5"
        Click("cmdSetUnitPrice_Click")
        Assert.Equal("0", form.txtLastResult.Text)
        Click("getUnitPrice_Click")
        Assert.Equal("2.5", form.txtResult.Text)
        Click("cmdReadSalesPrice_Click")
        ' The sales price is the unit price times the weight in kilograms: 2.5 × 1.5 = 3.75.
        Assert.Equal("3.75", form.txtResult.Text)
    End Sub

    <Fact>
    Public Sub AUnitPriceOrTareThatDoesNotParseIsNotSent()
        OpenClaimEnable()
        form.txtUnitPrice.Text = "two"
        Click("cmdSetUnitPrice_Click")
        Assert.Equal("+++ Wrong Input Format", form.txtError.Text)
        ' This value is above Int32.MaxValue (2147483647), so it cannot become the Integer tare.
        form.txtTareWeight.Text = "99999999999"
        Click("cmdSetTareWeight_Click")
        Assert.Equal("+++ Wrong Input Format", form.txtError.Text)
        ' Neither rejected input reached the control, so both properties keep their initial zero.
        Assert.Equal(0D, form.ucOposCtrl.UnitPrice)
        Assert.Equal(0, form.ucOposCtrl.TareWeight)
    End Sub

    <Fact>
    Public Sub DisplayTextLongerThanTheDisplayIsIllegal()
        OpenClaimEnable()
        form.txtDisplayText.Text = "Hello"
        Click("cmdSetDisplayText_Click")
        Assert.Equal("0", form.txtLastResult.Text)
        ' 21 characters is one more than the 20 that GetMaxDisplayTextChars reports.
        form.txtDisplayText.Text = New String("x"c, 21)
        Click("cmdSetDisplayText_Click")
        Assert.Equal("106", form.txtLastResult.Text)
        Assert.Equal("OPOS_E_ILLEGAL", form.txtError.Text)
    End Sub

    <Fact>
    Public Sub CapabilityAndGetButtonsShowTheirValues()
        Click("cmdOpen_Click")
        Click("capDisplay_Click")
        Assert.Equal("CapDisplay:True", form.txtResult.Text)
        Click("CapTarePriority_Click")
        Assert.Equal("CapTarePriority:True", form.txtResult.Text)
        Click("GetMaxDisplayTextChars_Click")
        Assert.Equal("GetMaxDisplayTextChars:20", form.txtResult.Text)
        Click("GetMaximumWeight_Click")
        Assert.Equal("GetMaximumWeight:15000", form.txtResult.Text)
        Click("getWeightUnit_Click")
        Assert.Equal("kg", form.txtResult.Text)
        Click("zeroValid_Click")
        Assert.Equal("ZeroValid:True", form.txtResult.Text)
    End Sub

    <Fact>
    Public Sub PriceCalculationReportsWeightTareAndPrice()
        OpenClaimEnable()
        Click("SetUnitPriceWithWeightUnit_Click")
        form.txtUnitPrice.Text = "2"
        Click("cmdSetUnitPrice_Click")
        form.txtTareWeight.Text = "500"
        Click("cmdSetTareWeight_Click")
        Click("DoPriceCalculating_Click")
        ' The whole result line is compared as one string, so any change to its field order or
        ' spacing fails this test.
        Assert.Equal("weight:1000 tare:500 unitPrice:2 unitPriceX:117.11 weightUnitX:2 weightNumeratorX:1 weightDenominatorX:10 price:2",
                     form.txtResult.Text)
        Click("readLiveWeightWithTare_Click")
        Assert.Equal("weight:1000 tare:500", form.txtResult.Text)
    End Sub

    <Fact>
    Public Sub CheckHealthShowsTheHealthText()
        OpenClaimEnable()
        Click("cmdCheckHealth_Click")
        Assert.Equal("0", form.txtLastResult.Text)
        Assert.Equal("CheckHealth level 2: OK", form.txtResult.Text)
    End Sub

    <Fact>
    Public Sub CapsListHasARowPerReadableProperty()
        Click("cmdOpen_Click")
        Click("cmdQueryCaps_Click")
        Dim row As Windows.Forms.ListViewItem = Nothing
        For Each item As Windows.Forms.ListViewItem In form.lvProperties.Items
            ' Rows are looked up by the property name in the first column. Column 1 holds the
            ' value and column 2 holds the result code of the read.
            If item.Text = "CapZeroScale" Then row = item
        Next
        Assert.NotNull(row)
        Assert.Equal("True", row.SubItems(1).Text)
        Assert.Equal("0", row.SubItems(2).Text)
    End Sub

    <Fact>
    Public Sub AsyncModeButtonTogglesTheMode()
        ' Each click flips the mode and shows the new value. The first click shows True, so the
        ' mode starts as False.
        Click("setAsyncMode_Click")
        Assert.Equal("AsyncMode:True", form.txtResult.Text)
        Click("setAsyncMode_Click")
        Assert.Equal("AsyncMode:False", form.txtResult.Text)
    End Sub
End Class
