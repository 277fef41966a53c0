' Starts the application on the default Form1 instance, sets shutter arrays and axis indices
' before the controls are built, and releases designer components on dispose.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

  <System.STAThread()> _
  Public Shared Sub Main()
    System.Windows.Forms.Application.Run(My.Forms.Form1)
  End Sub

    Public Sub New()
        m_DisableDACControls = False
        m_CommInitialized = False
        ' An upper bound of 2 gives three elements, indices 0 through 2.
        m_ShutterState = New Boolean(2) {}
        m_ShutterPulseDuration = New Byte(2) {}
        XMotor = 0
        YMotor = 1
        ZMotor = 2
        m_iBoxIndex = 0
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
