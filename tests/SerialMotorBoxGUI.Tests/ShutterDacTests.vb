''' <summary>
''' Checks the shutter and DAC tab after the constructor initializes communication and empties the
''' log. Switches send their state as 1 or 0, and pulse durations go out in tenths. Each of the
''' twelve DACs keeps its number control and scroll bar in step and sends one SetDACOutput call on a
''' zero-based channel.
''' </summary>
Public Class ShutterDacTests
    Inherits FormTest

    Public Sub New()
        InitializeCommunication()
        Sent()
    End Sub

    Private Function Switch(name As String) As WindowsForms.Switch
        Return Find(Of WindowsForms.Switch)(name)
    End Function

    ''' <summary>
    ''' Raises the scroll bar's Scroll event as the bar does when the user moves it.
    ''' </summary>
    Private Shared Sub Scroll(bar As HScrollBar, type As ScrollEventType)
        ' Setting Value does not raise Scroll, so the protected OnScroll is invoked by reflection
        ' with the bar's current value.
        GetType(ScrollBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(bar, {New ScrollEventArgs(type, bar.Value)})
    End Sub

    <Fact>
    Public Sub HighVoltageSwitchSetsThePulseCircuit()
        Switch("ShutterHighVoltageSwitch").Value = False
        Switch("ShutterHighVoltageSwitch").Value = True
        ' Each assignment sends a call, false as 0 and true as 1.
        Assert.Equal({"SetShutterPulseGenerationCircuitry 0 0", "SetShutterPulseGenerationCircuitry 1 0"}, Sent())
    End Sub

    <Fact>
    Public Sub ShutterSwitchesOpenAndCloseTheirShutters()
        For shutter = 1 To 3
            Switch("Shutter" & shutter & "Switch").Value = True
            Switch("Shutter" & shutter & "Switch").Value = False
            Assert.Equal({$"SetShutterState {shutter} 1 0", $"SetShutterState {shutter} 0 0"}, Sent())
        Next
    End Sub

    <Fact>
    Public Sub PulseDurationsAreSentInTenths()
        Dim durations = {1.7D, 0.5D, 25.5D}
        For shutter = 1 To 3
            SetValue("Shutter" & shutter & "PulseDurationControl", durations(shutter - 1))
            Click("Shutter" & shutter & "PulseDurationButton")
        Next
        ' Durations are multiplied by ten: 1.7 gives 17, 0.5 gives 5, 25.5 gives 255.
        Assert.Equal({"SetShutterPulseDuration 1 17 0", "SetShutterPulseDuration 2 5 0", "SetShutterPulseDuration 3 255 0"}, Sent())
    End Sub

    <Fact>
    Public Sub DacValuesAreSentToTheirChannelsAndTheScrollBarsFollow()
        For dac = 1 To 12
            SetValue("DAC" & dac & "Control", 100 * dac)
            ' DAC1 is channel 0; DAC3 set to 300 sends SetDACOutput 2 300 0.
            Assert.Equal({$"SetDACOutput {dac - 1} {100 * dac} 0"}, Sent())
            Assert.Equal(100 * dac, Find(Of HScrollBar)("DAC" & dac & "ScrollBar").Value)
        Next
    End Sub

    <Fact>
    Public Sub TheEndOfAScrollSendsTheBarsValue()
        For dac = 1 To 12
            Dim bar = Find(Of HScrollBar)("DAC" & dac & "ScrollBar")
            bar.Value = 50 * dac
            Scroll(bar, ScrollEventType.ThumbTrack)
            ' A thumb drag sends nothing; only the end of the scroll copies the value to the
            ' number control and sends it.
            Assert.Empty(Sent())
            Scroll(bar, ScrollEventType.EndScroll)
            Assert.Equal(50 * dac, Find(Of NumericUpDown)("DAC" & dac & "Control").Value)
            Assert.Equal({$"SetDACOutput {dac - 1} {50 * dac} 0"}, Sent())
        Next
    End Sub

    <Fact>
    Public Sub ZeroButtonsZeroTheirDacs()
        For dac = 1 To 12
            SetValue("DAC" & dac & "Control", 4095)
            ' Clears the call sent by setting 4095 so that only the zero button's call is checked.
            Sent()
            Click("DAC" & dac & "ZeroButton")
            Assert.Equal({$"SetDACOutput {dac - 1} 0 0"}, Sent())
            Assert.Equal(0, Find(Of HScrollBar)("DAC" & dac & "ScrollBar").Value)
        Next
    End Sub

    <Fact>
    Public Sub TriStateSwitchTriStatesOrEnablesTheDacsAndShowsIt()
        Switch("DACTriStateSwitch").Value = True
        Assert.Equal("On", Switch("DACTriStateSwitch").Caption)
        Switch("DACTriStateSwitch").Value = False
        Assert.Equal("Off", Switch("DACTriStateSwitch").Caption)
        ' On sends TriStateDACs and Off sends EnableDACs.
        Assert.Equal({"TriStateDACs 0", "EnableDACs 0"}, Sent())
    End Sub

End Class
