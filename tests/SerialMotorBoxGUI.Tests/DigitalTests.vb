''' <summary>
''' Checks the digital I/O tab after the constructor initializes communication and empties the log.
''' The number placed in an environment variable before each read click must show bit for bit on the
''' indicators. Output check boxes must send one mask of all checked outputs.
''' </summary>
Public Class DigitalTests
    Inherits FormTest

    Public Sub New()
        InitializeCommunication()
        Sent()
    End Sub

    <Fact>
    Public Sub EachDigitalInputBitLightsItsLed()
        For bit = 0 To 7
            ' 1 << bit sets a single bit; bit 3 gives 8, so only LED 3 may be lit.
            Environment.SetEnvironmentVariable("SERIALMOTORBOX_DIGITAL_INPUTS", (1 << bit).ToString())
            Click("ReadDigitalInputsButton")
            For led = 0 To 7
                Assert.Equal(led = bit, Find(Of WindowsForms.Led)("DigitalInputLed" & led).Value)
            Next
        Next
        Environment.SetEnvironmentVariable("SERIALMOTORBOX_DIGITAL_INPUTS", Nothing)
        Assert.Equal(Enumerable.Repeat("ReadDigitalInputs 0", 8), Sent())
    End Sub

    <Fact>
    Public Sub KnobBoxSwitchesShowOnForAClearBitInReverseOrder()
        For bit = 0 To 7
            ' Every bit is set except one; bit 0 gives 254, and only knob switch 7 must be on.
            Environment.SetEnvironmentVariable("SERIALMOTORBOX_KNOB_SWITCHES", (255 - (1 << bit)).ToString())
            Click("ReadKnobBoxSwitchesButton")
            For knob = 0 To 7
                Assert.Equal(knob = 7 - bit, Find(Of WindowsForms.Switch)("KnobBoxSwitch" & knob).Value)
            Next
        Next
        Environment.SetEnvironmentVariable("SERIALMOTORBOX_KNOB_SWITCHES", Nothing)
        Assert.Equal(Enumerable.Repeat("ReadKnobBoxSwitches 0", 8), Sent())
    End Sub

    <Fact>
    Public Sub EachOutputLightsItsLedAndSendsTheWholeMask()
        For output = 0 To 7
            Find(Of CheckBox)("DigitalOutput" & output & "Control").Checked = True
            Assert.True(Find(Of WindowsForms.Led)("DigitalOutputLed" & output).Value)
            ' (2 << output) - 1 covers outputs 0 through output; output 2 gives 7.
            Assert.Equal({$"SetDigitalOutputs {(2 << output) - 1} 0"}, Sent())
        Next
        Find(Of CheckBox)("DigitalOutput0Control").Checked = False
        Assert.False(Find(Of WindowsForms.Led)("DigitalOutputLed0").Value)
        Assert.Equal({"SetDigitalOutputs 254 0"}, Sent())
    End Sub

End Class
