' Drives a scale through the ucOposCtrl control from a Windows form, one button per device call,
' so each operation can be tried by hand. Most action handlers follow one sequence: ClrLastResult
' blanks the output boxes and shows an orange busy marker, the control call runs, and
' SetLastResult shows the returned code, any extended code and the text returned by a DirectIO
' query. m_deviceName is the only state the form keeps itself; the device list and form load set
' it, and the Open handler reads it. The buttons enforce no order among open, claim, enable,
' disable, release and close, and each one only reports the code the control returns.
Imports System.Reflection

Public Class frmMain
    ''' <summary>
    ''' Name passed to Open; it is set at form load and whenever the device list selection changes,
    ''' and Open is its only reader.
    ''' </summary>
    Dim m_deviceName As String

    ''' <summary>
    ''' The service version and description are read right after Open whatever its result, so after
    ''' a failed open these boxes show whatever the control reports at that point.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        ClrLastResult()
        SetLastResult(ucOposCtrl.Open(m_deviceName))
        txtServiceVersion.Text = ucOposCtrl.ServiceObjectVersion
        txtServiceDescription.Text = ucOposCtrl.ServiceObjectDescription
    End Sub

    ''' <summary>
    ''' Selects the first list entry and also assigns its name directly, so Open has a device name
    ''' even if the selection event did not set it. The control version and description are shown
    ''' before any device is opened.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SelectDevice.SetSelected(0, True)
        m_deviceName = "IxnenorScale"
        txtControlVersion.Text = ucOposCtrl.ControlObjectVersion
        txtControlDescription.Text = ucOposCtrl.ControlObjectDescription
    End Sub

    ''' <summary>
    ''' Shared result display for the action handlers: the returned code goes in txtLastResult, with
    ''' " E: " and the extended code appended only when that code is non-zero. The colour is green
    ''' for 0 and red otherwise, so a result of 0 with extended code 5 shows "0 E: 5" in green.
    ''' </summary>
    Private Sub SetLastResult(ByVal result As Integer)
        txtLastResult.Text = result.ToString
        txtError.Text = ""
        Dim extResCode As Integer = ucOposCtrl.ResultCodeExtended
        If extResCode <> 0 Then
            txtLastResult.Text += " E: "
            txtLastResult.Text += extResCode.ToString
        End If

        Dim returnedCode As Integer = 0
        Dim returnedString As String = ""
        ' A second DirectIO query runs after every call, and its outputs overwrite txtIntDataOut
        ' and txtError. A handler that wants its own values in those boxes must write them after
        ' SetLastResult returns.
        ucOposCtrl.DirectIO(10000, returnedCode, returnedString)

        txtIntDataOut.Text = returnedCode.ToString
        txtError.Text = returnedString

        If result = 0 Then
            txtLastResult.ForeColor = Color.GreenYellow
            txtError.ForeColor = Color.GreenYellow
        Else
            txtLastResult.ForeColor = Color.Red
            txtError.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Refresh repaints each box at once, so the blank fields and the busy marker appear before the
    ''' following control call blocks the UI thread.
    ''' </summary>
    Private Sub ClrLastResult()
        txtLastResult.Text = ""
        txtLastResult.Refresh()
        txtError.Text = "+++ Busy +++"
        txtError.ForeColor = Color.Orange
        txtError.Refresh()
        txtResult.Text = ""
        txtResult.Refresh()
    End Sub

    ''' <summary>
    ''' Used when parsing a text box throws; it leaves the same boxes blank as ClrLastResult, but
    ''' the message is red and no device result is shown.
    ''' </summary>
    Private Sub FormatErrLastResult()
        txtLastResult.Text = ""
        txtLastResult.Refresh()
        txtError.Text = "+++ Wrong Input Format"
        txtError.ForeColor = Color.Red
        txtError.Refresh()
        txtResult.Text = ""
        txtResult.Refresh()
    End Sub

    Private Sub cmdClaim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClaim.Click
        ClrLastResult()
        ' 500 is passed to ClaimDevice as its timeout argument.
        SetLastResult(ucOposCtrl.ClaimDevice(500))
    End Sub

    Private Sub cmdSetEnabled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetEnabled.Click
        ' A property assignment returns nothing, so the outcome is read from ResultCode
        ' afterwards; ClrLastResult only touches text boxes, so calling it between the set and the
        ' read leaves that code unchanged.
        ucOposCtrl.DeviceEnabled = True
        ClrLastResult()
        SetLastResult(ucOposCtrl.ResultCode())
    End Sub

    Private Sub cmdDisable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisable.Click
        ucOposCtrl.DeviceEnabled = False
        ClrLastResult()
        SetLastResult(ucOposCtrl.ResultCode())
    End Sub

    Private Sub cmdRelease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRelease.Click
        ClrLastResult()
        SetLastResult(ucOposCtrl.ReleaseDevice)
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        ClrLastResult()
        SetLastResult(ucOposCtrl.Close)
    End Sub

    Private Sub cmdPrintNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdCheckHealth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheckHealth.Click
        ClrLastResult()
        ' The health text is read after SetLastResult has run, so it is not cleared by
        ' ClrLastResult and ends up as the only content of txtResult.
        SetLastResult(ucOposCtrl.CheckHealth(2))
        txtResult.Text = ucOposCtrl.CheckHealthText()
    End Sub


    ''' <summary>
    ''' Lists every public property of the control's type through reflection, clearing the list
    ''' first so that repeated clicks do not add duplicate rows.
    ''' </summary>
    Private Sub cmdQueryCaps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQueryCaps.Click
        Dim typ As Type
        Dim pro As PropertyInfo

        typ = ucOposCtrl.GetType
        lvProperties.Items.Clear()
        For Each pro In typ.GetProperties
            FillPropertyList(pro)
        Next

    End Sub

    ''' <summary>
    ''' Write-only properties are skipped. A Nothing value becomes an empty second column, so every
    ''' added row has the same three columns.
    ''' </summary>
    Private Sub FillPropertyList(ByVal prop As PropertyInfo)
        Dim obj As Object
        Dim listItem As ListViewItem

        If prop.CanRead = True Then
            obj = prop.GetValue(ucOposCtrl, Nothing)
            listItem = New System.Windows.Forms.ListViewItem
            listItem.Text = prop.Name
            If Not obj Is Nothing Then
                listItem.SubItems.Add(obj.ToString)
            Else
                listItem.SubItems.Add("")
            End If
            ' ResultCode is read right after each property get, so the third column shows the code
            ' left by that read.
            listItem.SubItems.Add(ucOposCtrl.ResultCode)

            lvProperties.Items.Add(listItem)
        End If
    End Sub

    Private Sub cmdReadWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReadWeight.Click
        ClrLastResult()
        Dim outWeight As Integer
        Dim reslt As Integer
        ' 5000 is passed to ReadWeight as its timeout argument, and outWeight holds the returned
        ' weight.
        reslt = ucOposCtrl.ReadWeight(outWeight, 5000)
        SetLastResult(reslt)
        If reslt = 0 Then
            'suppose unit is gramm
            Dim strValue As String
            strValue = outWeight.ToString
            ' Inserts a comma three digits from the right and pads with zeros, giving three
            ' decimals: 1234 becomes "1,234", 123 becomes "0,123", 56 becomes "0,056", and 5 or 0
            ' becomes "0,005" or "0,000".
            Select Case strValue.Length
                Case 3
                    txtResult.Text = strValue.Insert(0, "0,")
                Case 2
                    txtResult.Text = strValue.Insert(0, "0,0")
                Case 1
                    txtResult.Text = strValue.Insert(0, "0,00")
                Case Else
                    txtResult.Text = strValue.Insert(strValue.Length - 3, ",")
            End Select
            ' Only unit codes 2 and 4 get a suffix; any other code leaves the number without a
            ' unit.
            Select Case ucOposCtrl.WeightUnit()
                Case 2
                    txtResult.Text += " kg"
                Case 4
                    txtResult.Text += " lb"
            End Select
        Else
            txtResult.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Sends a user-defined DirectIO command built from the three input boxes and shows the values
    ''' held in the integer and string variables after the call.
    ''' </summary>
    Private Sub cmdDirectIO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDirectIO.Click
        ClrLastResult()
        Dim intCommandNumber As Integer
        Dim intData As Integer
        Dim strParam As String
        Try
            ' If the command number does not parse, nothing is sent to the device, and the
            ' input-format message is shown instead.
            intCommandNumber = Integer.Parse(txtCommandNumber.Text)
            Try
                ' An unparsable integer argument is not treated as an error: 5000 is written back
                ' into the box and sent instead.
                intData = Integer.Parse(txtIntDataIn.Text)
            Catch ex As Exception
                txtIntDataIn.Text = "5000"
                intData = 5000
            End Try

            strParam = txtStringDataIn.Text

            SetLastResult(ucOposCtrl.DirectIO(intCommandNumber, intData, strParam))
            ' Written after SetLastResult on purpose, because its own DirectIO query has already
            ' filled txtIntDataOut and must not be the value left on screen here.
            txtIntDataOut.Text = intData.ToString()
            txtStringDataOut.Text = strParam
        Catch ex As Exception
            FormatErrLastResult()
        End Try
    End Sub

    Private Sub cmdSetUnitPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetUnitPrice.Click
        ClrLastResult()
        Try
            ' Decimal.Parse follows the current culture, so the decimal separator the user types
            ' must match it, or the format error message appears and the property is not set.
            ucOposCtrl.UnitPrice = Decimal.Parse(txtUnitPrice.Text)
            Dim resultVal As Integer
            resultVal = ucOposCtrl.ResultCode
            SetLastResult(resultVal)
        Catch ex As Exception
            FormatErrLastResult()
        End Try
    End Sub

    Private Sub cmdSetDisplayText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetDisplayText.Click
        ClrLastResult()
        SetLastResult(ucOposCtrl.DisplayText(txtDisplayText.Text))
    End Sub

    Private Sub cmdSetZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetZero.Click
        ClrLastResult()
        SetLastResult(ucOposCtrl.ZeroScale())
    End Sub

    Private Sub cmdReadSalesPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReadSalesPrice.Click
        ClrLastResult()
        ' The price is read before ResultCode so that the code shown describes that read.
        txtResult.Text = ucOposCtrl.SalesPrice.ToString
        Dim resultVal As Integer
        resultVal = ucOposCtrl.ResultCode
        SetLastResult(resultVal)

    End Sub

    Private Sub txtResult_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtResult.TextChanged

    End Sub

    ''' <summary>
    ''' Reads the live weight property instead of calling ReadWeight, then takes the code from
    ''' ResultCode; the display formatting and unit suffix match cmdReadWeight_Click.
    ''' </summary>
    Private Sub cmdLiveWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLiveWeight.Click
        ClrLastResult()
        Dim liveWeight As Integer
        Dim reslt As Integer
        liveWeight = ucOposCtrl.ScaleLiveWeight
        reslt = ucOposCtrl.ResultCode
        SetLastResult(reslt)
        If reslt = 0 Then
            'suppose unit is gramm
            Dim strValue As String
            strValue = liveWeight.ToString
            Select Case strValue.Length
                Case 3
                    txtResult.Text = strValue.Insert(0, "0,")
                Case 2
                    txtResult.Text = strValue.Insert(0, "0,0")
                Case 1
                    txtResult.Text = strValue.Insert(0, "0,00")
                Case Else
                    txtResult.Text = strValue.Insert(strValue.Length - 3, ",")
            End Select

            Select Case ucOposCtrl.WeightUnit()
                Case 2
                    txtResult.Text += " kg"
                Case 4
                    txtResult.Text += " lb"
            End Select
        Else
            txtResult.Text = ""
        End If
    End Sub

    Private Sub lopMaskContent_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lopMaskContent.Paint

    End Sub

    ''' <summary>
    ''' Same read-then-ResultCode pattern as the other getters, so the code shown belongs to the
    ''' TareWeight read.
    ''' </summary>
    Private Sub GetTare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetTare.Click
        ClrLastResult()
        txtResult.Text = ucOposCtrl.TareWeight.ToString
        Dim resCode As Integer = ucOposCtrl.ResultCode
        SetLastResult(resCode)
    End Sub

    ''' <summary>
    ''' Maps the list position to a device name; it only takes effect at the next Open, and a device
    ''' that is already open is not changed.
    ''' </summary>
    Private Sub SelectDevice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectDevice.SelectedIndexChanged
        Select Case SelectDevice.SelectedIndex
            Case 0
                m_deviceName = "IxnenorScale"
            Case 1
                m_deviceName = "IxnenorScaleCS1"
            Case 2
                m_deviceName = "IxnenorScaleCS300SD1"
            Case 3
                m_deviceName = "IxnenorScaleCSALPHA1"
            ' Any other index, including -1 when nothing is selected, leaves the previous name in
            ' place.
            Case Else
        End Select
    End Sub

    Private Sub getUnitPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles getUnitPrice.Click
        ClrLastResult()
        txtResult.Text = ucOposCtrl.UnitPrice.ToString
        Dim resCode As Integer = ucOposCtrl.ResultCode
        SetLastResult(resCode)
    End Sub

    Private Sub getWeightUnit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles getWeightUnit.Click
        ClrLastResult()
        ' Uses the same unit codes as the weight readers; any code other than 2 or 4 shows an
        ' empty result rather than a number.
        Select Case ucOposCtrl.WeightUnit()
            Case 2
                txtResult.Text = "kg"
            Case 4
                txtResult.Text = "lb"
            Case Else
                txtResult.Text = ""
        End Select
        Dim resCode As Integer = ucOposCtrl.ResultCode
        SetLastResult(resCode)
    End Sub

    ''' <summary>
    ''' This and the other Cap and state getters below skip ClrLastResult and SetLastResult, so the
    ''' result boxes still show the outcome of the last action.
    ''' </summary>
    Private Sub GetClaimed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetClaimed.Click
        Dim resstr As String
        resstr = "Claimed:" + Format(ucOposCtrl.Claimed, "")
        txtResult.Text = resstr
    End Sub

    Private Sub GetEnabled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetEnabled.Click
        Dim resstr As String
        resstr = "Enabled:" + Format(ucOposCtrl.DeviceEnabled, "")
        txtResult.Text = resstr
    End Sub

    Private Sub GetState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetState.Click
        Dim resstr As String
        resstr = "State:" + Format(ucOposCtrl.State, "")
        txtResult.Text = resstr
    End Sub

    Private Sub capDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles capDisplay.Click
        Dim resstr As String
        resstr = "CapDisplay:" + Format(ucOposCtrl.CapDisplay, "")
        txtResult.Text = resstr
    End Sub

    Private Sub capDisplayText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles capDisplayText.Click
        Dim resstr As String
        resstr = "CapDisplayText:" + Format(ucOposCtrl.CapDisplayText, "")
        txtResult.Text = resstr
    End Sub

    Private Sub capPriceCalculating_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles capPriceCalculating.Click
        Dim resstr As String
        resstr = "capPriceCalculating:" + Format(ucOposCtrl.CapPriceCalculating, "")
        txtResult.Text = resstr
    End Sub

    Private Sub CapTareWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CapTareWeight.Click
        Dim resstr As String
        resstr = "CapTareWeight:" + Format(ucOposCtrl.CapTareWeight, "")
        txtResult.Text = resstr
    End Sub


    Private Sub CapZeroScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CapZeroScale.Click
        Dim resstr As String
        resstr = "CapZeroScale:" + Format(ucOposCtrl.CapZeroScale, "")
        txtResult.Text = resstr
    End Sub

    Private Sub CapFreezeValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CapFreezeValue.Click
        Dim resstr As String
        resstr = "CapFreezeValue:" + Format(ucOposCtrl.CapFreezeValue, "")
        txtResult.Text = resstr
    End Sub

    Private Sub CapReadLiveWeightWithTare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CapReadLiveWeightWithTare.Click
        Dim resstr As String
        resstr = "CapReadLiveWeightWithTare:" + Format(ucOposCtrl.CapReadLiveWeightWithTare, "")
        txtResult.Text = resstr
    End Sub

    Private Sub CapSetPriceCalculationMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CapSetPriceCalculationMode.Click
        Dim resstr As String
        resstr = "CapSetPriceCalculationMode:" + Format(ucOposCtrl.CapSetPriceCalculationMode, "")
        txtResult.Text = resstr
    End Sub

    Private Sub CapSetUnitPriceWithWeightUnit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CapSetUnitPriceWithWeightUnit.Click
        Dim resstr As String
        resstr = "CapSetUnitPriceWithWeightUnit:" + Format(ucOposCtrl.CapSetUnitPriceWithWeightUnit, "")
        txtResult.Text = resstr
    End Sub

    Private Sub CapSpecialTare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CapSpecialTare.Click
        Dim resstr As String
        resstr = "CapSpecialTare:" + Format(ucOposCtrl.CapSpecialTare, "")
        txtResult.Text = resstr
    End Sub

    Private Sub CapTarePriority_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CapTarePriority.Click
        Dim resstr As String
        resstr = "CapTarePriority:" + Format(ucOposCtrl.CapTarePriority, "")
        txtResult.Text = resstr
    End Sub

    Private Sub cmdSetTareWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetTareWeight.Click
        ClrLastResult()
        Try
            ' Integer.Parse rejects decimals and empty input, which leads to the format error
            ' message and sends nothing to the control.
            ucOposCtrl.TareWeight = Integer.Parse(txtTareWeight.Text)
            Dim resultVal As Integer
            resultVal = ucOposCtrl.ResultCode
            SetLastResult(resultVal)
        Catch ex As Exception
            FormatErrLastResult()
        End Try
    End Sub

    Private Sub GetMaxDisplayTextChars_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetMaxDisplayTextChars.Click
        Dim resstr As String
        resstr = "GetMaxDisplayTextChars:" + Format(ucOposCtrl.MaxDisplayTextChars, "")
        txtResult.Text = resstr
    End Sub

    ''' <summary>
    ''' Unlike the Cap getters, this one and MinimumWeight also show ResultCode, so a failed read is
    ''' reported.
    ''' </summary>
    Private Sub GetMaximumWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetMaximumWeight.Click
        Dim resstr As String
        resstr = "GetMaximumWeight:" + Format(ucOposCtrl.MaximumWeight, "")
        txtResult.Text = resstr
        Dim resCode As Integer = ucOposCtrl.ResultCode
        SetLastResult(resCode)
    End Sub

    Private Sub GetMinimumWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetMinimumWeight.Click
        Dim resstr As String
        resstr = "GetMinimumWeight:" + Format(ucOposCtrl.MinimumWeight, "")
        txtResult.Text = resstr
        Dim resCode As Integer = ucOposCtrl.ResultCode
        SetLastResult(resCode)
    End Sub


    ''' <summary>
    ''' These setters pass fixed arguments and skip ClrLastResult, so the old result text stays
    ''' until SetLastResult replaces it.
    ''' </summary>
    Private Sub SetPriceCalculationMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPriceCalculationMode.Click
        SetLastResult(ucOposCtrl.SetPriceCalculationMode(1))
    End Sub

    Private Sub SetTarePriority_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetTarePriority.Click
        SetLastResult(ucOposCtrl.SetTarePriority(2))
    End Sub

    Private Sub SetSpecialTare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetSpecialTare.Click
        SetLastResult(ucOposCtrl.SetSpecialTare(1, 12))
    End Sub


    ''' <summary>
    ''' All eight outputs start at their default zero values; whatever the variables hold after the
    ''' call is printed, including after a failed call.
    ''' </summary>
    Private Sub DoPriceCalculating_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoPriceCalculating.Click
        Dim weight As Integer
        Dim tare As Integer
        Dim unitPrice As Decimal
        Dim unitPriceX As Decimal
        Dim weightUnitX As Integer
        Dim weightNumeratorX As Integer
        Dim weightDenominatorX As Integer
        Dim price As Decimal
        Dim resstr As String
        ' 5000 is the last argument, in the same position as the timeout argument of ReadWeight.
        SetLastResult(ucOposCtrl.DoPriceCalculating(weight, tare, unitPrice, unitPriceX, weightUnitX, weightNumeratorX, weightDenominatorX, price, 5000))
        resstr = "weight:" + Format(weight, "") + " tare:" + Format(tare, "") + " unitPrice:" + Format(unitPrice, "") + " unitPriceX:" + Format(unitPriceX, "") +
            " weightUnitX:" + Format(weightUnitX, "") + " weightNumeratorX:" + Format(weightNumeratorX, "") + " weightDenominatorX:" + Format(weightDenominatorX, "") +
            " price:" + Format(price, "")

        txtResult.Text = resstr
    End Sub


    ''' <summary>
    ''' Weight and tare are shown even when the call fails, in which case they may still be zero.
    ''' </summary>
    Private Sub readLiveWeightWithTare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles readLiveWeightWithTare.Click
        Dim weight As Integer
        Dim tare As Integer
        Dim resstr As String
        SetLastResult(ucOposCtrl.ReadLiveWeightWithTare(weight, tare, 5000))
        resstr = "weight:" + Format(weight, "") + " tare:" + Format(tare, "")
        txtResult.Text = resstr
    End Sub


    ''' <summary>
    ''' Fixed test values: a unit price of 117.11, unit code 2 (shown as kg elsewhere on this form)
    ''' and a fraction of 1 over 10.
    ''' </summary>
    Private Sub SetUnitPriceWithWeightUnit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetUnitPriceWithWeightUnit.Click
        Dim unitPrice As Decimal = 117.11D
        Dim weightUnit As Integer = 2
        Dim weightNumerator As Integer = 1
        Dim weightDenominator As Integer = 10
        SetLastResult(ucOposCtrl.SetUnitPriceWithWeightUnit(unitPrice, weightUnit, weightNumerator, weightDenominator))
    End Sub


    Private Sub zeroValid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zeroValid.Click
        Dim resstr As String
        resstr = "ZeroValid:" + Format(ucOposCtrl.ZeroValid, "")
        txtResult.Text = resstr
        Dim resCode As Integer = ucOposCtrl.ResultCode
        SetLastResult(resCode)
    End Sub

    ''' <summary>
    ''' Passes fixed arguments 8 and True unchanged; the form gives no way to choose other values.
    ''' </summary>
    Private Sub freezeValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles freezeValue.Click
        SetLastResult(ucOposCtrl.FreezeValue(8, True))
    End Sub

    Private Sub GetHealthText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetHealthText.Click
        Dim resstr As String
        resstr = "CheckHealthText:" + Format(ucOposCtrl.CheckHealthText, "")
        txtResult.Text = resstr
    End Sub

    Private Sub setAsyncMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles setAsyncMode.Click
        Dim resstr As String
        ' Toggles by reading the current value and writing its negation, then reads the property
        ' again, so the text shows what the control reports after the write.
        ucOposCtrl.AsyncMode = Not ucOposCtrl.AsyncMode
        resstr = "AsyncMode:" + Format(ucOposCtrl.AsyncMode, "")
        txtResult.Text = resstr
    End Sub

End Class
