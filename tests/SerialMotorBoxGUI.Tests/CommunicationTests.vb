''' <summary>
''' Checks how communication with the box starts: the port settings go out in one InitMotorBox call,
''' the box panels are enabled and the initialize button is disabled. The box index is read afresh
''' for each later call. Before initializing, no control sends anything or updates its linked
''' display.
''' </summary>
Public Class CommunicationTests
    Inherits FormTest

    <Fact>
    Public Sub InitializingSendsThePortSettingsAndEnablesThePanels()
        SetValue("SerialPortControl", 3)
        SetValue("BaudRateControl", 9600)
        SetValue("DataBitsControl", 7)
        SetValue("StopBitsControl", 2)
        SetValue("ParityControl", 1)
        InitializeCommunication()
        ' Arguments follow the controls: port, baud rate, data bits, stop bits, parity, then the
        ' box index, still 0.
        Assert.Equal({"InitMotorBox 3 9600 7 2 1 0"}, Sent())
        Assert.True(Find(Of Panel)("MotorPanel").Enabled)
        Assert.True(Find(Of Panel)("ShutterDACPanel").Enabled)
        Assert.True(Find(Of Panel)("DigitalIOSwitchPanel").Enabled)
        Assert.False(Find(Of Button)("InitializeCommunicationButton").Enabled)
    End Sub

    <Fact>
    Public Sub BoxIndexGoesToEveryLaterCall()
        SetValue("BoxIndex", 2)
        InitializeCommunication()
        Click("MotorXSpeedButton")
        SetValue("BoxIndex", 4)
        Click("MotorXSpeedButton")
        ' Untouched port settings give 1 19200 8 1 0, and each speed call ends with the index
        ' current when clicked, 2 then 4.
        Assert.Equal({"InitMotorBox 1 19200 8 1 0 2", "SetMotorSpeed -1 0 2000 2", "SetMotorSpeed -1 0 2000 4"}, Sent())
    End Sub

    <Fact>
    Public Sub NothingReachesTheBoxBeforeInitializing()
        Click("MotorXMoveAbsoluteButton")
        Click("AllMotorsHomeButton")
        Find(Of ComboBox)("MotorGroupControl").SelectedIndex = 2
        Find(Of WindowsForms.Switch)("Shutter1Switch").Value = True
        Find(Of WindowsForms.Switch)("DACTriStateSwitch").Value = True
        SetValue("DAC1Control", 100)
        Click("Shutter1PulseDurationButton")
        Find(Of CheckBox)("DigitalOutput0Control").Checked = True
        Click("ReadDigitalInputsButton")
        Assert.Empty(Sent())
        Assert.Equal("Off", Find(Of WindowsForms.Switch)("DACTriStateSwitch").Caption)
        Assert.Equal(0, Find(Of HScrollBar)("DAC1ScrollBar").Value)
    End Sub

End Class
