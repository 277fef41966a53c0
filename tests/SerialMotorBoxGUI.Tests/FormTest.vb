''' <summary>
''' Each test gets a new Form1, shown as Sub Main shows it, and a new log file for the box stand-in,
''' which appends one line for every call that reaches the box.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Form As Form1
    Private ReadOnly m_LogPath As String = IO.Path.GetTempFileName()

    Protected Sub New()
        Environment.SetEnvironmentVariable("SERIALMOTORBOX_LOG", m_LogPath)
        Form = New Form1()
        Form.Show()
        Application.DoEvents()
    End Sub

    Protected Function Find(Of T As Control)(name As String) As T
        Return DirectCast(Form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Brings the button's tab to the front, as a user would before clicking it, and clicks it.
    ''' </summary>
    Protected Sub Click(name As String)
        Dim button = Find(Of Button)(name)
        Dim page As Control = button
        While Not TypeOf page Is TabPage
            page = page.Parent
        End While
        DirectCast(page.Parent, TabControl).SelectedTab = DirectCast(page, TabPage)
        Application.DoEvents()
        button.PerformClick()
    End Sub

    Protected Sub SetValue(name As String, value As Decimal)
        Find(Of NumericUpDown)(name).Value = value
    End Sub

    Protected Function LabelText(name As String) As String
        Return Find(Of Label)(name).Text
    End Function

    Protected Sub InitializeCommunication()
        Click("InitializeCommunicationButton")
    End Sub

    ''' <summary>
    ''' The calls that reached the box since the last look, one per line.
    ''' </summary>
    Protected Function Sent() As String()
        Dim lines = IO.File.ReadAllLines(m_LogPath)
        IO.File.WriteAllText(m_LogPath, "")
        Return lines
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        IO.File.Delete(m_LogPath)
    End Sub

End Class
