Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Drives the real window, as a user would, with its buttons and boxes.</summary>
Public Class ConnMOM200Tests
    Implements IDisposable

    Const OpenThePort As String = ".لطفا پورت را باز کنید"

    ReadOnly Form As New ConnMOM200

    Public Sub New()
        Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Form.IsDisposed Then Click("BTNClose")
        Form.Dispose()
    End Sub

    Function Find(Of T As Control)(name As String) As T
        Return CType(Form.Controls.Find(name, True)(0), T)
    End Function

    Sub Click(button As String)
        Find(Of Button)(button).PerformClick()
    End Sub

    ''' <summary>Clicks the button and returns the caption and message of the box it shows, closed by a timer.</summary>
    Function ClickForBox(button As String) As String()
        Dim box As String() = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each shown As Form In Application.OpenForms
                    If shown IsNot Form Then
                        ' Mono's message box form keeps its message in this private field.
                        Dim message = shown.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        box = {shown.Text, CStr(message.GetValue(shown))}
                        timer.Stop()
                        shown.Close()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Click(button)
        timer.Dispose()
        Return box
    End Function

    <Fact>
    Public Sub LoadOffersPortsOneTo256AndBothBaudRates()
        Dim ports = Find(Of ComboBox)("CmBoxPort"), bauds = Find(Of ComboBox)("cmBoxBaudrate")
        Assert.Equal(Enumerable.Range(1, 256).Cast(Of Object), ports.Items.Cast(Of Object))
        Assert.Equal("1", ports.Text)
        Assert.Equal({"19200", "38400"}, bauds.Items.Cast(Of String))
        Assert.Equal("38400", bauds.Text)
    End Sub

    <Fact>
    Public Sub OpeningAMissingPortShowsItCannotBeOpened()
        Find(Of ComboBox)("CmBoxPort").SelectedIndex = 255
        Click("BTNOpen")
        Assert.True(Find(Of Label)("LBLOpen2").Visible)
        Assert.False(Find(Of Label)("LBLOpen1").Visible)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowEndsWithoutCrashing()
        Form.Close()
        Application.DoEvents()
        Assert.True(Form.IsDisposed)
    End Sub

    <Theory>
    <InlineData("BTNNumValue")>
    <InlineData("BTNNumCurve")>
    <InlineData("BTNVer")>
    Public Sub AskingWithThePortClosedAsksToOpenIt(button As String)
        Assert.Equal({"MOM200+", OpenThePort}, ClickForBox(button))
    End Sub
End Class
