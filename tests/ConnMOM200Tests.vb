Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real window, as a user would, with its buttons and boxes. Port 1 is the line to the
''' meter stand-in (stubs/meter.sh), which serves stubs/meter-data.txt: 3 ohm values, 2 ohm curves
''' and version 23.
''' </summary>
Public Class ConnMOM200Tests
    Implements IDisposable

    ''' <summary>
    ''' The box text expected when a query button is clicked while the port is closed. It is
    ''' compared byte for byte, including the leading period.
    ''' </summary>
    Const OpenThePort As String = ".لطفا پورت را باز کنید"

    ''' <summary>
    ''' xUnit builds a new class instance for each test, so every test gets a fresh window. The
    ''' assembly attribute stops tests running in parallel, so only one window holds the serial line
    ''' at a time.
    ''' </summary>
    ReadOnly Form As New ConnMOM200

    Public Sub New()
        ' The window must be shown for Visible to report true and for PerformClick to raise Click.
        Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing through the button frees the serial line for the next test. It is skipped when a
        ' test has already closed and disposed the window.
        If Not Form.IsDisposed Then Click("BTNClose")
        Form.Dispose()
    End Sub

    Function Find(Of T As Control)(name As String) As T
        ' The search covers nested containers and takes the first match. An unknown name throws,
        ' which fails the test.
        Return CType(Form.Controls.Find(name, True)(0), T)
    End Function

    Sub Click(button As String)
        ' PerformClick runs the Click handler synchronously, so a modal box blocks here until
        ' something closes it.
        Find(Of Button)(button).PerformClick()
    End Sub

    ''' <summary>Clicks the button and returns the caption and message of the box it shows, closed by a timer.</summary>
    Function ClickForBox(button As String) As String()
        Dim box As String() = Nothing
        ' This Windows Forms timer ticks on the UI thread inside the modal box's message loop.
        ' That lets it read and close the box while Click is still blocked.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each shown As Form In Application.OpenForms
                    ' Any open form other than the window under test is taken as the box. The
                    ' first one found wins.
                    If shown IsNot Form Then
                        ' Mono's message box form keeps its message in this private field.
                        Dim message = shown.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        box = {shown.Text, CStr(message.GetValue(shown))}
                        ' Stopping before Close keeps a later tick from grabbing another form.
                        timer.Stop()
                        shown.Close()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Click(button)
        timer.Dispose()
        ' Nothing when the button showed no box within the click.
        Return box
    End Function

    Sub OpenPort()
        Click("BTNOpen")
        ' A visible LBLOpen1 is the window's sign that the port opened.
        Assert.True(Find(Of Label)("LBLOpen1").Visible)
    End Sub

    ''' <summary>Asks for records Values or Curve first to last; returns the box's caption and message.</summary>
    Function AskForRecords(kind As String, first As Integer, last As Integer) As String()
        OpenPort()
        ' The kind is the control-name suffix, "Value" or "Curve". The Integer bounds are
        ' converted to their decimal text.
        Find(Of TextBox)("TXTStartRec" & kind).Text = first
        Find(Of TextBox)("TXTEndRec" & kind).Text = last
        Return ClickForBox("BTNData" & kind)
    End Function

    ''' <summary>Reads the records into the file that the box names, and returns its lines.</summary>
    Function ReadRecords(kind As String, first As Integer, last As Integer) As String()
        ' The saved file's path is the second piece of the message when it is split on carriage
        ' returns.
        Dim path = AskForRecords(kind, first, last)(1).Split(vbCr)(1)
        Try
            Return File.ReadAllLines(path)
        Finally
            ' The file is deleted even when reading throws, so no output is left between runs.
            File.Delete(path)
        End Try
    End Function

    <Fact>
    Public Sub LoadOffersPortsOneTo256AndBothBaudRates()
        Dim ports = Find(Of ComboBox)("CmBoxPort"), bauds = Find(Of ComboBox)("cmBoxBaudrate")
        ' Ports are listed as the integers 1 to 256, so index 255 selects port 256.
        Assert.Equal(Enumerable.Range(1, 256).Cast(Of Object), ports.Items.Cast(Of Object))
        Assert.Equal("1", ports.Text)
        Assert.Equal({"19200", "38400"}, bauds.Items.Cast(Of String))
        Assert.Equal("38400", bauds.Text)
    End Sub

    <Fact>
    Public Sub OpeningAMissingPortShowsItCannotBeOpened()
        ' Port 256, the last entry, is assumed to be absent so that opening it fails.
        Find(Of ComboBox)("CmBoxPort").SelectedIndex = 255
        Click("BTNOpen")
        Assert.True(Find(Of Label)("LBLOpen2").Visible)
        Assert.False(Find(Of Label)("LBLOpen1").Visible)
    End Sub

    <Fact>
    Public Sub OpeningThenClosingThePortShowsEach()
        OpenPort()
        Assert.False(Find(Of Label)("LBLOpen2").Visible)
        Click("BTNClose")
        Assert.True(Find(Of Label)("LBLClose").Visible)
        Assert.False(Find(Of Label)("LBLOpen1").Visible)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowEndsWithoutCrashing()
        Form.Close()
        ' DoEvents lets the pending close finish, which disposes a non-modal shown form.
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

    <Theory>
    <InlineData("BTNNumValue", "TXTNumValue", "3")>
    <InlineData("BTNNumCurve", "TXTNumCurve", "2")>
    <InlineData("BTNVer", "TXTVer", "23")>
    Public Sub CountsAndVersionComeFromTheMeter(button As String, box As String, expected As String)
        OpenPort()
        Click(button)
        Assert.Equal(expected, Find(Of TextBox)(box).Text)
    End Sub

    <Fact>
    Public Sub ReadingValuesWritesTheirRecords()
        ' Site text is padded to 20 characters: "Substation North" is 16 characters plus 4 spaces.
        ' Each record ends with the plus-sign separator line.
        Assert.Equal({
            "TO_Name= A", "Time= 9:15:42", "Date= 26/5/12", "curr_set= 12.5A", "volt_mean= 123.4mV",
            "curr_mean= 12.4A", "ohm= 987u", "run_time= 12s", "site= Substation North    ", "SN= SN00000001",
            "Row=1", "++++++++++++++++++++++++++",
            "TO_Name= B", "Time= 10:20:5", "Date= 26/5/12", "curr_set= 200A", "volt_mean= 356mV",
            "curr_mean= 199.8A", "ohm= 12.05m", "run_time= 26s", "site= Substation South    ", "SN= SN00000001",
            "Row=2", "++++++++++++++++++++++++++"}, ReadRecords("Value", 1, 2))
    End Sub

    <Fact>
    Public Sub ReadingCurvesWritesTheirRecordsAndSamples()
        ' After "SampleCurves= " comes one line per sample: four for the first curve and three for
        ' the second.
        Assert.Equal({
            "TO_Name= A", "Time= 11:0:30", "Date= 26/5/13", "SampleDuration= 1s", "curr_set= 100A",
            "volt_mean= 81.2mV", "curr_mean= 99.9A", "ohm= 813u", "run_time= 10s", "site= Feeder 4            ",
            "SN= SN00000001", "Row=1", "SampleCurves= ", "810", "812", "813", "811", "++++++++++++++++++++++++++",
            "TO_Name= B", "Time= 11:30:10", "Date= 26/5/13", "SampleDuration= 2s", "curr_set= 50A",
            "volt_mean= 1530mV", "curr_mean= 50.1A", "ohm= 12.05m", "run_time= 6s", "site= Feeder 7            ",
            "SN= SN00000001", "Row=2", "SampleCurves= ", "12.05", "0.07", "12.30", "++++++++++++++++++++++++++"},
            ReadRecords("Curve", 1, 2))
    End Sub

    <Theory>
    <InlineData(1, 4, ".شماره رکورد  پایان اشکال دارد")>
    <InlineData(2, 1, ".شماره رکورد شروع یا پایان اشکال دارد")>
    Public Sub ABadRangeIsRefused(first As Integer, last As Integer, message As String)
        ' Range 1 to 4 passes the three stored values and gets the end-record message. Range 2 to
        ' 1 puts first after last and gets the start-or-end message.
        Assert.Equal({"MOM200+", message}, AskForRecords("Value", first, last))
    End Sub
End Class
