Imports System.IO
Imports System.Net
Imports System.Reflection
Imports ZENLARA.My

''' <summary>The DX cluster panel against the cluster stand-in, DX alarms and their rules.</summary>
<Collection("UI")>
Public Class DXClusterTests
    Implements IClassFixture(Of ClusterStandIn), IClassFixture(Of RadioStandIn), IDisposable

    ''' <summary>
    ''' Three spot lines in cluster format. Later tests expect them to map to 20m CW Canary Islands,
    ''' 40m DIGI Japan and 15m SSB Australia.
    ''' </summary>
    Private Const Spot20m = "DX de DL1ABC:     14025.0  EA8XYZ       CQ up 2                        1234Z"
    Private Const Spot40m = "DX de W1AW:        7074.0  JA1ABC       FT8 -12 dB                     1236Z"
    Private Const Spot15m = "DX de G4XYZ:      21295.0  VK2DEF       59 in UK                       1240Z"
    ''' <summary>
    ''' Suffixes of boolean settings; "myDX" is put in front of each. The same list serves the
    ''' constructor, which sets them True, and the Settings test, which sets them False.
    ''' </summary>
    Private Shared ReadOnly FilterBoxes As String() = {"160m", "80m", "60m", "40m", "30m", "20m", "17m", "15m", "12m", "10m", "6m", "4m", "2m", "70cm", "LF", "CW", "SSB", "DIGI"}
    Private ReadOnly node As ClusterStandIn
    Private ReadOnly radio As RadioStandIn
    ''' <summary>
    ''' One listener per test instance. Dispose closes it only if ReceivePush has started it.
    ''' </summary>
    Private ReadOnly push As New HttpListener()
    ' A call of its own for each test, so the stand-in's lines of one test are not taken for another's.
    Private Shared count As Integer
    ''' <summary>
    ''' Interlocked.Increment returns the new count, so the first instance gets DL1DX and the next
    ''' DL2DX, even when instances are built on different threads.
    ''' </summary>
    Private ReadOnly myCall As String = $"DL{Threading.Interlocked.Increment(count)}DX"

    ''' <summary>Only AR is switched on, at the stand-in; the panel is shown and every filter is open.</summary>
    Public Sub New(node As ClusterStandIn, radio As RadioStandIn)
        Me.node = node
        Me.radio = radio
        MySettings.Default.MyCall = myCall
        ' Each cluster's setting name is built from its key, so of the five only myDXClusterAR
        ' ends up True.
        For Each cluster In {"VE7CC", "DXSpider", "EA7JXH", "AR", "HamServe"}
            MySettings.Default("myDXCluster" & cluster) = (cluster = "AR")
        Next
        ' AR is pointed at the ClusterStandIn's loopback port, so the window's AR connection logs
        ' in there.
        Form1.DXClusterAddresses("AR") = ("127.0.0.1", node.Port)
        ' With fallback off, a failing cluster does not hand over to another. The fallback test
        ' switches it on itself.
        MySettings.Default.myDXClusterAutoFallback = False
        MySettings.Default.myDXClusterVisible = True
        For Each box In FilterBoxes
            MySettings.Default("myDX" & box) = True
        Next
        MySettings.Default.myDXShowUTC = True
        MySettings.Default.myDXShowFlags = True
        ' Alarms start off, and only the alarm test switches them on.
        MySettings.Default.myDXAlarmEnabled = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
        MySettings.Default.myDXClusterVisible = False
        MySettings.Default.myCatEnabled = False
        ' IsListening is checked because most tests never call ReceivePush.
        If push.IsListening Then push.Close()
    End Sub

    Private Function StartLoggedIn() As Form1
        Dim main = Ui.StartMainWindow()
        ' Printed removes the login line it matches, so a later wait for the same login needs a
        ' new one.
        Assert.True(node.Printed("login: " & myCall))
        ' The pause after login gives the connection time to settle before the test sends spots.
        Ui.Pump(300)
        Return main
    End Function

    ''' <summary>Listens on loopback as the push target; gives the first push's title and body.</summary>
    Private Function ReceivePush() As Task(Of String)
        ' The listener takes an unused loopback port. The target path /zenlara lies under the
        ' registered prefix, so requests to it reach this listener.
        Dim port = ClusterStandIn.FreePort()
        push.Prefixes.Add($"http://127.0.0.1:{port}/")
        push.Start()
        MySettings.Default.myPushTarget = $"http://127.0.0.1:{port}/zenlara"
        Return Task.Run(Function()
                            ' GetContext blocks the task until the first request arrives. Only
                            ' that one request is read.
                            Dim context = push.GetContext()
                            Dim body = New StreamReader(context.Request.InputStream).ReadToEnd()
                            ' Closing the response answers the sender so its request completes.
                            context.Response.Close()
                            ' Title header and body are joined with a line feed; the asserts check
                            ' the joined text from its start.
                            Return context.Request.Headers("Title") & vbLf & body
                        End Function)
    End Function

    <Fact>
    Public Sub ConnectsTheClustersSwitchedOnCountsEachAndFollowsSettings()
        MySettings.Default.myDXClusterDXSpider = True
        ' DXSpider is switched on but aimed at a port nobody listens on, so its single attempt
        ' fails while AR connects.
        Form1.DXClusterAddresses("DXSpider") = ("127.0.0.1", ClusterStandIn.FreePort())
        Dim main = Ui.StartMainWindow()
        Dim ar = main.DXClusters.Clusters("AR"), spider = main.DXClusters.Clusters("DXSpider")
        Assert.True(Ui.WaitFor(Function() ar.Connected AndAlso spider.FailedConnections = 1))
        Assert.True(node.Printed("login: " & myCall))
        ' VE7CC stays switched off, so no attempt at all is expected.
        Assert.Equal(0, main.DXClusters.Clusters("VE7CC").ConnectionAttempts)

        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        ' Expected colours: green for the connected AR, and red both for the failed DXSpider and
        ' for the switched-off VE7CC.
        Assert.Equal({Color.Green, Color.Red, Color.Red}, {settings.lblARState.ForeColor, settings.lblDXSpiderState.ForeColor, settings.lblVE7CCState.ForeColor})
        settings.cbAR.Checked = False
        Assert.False(ar.Connected)
        Assert.Equal(Color.Red, settings.lblARState.ForeColor)
        ' Unchecking cbAR is expected to drop the connection at once, and the node logs the
        ' disconnect under this test's call.
        Assert.True(node.Printed($"[{myCall}] disconnected"))
        settings.cbAR.Checked = True
        Assert.True(Ui.WaitFor(Function() ar.Connected))
        Assert.Equal(Color.Green, settings.lblARState.ForeColor)
        ' After off and on, AR counts two attempts and two successes and no failure.
        Assert.Equal({2, 2, 0}, {ar.ConnectionAttempts, ar.SuccessfulConnections, ar.FailedConnections})
        Assert.True(Ui.WaitFor(Function() main.lblDXStatus.Text.StartsWith("AR: ")))
    End Sub

    <Fact>
    Public Sub AFailingClusterHandsOverToTheNextOneSwitchedOn()
        MySettings.Default.myDXClusterAR = False
        MySettings.Default.myDXClusterDXSpider = True
        MySettings.Default.myDXClusterEA7JXH = True
        Form1.DXClusterAddresses("DXSpider") = ("127.0.0.1", ClusterStandIn.FreePort())
        ' Both clusters point to free ports and fallback is off, so each fails exactly once and
        ' nothing hands over.
        Form1.DXClusterAddresses("EA7JXH") = ("127.0.0.1", ClusterStandIn.FreePort())
        Dim main = Ui.StartMainWindow()
        Dim spider = main.DXClusters.Clusters("DXSpider")
        Assert.True(Ui.WaitFor(Function() spider.FailedConnections = 1 AndAlso main.DXClusters.Clusters("EA7JXH").FailedConnections = 1))

        ' DXSpider is now aimed at the node and fallback is on. Re-enabling EA7JXH makes it fail a
        ' second time, and the test expects DXSpider to take over.
        Form1.DXClusterAddresses("DXSpider") = ("127.0.0.1", node.Port)
        MySettings.Default.myDXClusterAutoFallback = True
        main.SetDXClusterEnabled("EA7JXH", True)
        Assert.True(Ui.WaitFor(Function() spider.Connected))
        Assert.Equal(2, main.DXClusters.Clusters("EA7JXH").FailedConnections)
    End Sub

    <Fact>
    Public Sub SpotsFillTheGridThroughTheSettingsFilters()
        Dim main = StartLoggedIn()
        For Each spot In {Spot20m, Spot40m, Spot15m}
            node.Send(spot)
        Next
        ' All three spots pass because the constructor opened every filter.
        Assert.True(Ui.WaitFor(Function() main.dgvDXCluster.Rows.Count = 3))
        Dim cells = Function(row As Integer) main.dgvDXCluster.Rows(row).Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)).ToArray()
        ' Row 0 holds the spot sent last, so the grid lists newest first. The time 1240Z is shown
        ' as 12:40 because myDXShowUTC is on.
        Assert.Equal({"12:40", "21295.0", "VK2DEF", "G4XYZ", "59 in UK", "15m", "SSB", "Australia"}, cells(0))
        ' Skip(5) compares only band, mode and country.
        Assert.Equal({"40m", "DIGI", "Japan"}, cells(1).Skip(5))
        Assert.Equal({"20m", "CW", "Canary Islands"}, cells(2).Skip(5))
        Assert.Equal(3, main.DXClusters.Clusters("AR").TotalSpots)

        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        ' Clearing the 40m and SSB boxes leaves only the 20m CW spot. The grid is expected to
        ' follow at once, without a new spot or closing Settings.
        settings.chkDX40m.Checked = False
        settings.chkDXSSB.Checked = False
        settings.chkshowFlags.Checked = False
        Assert.Equal("EA8XYZ", main.dgvDXCluster.Rows.Cast(Of DataGridViewRow)().Single().Cells("Call").Value)
        ' Turning flags off is expected to hide the Country column, while Time stays visible.
        Assert.False(main.dgvDXCluster.Columns("Country").Visible)
        Assert.True(main.dgvDXCluster.Columns("Time").Visible)
    End Sub

    <Fact>
    Public Sub AVE7CCLineSplitAcrossTwoReadsComesOutWhole()
        Dim client As New VE7CCClient()
        Dim lines As New List(Of String)
        AddHandler client.LineReceived, Sub(line) lines.Add(line)
        ' SplitAndRaiseLines is private, so reflection calls it directly with the spot cut at 30
        ' characters.
        Dim splitAndRaise = GetType(VE7CCClient).GetMethod("SplitAndRaiseLines", BindingFlags.NonPublic Or BindingFlags.Instance)
        splitAndRaise.Invoke(client, {Spot20m.Substring(0, 30)})
        ' Only the second part ends with vbCrLf, so the client must hold the first part. Exactly
        ' one whole line is expected.
        splitAndRaise.Invoke(client, {Spot20m.Substring(30) & vbCrLf})
        Assert.Equal({Spot20m}, lines)
    End Sub

    <Fact>
    Public Sub F5AnnouncesEachNewSpotAndF6HidesThePanelAndDisconnects()
        MySettings.Default.myHelp = True
        Dim main = StartLoggedIn()
        Ui.Press(main, Keys.F5)
        Assert.Contains("DX-Ansage ein", Ui.Spoken())
        node.Send(Spot40m)
        Assert.True(Ui.WaitFor(Function() main.dgvDXCluster.Rows.Count = 1))
        ' The announcement joins call, frequency in kHz, band and mode.
        Assert.Contains("DX JA1ABC, 7074.0, 40m DIGI", Ui.Spoken())

        Ui.Press(main, Keys.F6)
        Assert.Contains("DX-Cluster aus", Ui.Spoken())
        Assert.False(main.pnlDXCluster.Visible)
        Assert.False(MySettings.Default.myDXClusterVisible)
        ' F6 is expected both to hide the panel and to store that in myDXClusterVisible, and the
        ' node logs this call's disconnect.
        Assert.True(node.Printed($"[{myCall}] disconnected"))
        Ui.Press(main, Keys.F6)
        Assert.True(main.pnlDXCluster.Visible)
        ' Showing the panel again logs in anew, which Printed can see because the earlier login
        ' line was removed.
        Assert.True(node.Printed("login: " & myCall))
    End Sub

    <Fact>
    Public Sub DoubleClickOnASpotTunesVfoA()
        MySettings.Default.myDXAutoTuneEnabled = True
        MySettings.Default.myCatEnabled = True
        MySettings.Default.myComPort = radio.Port
        ' Auto-tune and CAT are switched on and aimed at the RadioStandIn, so a double-click can
        ' tune the rig.
        MySettings.Default.myBaudrate = "38400"
        Dim main = StartLoggedIn()
        node.Send(Spot40m)
        Assert.True(Ui.WaitFor(Function() main.dgvDXCluster.Rows.Count = 1))
        ' OnCellDoubleClick is protected, so reflection raises it as a user double-click would.
        ' Column 2 of row 0 is the Call cell of the only spot.
        GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).
            Invoke(main.dgvDXCluster, {New DataGridViewCellEventArgs(2, 0)})
        ' The spot's 7074.0 kHz is expected back as 7074000 Hz.
        Assert.True(Ui.WaitFor(Function() main.AktuelleFrequenz = 7074000))
    End Sub

    <Fact>
    Public Sub AMatchingSpotRaisesTheAlarmsOnceWithinTheCancelTime()
        MySettings.Default.myDXAlarmEnabled = True
        MySettings.Default.myDXSignalSound = True
        MySettings.Default.myDXMessageBox = True
        MySettings.Default.myDXVoiceMessage = True
        MySettings.Default.myDXPushToPhone = True
        MySettings.Default.myDXAlarmOnlyIfClusterHidden = False
        ' The cancel time starts at 0 and is then changed through Settings below.
        MySettings.Default.myDXCancelDoubleAlert = 0
        ' Only the first rule is active. The inactive VK2DEF rule must not fire for the 15m spot.
        MySettings.Default.myDXAlarmRules = "[{""Active"":true,""AlertType"":""Country / DXCC"",""SearchValue"":""Canary Islands"",""Band"":""20m"",""Mode"":""CW""}," &
                                            "{""Active"":false,""AlertType"":""Callsign"",""SearchValue"":""VK2DEF"",""Band"":""All"",""Mode"":""All""}]"
        Dim pushed = ReceivePush()
        Dim main = StartLoggedIn()
        ' The minutes are kept when their box is left, also over closing and reopening Settings.
        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        settings.TabControl1.SelectedTab = settings.DXAlert
        settings.tbDXCancelDoulbleAlert.Focus()
        settings.tbDXCancelDoulbleAlert.Text = "20"
        ' Tab takes focus from the box, and that is when the value is expected to be stored.
        Ui.Press(settings, Keys.Tab)
        Assert.Equal(20, MySettings.Default.myDXCancelDoubleAlert)
        ' This time the box keeps focus when Settings closes. Reopening is still expected to show
        ' 15.
        settings.tbDXCancelDoulbleAlert.Text = "15"
        Ui.Press(settings, Keys.F11)
        Ui.Press(main, Keys.F11)
        Assert.Equal("15", Ui.OpenForm(Of Settings)().tbDXCancelDoulbleAlert.Text)
        ' F11 closes Settings again before the spots are sent.
        Ui.Press(main, Keys.F11)
        Ui.Messages.Clear()
        Ui.Spoken()
        ' The third line repeats the 20m spot at 14030.0 kHz. It matches the rule again but falls
        ' within the cancel time.
        For Each spot In {Spot15m, Spot20m, Spot20m.Replace("14025.0", "14030.0")}
            node.Send(spot)
        Next
        Assert.True(Ui.WaitFor(Function() main.dgvDXCluster.Rows.Count = 3))
        Dim alarm = "DX-Alarm: EA8XYZ auf 20m CW, 14025.0 kHz, Canary Islands"
        ' Exactly one message is expected: the 15m spot matches no active rule, and the repeat is
        ' held back.
        Assert.Equal({alarm}, Ui.Messages)
        Assert.Contains(alarm, Ui.Spoken())
        Assert.True(Ui.WaitFor(Function() pushed.IsCompleted))
        ' The title is the call. The body gives band and mode, then a CRLF, then the frequency:
        ' 14025.0 kHz as 14.025 MHz.
        Assert.StartsWith("EA8XYZ" & vbLf & "20m • CW" & vbCrLf & "14.025 MHz", pushed.Result)
    End Sub

    <Fact>
    Public Sub AlarmRulesAreMadeChangedAndDeletedThroughTheRuleForm()
        MySettings.Default.myDXAlarmRules = "[]"
        MySettings.Default.myDXClusterVisible = False
        Dim main = Ui.StartMainWindow()
        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        Dim refusedAndStayedOpen = False
        ' Each dialog that comes up passes through here. A DXCCSelector gets Canary Islands and
        ' OK, and a rule form is worked through BeginInvoke so the steps run on its own message
        ' loop while it is shown.
        Ui.OnDialog = Sub(dialog)
                          Dim ruleForm = TryCast(dialog, AlarmRuleForm)
                          If ruleForm Is Nothing Then
                              DirectCast(dialog, DXCCSelector).lbDXCC.SelectedItem = "Canary Islands"
                              DirectCast(dialog, DXCCSelector).btnOK.PerformClick()
                              Return
                          End If
                          dialog.BeginInvoke(New Action(Sub()
                                                            Try
                                                                ' New rule: OK with an empty value must be refused
                                                                ' and leave DialogResult None. The lower-case call
                                                                ' is then saved by the Finally OK, and the stored
                                                                ' rule shows it upper-cased.
                                                                If ruleForm.tbAlarmValue.Text = "" Then
                                                                    ruleForm.btnOK.PerformClick()
                                                                    refusedAndStayedOpen = ruleForm.DialogResult = DialogResult.None
                                                                    ruleForm.tbAlarmValue.Text = "ea8xyz"
                                                                Else
                                                                    ' Changed rule: the type becomes Country / DXCC. The
                                                                    ' stored value then reads Canary Islands, the item
                                                                    ' the DXCCSelector branch picks.
                                                                    ruleForm.cmbAlarmType.Text = "Country / DXCC"
                                                                    ' The pointer rests on the search value box while its DXCC hint shows; a fault
                                                                    ' there skips the band, and OK still closes the dialog.
                                                                    Cursor.Position = ruleForm.tbAlarmValue.PointToScreen(New Point(5, 5))
                                                                    Ui.Pump(1000)
                                                                    ruleForm.cmbAlarmBand.Text = "20m"
                                                                End If
                                                            Finally
                                                                ' OK is clicked in either branch, so the modal form
                                                                ' closes even if a step throws, and Ui.Click can
                                                                ' return.
                                                                ruleForm.btnOK.PerformClick()
                                                            End Try
                                                        End Sub))
                      End Sub
        Ui.Messages.Clear()
        Ui.Click(settings.btnNew)
        Assert.True(refusedAndStayedOpen)
        Assert.Contains("Please enter a search value.", Ui.Messages)
        Assert.Equal("[{""Active"":true,""AlertType"":""Callsign"",""SearchValue"":""EA8XYZ"",""Band"":""All"",""Mode"":""All""}]", MySettings.Default.myDXAlarmRules)

        ' btnChange works on the selected row, so the only rule is selected first.
        settings.dgvDXAlert.Rows(0).Selected = True
        Ui.Click(settings.btnChange)
        ' The band is now 20m and the mode stays All.
        Assert.Equal("[{""Active"":true,""AlertType"":""Country / DXCC"",""SearchValue"":""Canary Islands"",""Band"":""20m"",""Mode"":""All""}]", MySettings.Default.myDXAlarmRules)

        ' Yes confirms the delete question and is put back to OK straight after.
        Ui.MessageBoxAnswer = DialogResult.Yes
        Ui.Click(settings.btnDelete)
        Ui.MessageBoxAnswer = DialogResult.OK
        Assert.Equal("[]", MySettings.Default.myDXAlarmRules)
    End Sub

    <Fact>
    Public Sub SettingsShowTheStoredAlarmOptionsAndTestPushReachesTheTarget()
        MySettings.Default.myDXClusterVisible = False
        ' No DX box changes when the Settings window loads.
        For Each box In FilterBoxes.Concat({"ClusterAR", "ShowFlags", "AutoTuneEnabled"})
            ' These values are the opposite of the constructor's, so the checks below also show
            ' that loading Settings left them as stored.
            MySettings.Default("myDX" & box) = False
        Next
        MySettings.Default.myDXMessageBox = True
        Dim pushed = ReceivePush()
        ' The target is read after ReceivePush has written it.
        Dim target = MySettings.Default.myPushTarget
        Dim main = Ui.StartMainWindow()
        Ui.Press(main, Keys.F11)
        Dim settings = Ui.OpenForm(Of Settings)()
        Assert.Equal(target, settings.tbPushTarget.Text)
        Assert.True(settings.chkDXMessageBox.Checked)
        Assert.True(MySettings.Default.myDXMessageBox)

        Ui.Messages.Clear()
        Ui.Click(settings.btnTestPush)
        Assert.True(Ui.WaitFor(Function() pushed.IsCompleted))
        ' The test push is expected to use its own fixed sample spot, not one from the grid.
        Assert.StartsWith("HV1PIUS" & vbLf & "10 m • SSB", pushed.Result)
        ' WaitFor is used because the confirmation may come only after the push has been sent.
        Assert.True(Ui.WaitFor(Function() Ui.Messages.Contains("DX-Push wurde gesendet.")))
    End Sub
End Class
