''' <summary>
''' Checks the form as it first appears: the Communications tab is in front, the box panels are
''' disabled until initializing, the default motor group is selected and nothing has been sent.
''' </summary>
Public Class StartTests
    Inherits FormTest

    <Fact>
    Public Sub OpensOnCommunicationsWithTheBoxPanelsDisabled()
        Assert.Equal("Communications", Find(Of TabControl)("TabControl1").SelectedTab.Text)
        Assert.False(Find(Of Panel)("MotorPanel").Enabled)
        Assert.False(Find(Of Panel)("ShutterDACPanel").Enabled)
        Assert.False(Find(Of Panel)("DigitalIOSwitchPanel").Enabled)
        Assert.True(Find(Of Button)("InitializeCommunicationButton").Enabled)
        Assert.Equal("Primary Motor Group (Default)", Find(Of ComboBox)("MotorGroupControl").Text)
        Assert.Empty(Sent())
    End Sub

    <Fact>
    Public Sub MoveModeSwitchSetsItsLabel()
        Dim modeSwitch = Find(Of WindowsForms.Switch)("MotorMoveModeSwitch")
        modeSwitch.Value = True
        ' Only the label changes here, since these tests never initialize communication.
        Assert.Equal("Return control immediately after starting motor movement.", LabelText("MotorMoveModeLabel"))
        modeSwitch.Value = False
        Assert.Equal("Return control after completing motor movement.", LabelText("MotorMoveModeLabel"))
    End Sub

End Class
