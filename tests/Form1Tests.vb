''' <summary>
''' Drives Form1 by clicking its buttons as a user would and checks the serial text box. The
''' constructor sets the environment the driver reads and shows the form. Tests click Configure,
''' Open Interface, Start Scan and Read Serial in order, or skip or undo a step and expect an empty
''' box.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Const SerialOfNode2 As String = "305419896"

    Private ReadOnly Window As New Form1

    Public Sub New()
        ' Read by the driver stand-in's LoadDriver, which Configure and Open Interface call.
        Environment.SetEnvironmentVariable("INC_DNET_ACCESS_POINT", "456")
        Environment.SetEnvironmentVariable("INC_DNET_NODES", "2=" & SerialOfNode2 & " 5=11259375")
        ' PerformClick acts only on a visible, enabled button, so the form is shown before any
        ' test clicks.
        Window.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Window.Dispose()
    End Sub

    Private Sub Click(ParamArray ButtonNames As String())
        For Each Name As String In ButtonNames
            ' A name missing from the form's controls yields Nothing here, and the click then
            ' throws.
            CType(Window.Controls(Name), Button).PerformClick()
        Next
    End Sub

    Private ReadOnly Property SerialBox As TextBox
        Get
            Return CType(Window.Controls("TextBoxSerial"), TextBox)
        End Get
    End Property

    ' The second serial's most significant byte is 128 or higher.
    <Theory>
    <InlineData(SerialOfNode2)>
    <InlineData("4023233417")>
    Public Sub ReadSerialShowsNode2SerialNumber(Serial As String)
        ' Overrides the constructor's node list before Configure reads it.
        Environment.SetEnvironmentVariable("INC_DNET_NODES", "2=" & Serial & " 5=11259375")
        Click("ButtonConfigure", "ButtonOpenInterface", "ButtonStartScan", "ButtonReadSerial")
        Assert.Equal(Serial, SerialBox.Text)
    End Sub

    <Theory>
    <InlineData("ButtonStopScan")>
    <InlineData("ButtonCloseInterface")>
    Public Sub ReadSerialHasNoEffectAfter(ButtonName As String)
        Click("ButtonConfigure", "ButtonOpenInterface", "ButtonStartScan", "ButtonReadSerial")
        ' Cleared so that any text afterwards can only come from the second read.
        SerialBox.Text = ""
        Click(ButtonName, "ButtonReadSerial")
        Assert.Equal("", SerialBox.Text)
    End Sub

    <Fact>
    Public Sub OpenInterfaceWithoutConfigureFails()
        Click("ButtonOpenInterface", "ButtonStartScan", "ButtonReadSerial")
        Assert.Equal("", SerialBox.Text)
    End Sub

    <Fact>
    Public Sub ReadSerialBeforeStartScanLeavesBoxEmpty()
        Click("ButtonConfigure", "ButtonOpenInterface", "ButtonReadSerial")
        Assert.Equal("", SerialBox.Text)
    End Sub

End Class
