' The program's own window, run on the coredll stand-in in stubs/ (built next to GBattery.exe).
' Tests share the battery's state file and \Windows, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class GBatTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own temporary state file, because a fresh class instance is built per
    ''' test and its path is put into COREDLL_BATTERY before any window is made.
    ''' </summary>
    Private ReadOnly StateFile As String = Path.GetTempFileName()
    ''' <summary>
    ''' Colour of a lit bar; unlit bars use Grey.
    ''' </summary>
    Private ReadOnly Orange As Drawing.Color = Drawing.Color.FromArgb(244, 125, 53)
    Private ReadOnly Grey As Drawing.Color = Drawing.Color.FromArgb(214, 211, 231)

    Public Sub New()
        Environment.SetEnvironmentVariable("COREDLL_BATTERY", StateFile)
        SetBattery(45)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' File.Delete does not throw on a missing file, so this also works after
        ' FailedReadKeepsTheLastGoodValues has already removed it.
        File.Delete(StateFile)
    End Sub

    Private Sub SetBattery(ByVal percent As Integer)
        ' With 9000 s of life left and 36000 s full life, the window is expected to show 2 and 10,
        ' since 9000/3600 = 2.5 and 36000/3600 = 10.
        File.WriteAllText(StateFile, "BatteryLifePercent=" & percent & vbLf & "BatteryLifeTime=9000" & vbLf &
                          "BatteryFullLifeTime=36000" & vbLf & "BackupBatteryLifePercent=80" & vbLf)
    End Sub

    ' The window as the program's Main makes and shows it.
    Private Function Started() As GBat
        Dim form As New GBat()
        form.Show()
        ' Pumps the message queue so the shown window's pending startup messages are handled
        ' before a test reads it.
        Application.DoEvents()
        Return form
    End Function

    Private Sub Raise(ByVal target As Control, ByVal handler As String, ByVal args As EventArgs)
        ' Calls a protected On* method through reflection, so the form's handlers run without real
        ' keyboard or mouse input, and an override is reached through virtual dispatch.
        GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {args})
    End Sub

    Private Sub AssertBars(ByVal form As GBat, ByVal lit As Integer)
        For i = 1 To 10
            Dim bar = form.Controls("Panel" & i)
            ' The check uses ToArgb because Color equality also compares names and known-colour
            ' state, not just the channel values.
            Assert.Equal(If(i <= lit, Orange, Grey).ToArgb(), bar.BackColor.ToArgb())
        Next
    End Sub

    ' What SetBattery(45) shows: 9000 s and 36000 s in whole hours, the backup's percent.
    Private Sub AssertShowsTheSampleState(ByVal form As GBat)
        Assert.Equal("45%", form.Label_main.Text)
        ' For 45% the test expects four of the ten bars lit, and for 92% it expects nine.
        AssertBars(form, 4)
        Assert.Equal("2", form.Label_main_voltage.Text)
        Assert.Equal("10", form.Label_main_consumed.Text)
        Assert.Equal("80%", form.Label_backup.Text)
    End Sub

    <Fact>
    Public Sub StartShowsTheWindowWithItsResources()
        Using form = Started()
            Assert.Equal("Battery Status", form.Header_Label.Text)
            Assert.Equal(New Drawing.Size(640, 480), form.ClientSize)
            Assert.Equal(New Drawing.Size(62, 40), form.BTN_EXIT.Image.Size)
            Assert.NotNull(form.Icon)
            Assert.True(form.MyTimer.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub EscapeStopsTheTimerAndCloses()
        ' There is no Using block, because the form is expected to dispose of itself.
        Dim form = Started()
        Raise(form, "OnKeyUp", New KeyEventArgs(Keys.Escape))
        Assert.False(form.MyTimer.Enabled)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub ExitButtonStopsTheTimerAndCloses()
        Dim form = Started()
        Raise(form.BTN_EXIT, "OnClick", EventArgs.Empty)
        Assert.False(form.MyTimer.Enabled)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub GoodReadShowsPercentBarsAndHiddenValues()
        Using form = Started()
            AssertShowsTheSampleState(form)
            ' On mains power the device gives the unsigned "unknown" life time, 0xFFFFFFFF s.
            File.WriteAllText(StateFile, "BatteryLifePercent=100" & vbLf & "BatteryLifeTime=4294967295" & vbLf)
            form.Battery_CheckStatus()
            Assert.Equal("100%", form.Label_main.Text)
            ' 4294967295 / 3600 = 1193046.47, which is shown as 1193046 whole hours.
            Assert.Equal("1193046", form.Label_main_voltage.Text)
        End Using
    End Sub

    <Fact>
    Public Sub FailedReadKeepsTheLastGoodValues()
        Using form = Started()
            ' With the file gone the read fails, and both steps are then called so the test can
            ' check that the UI still shows the earlier values.
            File.Delete(StateFile)
            form.Battery_CheckStatus()
            form.Battery_UpdateUI()
            AssertShowsTheSampleState(form)
        End Using
    End Sub

    <Fact>
    Public Sub TimerRefreshesFromAChangedState()
        Using form = Started()
            SetBattery(92)
            Dim deadline = DateTime.Now.AddSeconds(8)
            ' The timer ticks only while messages are pumped, so this loop keeps pumping for up to
            ' eight seconds until the new percent appears.
            While form.Label_main.Text <> "92%" AndAlso DateTime.Now < deadline
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            End While
            Assert.Equal("92%", form.Label_main.Text)
            AssertBars(form, 9)
        End Using
    End Sub

    <Fact>
    Public Sub FirstRunCopiesTheExeAndMakesTheShortcut()
        File.Delete("/Windows/GBattery.exe")
        File.Delete("/Windows/Desktop/Battery Status.lnk")
        ' Call is needed because a VB statement cannot start with New, and the form is never shown
        ' here.
        Call New GBat().CheckFilePath()
        Assert.Equal(File.ReadAllBytes(GetType(GBat).Assembly.Location), File.ReadAllBytes("/Windows/GBattery.exe"))
        ' The shortcut has to point at the copied exe by its backslash path.
        Assert.Contains("\Windows\GBattery.exe", File.ReadAllText("/Windows/Desktop/Battery Status.lnk"))
    End Sub

    <Fact>
    Public Sub AnExistingCopyIsLeftAsItIs()
        Directory.CreateDirectory("/Windows")
        File.WriteAllText("/Windows/GBattery.exe", "older copy")
        Try
            Call New GBat().CheckFilePath()
            Assert.Equal("older copy", File.ReadAllText("/Windows/GBattery.exe"))
        Finally
            ' The Finally block removes the planted copy even when the assertion fails, so later
            ' tests start without it.
            File.Delete("/Windows/GBattery.exe")
        End Try
    End Sub
End Class
